Imports System.Drawing.Drawing2D
Imports System.Math
Imports Galnelio
Imports System.Drawing.Printing

Imports Galnelio.Dachzeichnung.Controls

Imports Galnelio.Interface
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Events"
    ''' <summary>löst bei den Kindern jeweils die Automatik aus
    ''' </summary>
    ''' <remarks></remarks>
    Public Event eventStarteAutomatikHotizontaleVerschaltung As eventStarteAutomatikHotizontaleVerschaltungEventHandler

    ''' <summary>
    ''' Passes the module's event on with its original sender, so subscribers can tell which module
    ''' started it.
    ''' </summary>
    Private Sub PVModulEvent_StarteAutomatikVertikaleVerschaltung(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent eventStarteAutomatikVertikaleVerschaltung(sender, e)
    End Sub

    Private Sub PVModulEvent_StarteAutomatikHotizontaleVerschaltung(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent eventStarteAutomatikHotizontaleVerschaltung(sender, e)
    End Sub

#End Region

#Region "Verschaltungsliste"
    Public Function getKeyForSortDicVerteilungStrangverschaltung(ByVal p_wrNr As Integer, ByVal p_strangNr As Integer) As String

        ' Example: inverter 2, string 11 gives "2.11". As text, "2.11" sorts before "2.3".
        getKeyForSortDicVerteilungStrangverschaltung = p_wrNr & "." & p_strangNr
    End Function
#End Region

#Region "Selektieren"
#Region "Anschlussdose"

    ''' <summary>
    ''' Methode prüft ob unter der Maus eine Anschlussdose liegt 
    ''' </summary>
    ''' <param name="p_MousePosition"></param>
    ''' <returns>falls ja die Anschlussdose die darunter liegt</returns>
    Private Function GetAnschlussDoseUnterMaus(ByVal p_MousePosition As Point) As AnschlussDosePVModul

        If listeAnschlussDosenPVModul Is Nothing Then Return Nothing

        Const k_StrokeWidth As Integer = 2
        Using myGraphicspath As New GraphicsPath(FillMode.Winding)

        'Herausfinden auf welcher Anschlussdose ich mich position
        For i As Integer = 0 To listeAnschlussDosenPVModul.Count - 1
            'ist das Model noch größer als der Mauszeiger
            If listeAnschlussDosenPVModul(i).Left > p_MousePosition.X Then Continue For
            ' The edges count as inside. If boxes overlap, the first one in list order wins.
            If (listeAnschlussDosenPVModul(i).Left + listeAnschlussDosenPVModul(i).Width) < p_MousePosition.X Then Continue For
            If listeAnschlussDosenPVModul(i).Top > p_MousePosition.Y Then Continue For
            If (listeAnschlussDosenPVModul(i).Top + listeAnschlussDosenPVModul(i).Height) < p_MousePosition.Y Then Continue For
            Return listeAnschlussDosenPVModul.Item(i)
        Next
        End Using

        'Es wurde nichts gefunden
        Return Nothing
    End Function
    Public Function erzeugeRectangleAnschlussdoseVergroessertAufModulGroesse(ByVal p_dose As AnschlussDosePVModul _
                                                                             , ByVal p_pvm As PVModul, ByVal p_factor As Single) As Rectangle

        Dim factor As Single = p_factor
        'nun die größe des Modules annehmen
        Dim sizeDose As SizeF = New SizeF

        'Position berechnen (die Anschlussdose liegt immer in einer Ecke)
        Dim posInMM As PointF = New PointF
        ' The box is 100 by 200 mm on portrait modules and 200 by 100 on landscape ones, and its
        ' anchor point moves with the orientation.
        If istHochformat(p_pvm) Then
            sizeDose = New SizeF(100, 200)
            'Anschlussdose ist links oben oder unten 
            posInMM = New PointF(CSng(p_pvm.sizeInMM.Width / 2.0 - sizeDose.Width / 2), CSng(p_pvm.sizeInMM.Height / 3.0 / 2.0))
        Else
            sizeDose = New SizeF(200, 100)
            'Anschlussdose ist links oben oder unten 
            posInMM = New PointF(CSng(p_pvm.sizeInMM.Width / 3.0 * 2.0 + sizeDose.Width / 2), CSng(p_pvm.sizeInMM.Height / 2.0 + sizeDose.Height / 2))
        End If

        ' Millimetres are divided by 10 and multiplied by factor to get drawing units. Example: a
        ' portrait module 1000 wide and 1700 high with factor 2 gives posInMM (450, 283.3), so X =
        ' dose.X - 90 and Y = dose.Y - 57 + 40. The added 40 is the box height of 200 scaled the
        ' same way.
        Return New Rectangle(CInt(p_dose.Location.X - Math.Round(posInMM.X / 10 * factor, 0)), CInt(p_dose.Location.Y - Math.Round(posInMM.Y / 10 * factor, 0) + Math.Round(sizeDose.Height / 10 * factor, 0)) _
               , CInt(Math.Round(p_pvm.sizeInMM.Width / 10 * factor, 0)), CInt(Math.Round(p_pvm.sizeInMM.Height / 10 * factor, 0)))
    End Function
