' Looks up the roof construction members (Dachkonstruktion) drawn on a scrollable roof panel and
' relates them to a position, the mouse and module fields. The lookups read
' GesamteDachkonstruktionAufDach, ListeDachkonstruktion or m_ListeDachkonstruktion. They choose
' vertical or horizontal members from the roof type held by parentRoof.
' GetDachkonstruktionenUnterModulfeld converts a field's mm edges to cm, fetches the members in
' that span through getVertikaleDk or getHorizontaleDk, and sorts them. The count and start/end ID
' methods build on its result. ByRef results stay untouched when nothing is found, so callers
' should preset them.
Imports Galnelio.Typ
Imports System.Collections.Generic
Imports System.Linq
Imports Galnelio.Verschattung
Imports WinForms = System.Windows.Forms
Imports System.Drawing
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Utilities
Imports Galnelio.Sprache


Partial Public Class RoofElemente
    Inherits WinForms.Panel   ' panel ist eine inherit von scrollableControl . Mouse Over -> Fokus an scrollablecontrol wird nicht verändert --> scrollen mit rädchen geht, ohne fokus :)
    Implements IControlMultiLanguage

#Region "Deklarationen"
#Region "Grafik Listen und Hilfselemente"

#End Region

#Region "Berechnung"

    ''' <summary>
    ''' gibt die Dachkonstrukution mit der minimal größten reichenden Position zurück
    ''' </summary>
    ''' <remarks></remarks>
    Private Function getDachkonstruktionLautPos(ByVal p_pos_cm As Single, ByVal p_naechstKleinerer As Boolean, ByVal p_AusrichtungRefDkVertikal As Boolean, ByVal p_DkTypRefDk As Galnelio.Typ.Dachkonstruktion) As Controls.Dachkonstruktion

        ' Picks, among members of type p_DkTypRefDk, the one whose edge is nearest to p_pos_cm on
        ' the requested side. The edge is the upper intersection for vertical alignment and the
        ' right intersection otherwise. Comparisons are strict, so a member exactly at p_pos_cm is
        ' never chosen, and on equal distances the first one in the list wins. Returns Nothing
        ' when no member qualifies.
        Dim nDk As Controls.Dachkonstruktion = Nothing
        Dim nPosAbstand As Single
        Dim gPosAbstand As Single
        Dim kPosAbstand As Single
        Dim hPosAbstand As Single

        ' suche in allen Dk
        If p_AusrichtungRefDkVertikal Then
            If p_naechstKleinerer Then
                ' Starting at the largest value lets the first member below the position win the
                ' first comparison. Example: p_pos_cm 100 with upper points 40 and 90 gives
                ' distances 60 then 10, so the member at 90 is returned.
                nPosAbstand = Single.MaxValue
                For Each dk As Controls.Dachkonstruktion In Me.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        If dk.getObererSchnittPunkt_cm < p_pos_cm Then
                            If p_pos_cm - dk.getObererSchnittPunkt_cm < nPosAbstand Then
                                nPosAbstand = p_pos_cm - dk.getObererSchnittPunkt_cm
                                nDk = dk
                            End If
                        End If
                    End If
                Next

            Else    'p_naechstKleinerer = False
                ' Here p_pos_cm minus the edge is negative, so keeping the largest (least
                ' negative) difference finds the nearest member above. Example: edges 130 and 160
                ' at position 100 give -30 and -60, so 130 wins.
                gPosAbstand = Single.MinValue
                For Each dk As Controls.Dachkonstruktion In Me.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        If dk.getObererSchnittPunkt_cm > p_pos_cm Then
                            If p_pos_cm - dk.getObererSchnittPunkt_cm > gPosAbstand Then
                                gPosAbstand = p_pos_cm - dk.getObererSchnittPunkt_cm
                                nDk = dk
                            End If
                        End If
                    End If
                Next

            End If


        Else    ' p_AusrichtungRefDkVertikal = False
            If p_naechstKleinerer Then
                ' Same nearest-smaller search as the vertical branch, measured on the right
                ' intersection point.
                kPosAbstand = Single.MaxValue
                For Each dk As Controls.Dachkonstruktion In Me.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        If dk.getRechterSchnittPunkt_cm < p_pos_cm Then
                            If p_pos_cm - dk.getRechterSchnittPunkt_cm < kPosAbstand Then
                                kPosAbstand = p_pos_cm - dk.getRechterSchnittPunkt_cm
                                nDk = dk
                            End If
                        End If
                    End If
                Next

            Else    'p_naechstKleinerer = False
                ' Nearest-greater search on the right intersection point, using the same
                ' negative-difference logic as above.
                hPosAbstand = Single.MinValue
                For Each dk As Controls.Dachkonstruktion In Me.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        If dk.getRechterSchnittPunkt_cm > p_pos_cm Then
                            If p_pos_cm - dk.getRechterSchnittPunkt_cm > hPosAbstand Then
                                hPosAbstand = p_pos_cm - dk.getRechterSchnittPunkt_cm
                                nDk = dk
                            End If
                        End If
                    End If
                Next

            End If
        End If

        Return nDk

    End Function

#End Region

#Region "VertikaleElemente"
    ''' <summary>
    '''  gibt alle Dachkonstruktionen zurück, mit den eingegebenen parametern
    ''' </summary>
    ''' <param name="p_ArtDerDachkonstruktion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDachkonstruktion(ByVal p_ArtDerDachkonstruktion As Galnelio.Typ.Dachkonstruktion) As List(Of Controls.Dachkonstruktion)

        ' Always returns a list, empty when m_ListeDachkonstruktion is Nothing or holds no member
        ' of the given type.
        Dim nList As New List(Of Controls.Dachkonstruktion)

        If Me.m_ListeDachkonstruktion IsNot Nothing Then
            For Each dk As Controls.Dachkonstruktion In Me.m_ListeDachkonstruktion
                If dk.ArtDerDachkonstruktion = p_ArtDerDachkonstruktion Then nList.Add(dk)
            Next
        End If

        Return nList

    End Function

    ''' <summary>
    ''' gibt die Dachkonstruktion bezogen auf die DB ID zurück
    ''' </summary>
    ''' <param name="p_id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDachkonstruktion(ByVal p_id As Integer) As Controls.Dachkonstruktion
        Dim dk As Controls.Dachkonstruktion

        If Me.m_ListeDachkonstruktion IsNot Nothing Then
            ' The first member with a matching ID is returned, so later duplicates are never
            ' reached; Nothing results when none matches or the list is missing.
            For Each dk In Me.m_ListeDachkonstruktion
                If dk.ID = p_id Then Return dk

            Next
        End If

        Return Nothing

    End Function
#End Region