#End Region

#Region "Kabel"
    ''' <summary>
    ''' Methode prüft ob unter der Maus eine Kabel liegt 
    ''' </summary>
    ''' <param name="p_MousePosition"></param>
    ''' <returns>falls ja das Kabel die darunter liegt</returns>
    Private Function GetKabelUnterMaus(ByVal p_MousePosition As Point) As Kabel

        If listeKabel Is Nothing Then Return Nothing

        'Herausfinden auf welchem Kabel liegt die Maus
        For i_Kabel As Integer = 0 To listeKabel.Count - 1
            ' The tolerance applies only across the segment. Along it, the pointer must lie
            ' between the two end points, ends included.
            Dim toleranzY As Integer = 2
            Dim toleranzX As Integer = 2

            ' Each pass checks the segment from point i to point i + 1, so the loop ends at Count
            ' - 2. A cable with fewer than two points has no segments and cannot be hit.
            For i_punktkabel As Integer = 0 To listeKabel.Item(i_Kabel).listeVerlaufKabel.Count - 2
                'erläuterung
                '   P1 X-----------X P2
                '   wenn ich herausfinden will ob eine Maus auf der Linie liegt dann habe ich 3 möglichkeiten 
                '      X
                '   P1 X------------X P2
                '      X
                '  ich akzeptiere wenn der Punkt mehr oder weniger 2 davor oder dadrunter liegt  

                Dim pPunkt, pnPunkt As PointF 'der Momentane Punkt p und der Punkt danach pn

                pPunkt = Me.listeKabel.Item(i_Kabel).listeVerlaufKabel.Item(i_punktkabel)
                pnPunkt = Me.listeKabel.Item(i_Kabel).listeVerlaufKabel.Item(i_punktkabel + 1)

                'erstmal prüfen ob horizontal
                If pPunkt.Y = pnPunkt.Y Then
                    '    X
                    'P1 X----X P2
                    '    X

                    'prüfen liegt es zwischen "links" und "rechts"
                    If p_MousePosition.X >= Math.Min(pPunkt.X, pnPunkt.X) AndAlso p_MousePosition.X <= Math.Max(pPunkt.X, pnPunkt.X) Then
                        'Jetzt noch die Yer Koordinate prüfen
                        If Math.Abs(pPunkt.Y - p_MousePosition.Y) <= toleranzY Then
                            'Punkt wurde gefunden
                            Return Me.listeKabel.Item(i_Kabel)
                        End If
                    End If
                End If

                'dann prüfen ob vertikal
                If pPunkt.X = pnPunkt.X Then
                    '    X
                    'P1 X  X P2
                    '    X

                    'prüfen liegt es zwischen "oben" und "unten"
                    If p_MousePosition.Y >= Math.Min(pPunkt.Y, pnPunkt.Y) AndAlso p_MousePosition.Y <= Math.Max(pPunkt.Y, pnPunkt.Y) Then
                        'Jetzt noch die Xer Koordinate prüfen
                        If Math.Abs(pPunkt.X - p_MousePosition.X) <= toleranzX Then
                            'Punkt wurde gefunden
                            Return Me.listeKabel.Item(i_Kabel)
                        End If
                    End If
                End If
            Next


        Next

        'Es wurde nichts gefunden
        Return Nothing
    End Function

    ''' <summary>
    ''' Selektiert alle Kabel die im markierten Rechteck liegen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectMarkedKabel()
        'Nur waehrend Verkabelung
        If Me.DachModus <> enumDachModus.StrangverschaltungVekabelungsEbene Then Exit Sub

        RaiseEvent WaitingStatusChanged(True)

        ' Every cable is set or cleared, so the marking replaces any earlier selection instead of
        ' adding to it.
        For i_kabel As Integer = 0 To listeKabel.Count - 1
            If IstKabelInRectAngle(listeKabel(i_kabel), Me._StrangAendernSelectMarkedKabel) Then
                listeKabel(i_kabel).IsSelected = True
            Else
                listeKabel(i_kabel).IsSelected = False
            End If

        Next

        ' The marking rectangle is emptied after use, so the next call starts from an empty
        ' rectangle.
        Me._StrangAendernSelectMarkedKabel = System.Drawing.RectangleF.Empty
        RaiseEvent WaitingStatusChanged(False)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Prüft ob das Kabel ganz im Rechteck liegt
    ''' </summary>
    ''' <param name="p_kabel"></param>
    ''' <param name="p_rect"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Private Function IstKabelInRectAngle(ByVal p_kabel As Kabel, ByVal p_rect As RectangleF) As Boolean

        ' The extremes start at the opposite limits so that the first point replaces them.
        Dim xMin As Decimal = Decimal.MaxValue, xMax As Decimal = Decimal.MinValue, yMin As Decimal = Decimal.MaxValue, yMax As Decimal = Decimal.MinValue

        For Each p As PointF In p_kabel.listeVerlaufKabel
            If p.X < xMin Then xMin = CType(p.X, Decimal)
            If p.X > xMax Then xMax = CType(p.X, Decimal)
            If p.Y < yMin Then yMin = CType(p.Y, Decimal)
            If p.Y > yMax Then yMax = CType(p.Y, Decimal)
        Next

        Dim sizeX As Decimal = xMax - xMin
        Dim sizeY As Decimal = yMax - yMin

        ' A single point left of or above the rectangle is enough to exclude the cable.
        If xMin < p_rect.X Or yMin < p_rect.Y Then Return False

        ' xMin + sizeX equals xMax, so this tests that the cable's bounding box lies inside the
        ' rectangle, edges included. Example: points with x from 10 to 30 and a rectangle at X 5
        ' with width 30 pass, because 30 <= 35.
        Return (xMin + sizeX) <= p_rect.Location.X + p_rect.Width And _
               (yMin + sizeY) <= p_rect.Location.Y + p_rect.Height
    End Function