#Region "Hilfselemente Berechnen"


    ''' <summary>
    ''' Bereich der Dachkonstruktion wird ermittelt
    ''' +-+-+-+
    ''' ++ +++
    ''' ++ +++
    ''' x + +x
    ''' +--+--+ 
    ''' </summary>
    ''' <param name="startRechtsUnten"></param>
    ''' <param name="startLinksOben"></param>
    ''' <remarks></remarks>
    Private Sub GetDachkonstruktionBereich_cm(ByRef startRechtsUnten As Single, ByRef startLinksOben As Single)
        ' The left-top value is a member edge and the right-bottom value is that edge plus
        ' gesamtBreite. The edge is the upper intersection for PFETTENDACH and the left
        ' intersection for SPARRENDACH. Other roof types and an empty list leave both ByRef values
        ' as passed in.
        Dim n As Integer
        Dim ard As Galnelio.Typ.Dachkonstruktion

        For n = 0 To Me.ListeDachkonstruktion.Count - 1
            'oben Links ermitteln
            ard = Me.parentRoof.DachKonstruktion
            If ard = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                'rechts unten
                If n = 0 Then
                    ' The first member seeds both bounds. Example: upper point 20 and gesamtBreite
                    ' 500 give 520 and 20.
                    startRechtsUnten = Me.ListeDachkonstruktion.Item(n).getObererSchnittPunkt_cm + Me.gesamtBreite
                    startLinksOben = Me.ListeDachkonstruktion.Item(n).getObererSchnittPunkt_cm
                ElseIf startRechtsUnten < Me.ListeDachkonstruktion.Item(n).getObererSchnittPunkt_cm + Me.gesamtBreite Then
                    startRechtsUnten = Me.ListeDachkonstruktion.Item(n).getObererSchnittPunkt_cm + Me.gesamtBreite
                ElseIf startLinksOben > Me.ListeDachkonstruktion.Item(n).getObererSchnittPunkt_cm Then
                    startLinksOben = Me.ListeDachkonstruktion.Item(n).getObererSchnittPunkt_cm
                End If

            ElseIf ard = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                If n = 0 Then
                    startRechtsUnten = Me.ListeDachkonstruktion.Item(n).getLinkerSchnittPunkt_cm + Me.gesamtBreite
                    startLinksOben = Me.ListeDachkonstruktion.Item(n).getLinkerSchnittPunkt_cm
                ElseIf startRechtsUnten < Me.ListeDachkonstruktion.Item(n).getLinkerSchnittPunkt_cm + Me.gesamtBreite Then
                    startRechtsUnten = Me.ListeDachkonstruktion.Item(n).getLinkerSchnittPunkt_cm + Me.gesamtBreite
                ElseIf startLinksOben > Me.ListeDachkonstruktion.Item(n).getLinkerSchnittPunkt_cm Then
                    startLinksOben = Me.ListeDachkonstruktion.Item(n).getLinkerSchnittPunkt_cm
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' wählt die nächste Dacbahn aus, aus dem Maustrigger
    ''' </summary>
    ''' <param name="p_MousePosition"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDachkonstruktionUnterMaus(ByVal p_MousePosition As Point) As Controls.Dachkonstruktion

        ' Returns the first member whose upper/lower and left/right intersection points enclose
        ' the point, boundaries included. X and Y are compared directly with the _cm values, so
        ' the position must be in the same units. Each empty branch means the point lies outside
        ' this member on that side, and the loop moves on.
        Dim n As Integer

        If Me.ListeDachkonstruktion IsNot Nothing Then
            For n = 0 To Me.ListeDachkonstruktion.Count - 1
                'eigentlich nur links rechts prüfen und oben unten prüfen
                If Me.ListeDachkonstruktion.Item(n).getObererSchnittPunkt_cm > p_MousePosition.Y Then
                    'nur untere
                ElseIf Me.ListeDachkonstruktion.Item(n).getUntererSchnittPunkt_cm < p_MousePosition.Y Then
                    'nur obere
                ElseIf Me.ListeDachkonstruktion.Item(n).getLinkerSchnittPunkt_cm > p_MousePosition.X Then
                    'nur rechte
                ElseIf Me.ListeDachkonstruktion.Item(n).getRechterSchnittPunkt_cm < p_MousePosition.X Then
                    'nur nur linke
                Else
                    Return Me.ListeDachkonstruktion.Item(n)
                End If


            Next
        End If

        ' Nothing when the list is missing or no member encloses the point.
        Return Nothing

    End Function

#End Region

#Region "Modulfelder"

    ''' <summary>
    ''' Counts the members under the module field using the selection rules of
    ''' GetDachkonstruktionenUnterModulfeld. A roof type that method does not handle yields 0.
    ''' </summary>
    Public Function GetAnzahlDachkonstruktionenUnterModulfeld(ByVal p_feldID As Integer) As Integer
        Dim list As New List(Of Controls.Dachkonstruktion)

        list = Me.GetDachkonstruktionenUnterModulfeld(p_feldID)

        If list.Count > 0 Then
            Return list.Count
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' ermittelt alle vertikalen Dachkonstruktionen für eine Modulfeld über den Abstand
    ''' parent Roof ist die Referenz auf das User Roof
    ''' </summary>
    ''' <param name="p_feldID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDachkonstruktionenUnterModulfeld(ByVal p_feldID As Integer) As List(Of Controls.Dachkonstruktion)

        ' The field's edges after rail extension are in mm and are divided by 10 for the cm-based
        ' lookups; for example, 1250 mm becomes 125 cm.
        Dim nList As New List(Of Controls.Dachkonstruktion)
        Dim feld As ModulField

        ' The field is looked up with p_feldID through the Item accessor of ListeModulFelder.
        feld = Me.ListeModulFelder.Item(p_feldID)

        ' With HochsickenAnzeigen set, vertical members are used whatever the roof type.
        If parentRoof.DatenZeichnung.HochsickenAnzeigen Then
            nList = Me.getVertikaleDk(feld.LeftNachSchienenVerlaengerung_mm / 10, feld.RightNachSchienenVerlaengerung_mm / 10)
            ' Sorting makes the first and last entries the outermost members, which
            ' GetStartIDEndDachkonstrukionOfModulfeld relies on.
            nList.Sort(New modDachzeichnung.DachKonstruktionSorterVonLinksNachRechts)
        Else

            ' SPARRENDACH uses vertical members along left/right edges and PFETTENDACH horizontal
            ' members along top/bottom edges. Any other roof type returns the empty list created
            ' above.
            Select Case Me.parentRoof.DachKonstruktion

                Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                    nList = Me.getVertikaleDk(feld.LeftNachSchienenVerlaengerung_mm / 10, feld.RightNachSchienenVerlaengerung_mm / 10)
                    nList.Sort(New modDachzeichnung.DachKonstruktionSorterVonLinksNachRechts)

                Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                    nList = Me.getHorizontaleDk(feld.TopNachSchienenVerlaengerung_mm / 10, feld.BottomNachSchienenVerlaengerung_mm / 10)
                    nList.Sort(New modDachzeichnung.DachKonstruktionSorterVonObenNachUnten)
            End Select
        End If

        Return nList

    End Function

    ''' <summary>
    ''' Returns through ByRef the IDs of the first and last member under the field, in the sort
    ''' order set above. With no member, both values keep what the caller passed.
    ''' </summary>
    Public Sub GetStartIDEndDachkonstrukionOfModulfeld(ByVal p_feldID As Integer, ByRef p_startDK As Integer, ByRef p_endDK As Integer)

        Dim list As New List(Of Controls.Dachkonstruktion)

        list = Me.GetDachkonstruktionenUnterModulfeld(p_feldID)

        If list.Count > 0 Then
            p_startDK = list(0).ID
            p_endDK = list(list.Count - 1).ID
        End If

    End Sub
#End Region

#Region "Berechnung"
    ''' <summary>
    ''' sucht Bereich innerhalb einer Dachfläche mit offset, wo entweder Modulfelder oder bzw. Randstreifen erstellt werden sollen
    ''' </summary>
    ''' <param name="p_LeftTop_mm"></param>
    ''' <param name="p_RightBottom_mm"></param>
    ''' <param name="p_StartDK"></param>
    ''' <param name="p_EndDK"></param>
    ''' <remarks></remarks>
    Private Sub GetStartIDEndDachkonstruktionOfBereich(ByVal p_LeftTop_mm As Single, ByVal p_RightBottom_mm As Single, ByRef p_StartDK As Integer, ByRef p_EndDK As Integer)

        ' Same start/end ID lookup as for a module field, but for an arbitrary mm range and
        ' without sorting. The IDs therefore follow the order returned by getHorizontaleDk or
        ' getVertikaleDk.
        Dim list As List(Of Controls.Dachkonstruktion)
        Dim refDkPfettendach As Galnelio.Typ.Dachkonstruktion

        list = New List(Of Controls.Dachkonstruktion)

        refDkPfettendach = Me.parentRoof.DachKonstruktion

        ' The event is raised with the roof type before the members are chosen.
        RaiseEvent relevanteDachkonstruktion(refDkPfettendach)

        If refDkPfettendach = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            list = Me.getHorizontaleDk(p_LeftTop_mm / 10, p_RightBottom_mm / 10)
        ElseIf refDkPfettendach = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
            list = Me.getVertikaleDk(p_LeftTop_mm / 10, p_RightBottom_mm / 10)
        ElseIf refDkPfettendach = Galnelio.Typ.Dachkonstruktion.BLECHDACH Then

            ' BLECHDACH is handled like SPARRENDACH, through vertical members.
            list = Me.getVertikaleDk(p_LeftTop_mm / 10, p_RightBottom_mm / 10)
        End If

        '' nur die erste und die letzte DK nehmen

        If list.Count > 0 Then
            ' If no member is found or the roof type is none of the three, p_StartDK and p_EndDK
            ' stay unchanged.
            p_StartDK = list(0).ID
            p_EndDK = list(list.Count - 1).ID
        End If


    End Sub

#End Region

#End Region

End Class