#End Region

#End Region

    ''' <summary>
    ''' prüft ob die Bezeichnung schon in der Liste steht
    ''' </summary>
    ''' <param name="p_liste"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function istBezeichnungSchonInListe(ByVal p_liste As List(Of BezeichnungWechselrichterUndStrang), ByVal p_NeueBez As BezeichnungWechselrichterUndStrang) As Boolean
        ' A missing list or a missing label counts as not present.
        If p_liste Is Nothing OrElse p_NeueBez Is Nothing Then Return False
        For Each b As BezeichnungWechselrichterUndStrang In p_liste
            If b = p_NeueBez Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' selbe wie setBezeichnungWechselrichterInListe, ist neu aber mit neuer Bezeichnung
    ''' </summary>
    ''' <param name="p_WRNummer">Nummer des Wechselrichter</param>
    Public Sub setBezeichnungWechselrichterInListe(ByVal p_WRNummer As Integer, ByVal p_WRBez As String)
        ' The list is created on the first label that is set.
        If m_listeStrangverschaltungWechelrichterBezeichnungen Is Nothing Then
            m_listeStrangverschaltungWechelrichterBezeichnungen = New List(Of BezeichnungWechselrichterUndStrang)
        End If
        Dim neueBez As New BezeichnungWechselrichterUndStrang
        neueBez.WRNummer = p_WRNummer
        neueBez.Bezeichnung = p_WRBez

        m_listeStrangverschaltungWechelrichterBezeichnungen.RemoveAll(Function(b) b.WRNummer = p_WRNummer)
        ' The check depends on the = operator of BezeichnungWechselrichterUndStrang, and only
        ' entries it reports as new are added.
        If Not istBezeichnungSchonInListe(m_listeStrangverschaltungWechelrichterBezeichnungen, neueBez) Then
            m_listeStrangverschaltungWechelrichterBezeichnungen.Add(neueBez)
        End If

    End Sub
    ''' <summary>
    ''' selbe wie setBezeichnungWechselrichterInListe(ByVal p_WRNummer As Integer, ByVal p_WRBez As String)
    ''' nur die Wechselrichterbezeichnung Wird immer um 1 verrechnet (da computerausgabe 0 bzw. Verständnisausgabe 1 mit Text nach hintern)
    ''' </summary>
    ''' <param name="p_WRNummer">Nummer des Wechselrichter</param>
    Public Sub setBezeichnungWechselrichterInListe(ByVal p_WRNummer As Integer)
        ' Numbers count from 0 inside the program but are shown from 1, so inverter 0 is stored
        ' with the label "1".
        setBezeichnungWechselrichterInListe(p_WRNummer, (p_WRNummer + 1).ToString)
    End Sub

    Public Function getBezeichnungWechselrichterAusListe(ByVal p_WRNummer As Integer) As String
        If m_listeStrangverschaltungWechelrichterBezeichnungen Is Nothing OrElse m_listeStrangverschaltungWechelrichterBezeichnungen.Count = 0 Then
            ' With no stored label the number comes back unchanged, so 0 gives "0", not "1".
            Return p_WRNummer.ToString
        End If

        ' The first entry with a matching number wins.
        For Each w As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungWechelrichterBezeichnungen
            If CType(w, BezeichnungWechselrichterUndStrang).WRNummer = p_WRNummer Then
                Return CType(w, BezeichnungWechselrichterUndStrang).Bezeichnung
            End If
        Next
        Return p_WRNummer.ToString

    End Function


End Class
