' Gives the roof drawing control the geometry lookups and the rebuild step used when a mounting
' rack's rails are lengthened. Two helpers pick the rails lying under a PV module by comparing
' centimetre edges against Roof1.RoofElemente1.ListeSchienen. A third finds the nearest roof
' construction beyond or before a position. The Roof1.eventGestellsystemSchienenVerlaengern
' handler lets the module field holding the clicked module lengthen its rails. It then clears the
' rails and rafter points on the roof, lets every static module field write its rack back in, and
' stores a fresh demand list built from the result before the display is refreshed.
Option Strict On

Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Elemente
Imports Galnelio.Dachzeichnung.RoofElemente
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Statik
Imports Galnelio.Lastberechnung
Imports Galnelio.Typ
Imports Galnelio.Berechnung.Verschattung
Imports Galnelio.Berechnung.Pasch
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Auslegung.AV
Imports Galnelio.Auslegung.AV.Erg
Imports System.Drawing.Drawing2D


Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Felder"

#End Region

#Region "Funktionen"
    ''' <summary>
    ''' Collects module-carrier and standard rails under the module, returning an empty list when
    ''' none match.
    ''' </summary>
    Private Function getModultraegerUnterModul(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul) As List(Of Dachzeichnung.Controls.Rail)
        Dim ret As New List(Of Dachzeichnung.Controls.Rail)
        For Each rail As Dachzeichnung.Controls.Rail In Roof1.RoofElemente1.ListeSchienen
            If rail.ArtDerSchiene = enumArtDerSchiene.Modultraeger OrElse rail.ArtDerSchiene = enumArtDerSchiene.Standard Then
                If rail.istHorizontal Then
                    ' A horizontal rail must lie strictly inside the module's top-to-bottom band,
                    ' while the module's left and right edges must fall within the rail's length.
                    ' For example, a module from 10 to 60 with a rail from 20 to 25 matches, but a
                    ' rail whose top equals 10 does not.
                    If (p_pvm.Top_cm < rail.Top_cm) AndAlso _
                       (p_pvm.Bottom_cm > rail.Bottom_cm) AndAlso _
                       (p_pvm.Left_cm >= rail.Left_cm) AndAlso _
                       (p_pvm.Right_cm <= rail.Right_cm) Then
                        ret.Add(rail)
                    End If
                Else
                    ' Same test turned by ninety degrees: the rail lies strictly inside the
                    ' module's width and the module's height lies within the rail.
                    If (p_pvm.Left_cm < rail.Left_cm) AndAlso _
                       (p_pvm.Right_cm > rail.Right_cm) AndAlso _
                       (p_pvm.Top_cm >= rail.Top_cm) AndAlso _
                       (p_pvm.Bottom_cm <= rail.Bottom_cm) Then
                        ret.Add(rail)
                    End If
                End If
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Collects base rails under the module using inclusive edge comparisons, so rails touching the
    ''' module's edges count.
    ''' </summary>
    Private Function getGrundtraegerUnterModul(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul) As List(Of Dachzeichnung.Controls.Rail)
        Dim ret As New List(Of Dachzeichnung.Controls.Rail)
        For Each rail As Dachzeichnung.Controls.Rail In Roof1.RoofElemente1.ListeSchienen
            If rail.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                If rail.istHorizontal Then
                    If (p_pvm.Top_cm <= rail.Top_cm) AndAlso _
                       (p_pvm.Bottom_cm >= rail.Bottom_cm) AndAlso _
                       (p_pvm.Left_cm >= rail.Left_cm) AndAlso _
                       (p_pvm.Right_cm <= rail.Right_cm) Then
                        ret.Add(rail)
                    End If
                Else
                    ' For vertical base rails only overlap in width is required, touching
                    ' included, not containment: a module from 0 to 50 matches a rail from 50 to
                    ' 53.
                    If (p_pvm.Left_cm <= rail.Right_cm) AndAlso _
                       (p_pvm.Right_cm >= rail.Left_cm) AndAlso _
                       (p_pvm.Top_cm >= rail.Top_cm) AndAlso _
                       (p_pvm.Bottom_cm <= rail.Bottom_cm) Then
                        ret.Add(rail)
                    End If
                End If
            End If
        Next
        Return ret
    End Function


    ''' <summary>
    ''' Returns the roof construction whose left edge (vertical reference) or top edge (otherwise)
    ''' is nearest to p_pos_cm on the requested side. Constructions of the reference type are
    ''' skipped. Equal positions never match, and Nothing is returned when no candidate lies on that
    ''' side.
    ''' </summary>
    Protected Function getDachkonstruktionLautPos(ByVal p_pos_cm As Single, ByVal p_naechstKleinerer As Boolean, ByVal p_AusrichtungRefDkVertikal As Boolean, ByVal p_DkTypRefDk As Typ.Dachkonstruktion) As Dachzeichnung.Controls.Dachkonstruktion
        Dim ret As Dachzeichnung.Controls.Dachkonstruktion = Nothing
        If p_AusrichtungRefDkVertikal Then
            If Not p_naechstKleinerer Then
                Dim maxDiff As Single = Single.MinValue
                For Each dk As Dachzeichnung.Controls.Dachkonstruktion In Roof1.RoofElemente1.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        Continue For
                    End If
                    ' The difference pos minus left is negative here, so the largest one belongs
                    ' to the nearest left edge above the position. With pos 100 and edges at 120
                    ' and 150, the diffs are -20 and -50, so 120 wins. On ties the first
                    ' construction in the list is kept.
                    If CSng(dk.left_cm) > p_pos_cm AndAlso p_pos_cm - CSng(dk.left_cm) > maxDiff Then
                        maxDiff = p_pos_cm - CSng(dk.left_cm)
                        ret = dk
                    End If
                Next
            Else
                Dim minDiff As Single = Single.MaxValue
                For Each dk As Dachzeichnung.Controls.Dachkonstruktion In Roof1.RoofElemente1.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        Continue For
                    End If
                    ' Here the difference is positive and the smallest wins. With pos 100 and
                    ' edges at 80 and 40, the diffs are 20 and 60, so 80 is returned.
                    If CSng(dk.left_cm) < p_pos_cm AndAlso p_pos_cm - CSng(dk.left_cm) < minDiff Then
                        minDiff = p_pos_cm - CSng(dk.left_cm)
                        ret = dk
                    End If
                Next
            End If
        Else
            If Not p_naechstKleinerer Then
                Dim maxDiff As Single = Single.MinValue
                For Each dk As Dachzeichnung.Controls.Dachkonstruktion In Roof1.RoofElemente1.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        Continue For
                    End If
                    ' The same search on the top edge, read through top_cm(True).
                    If CSng(dk.top_cm(True)) > p_pos_cm AndAlso p_pos_cm - CSng(dk.top_cm(True)) > maxDiff Then
                        maxDiff = p_pos_cm - CSng(dk.top_cm(True))
                        ret = dk
                    End If
                Next
            Else
                Dim minDiff As Single = Single.MaxValue
                For Each dk As Dachzeichnung.Controls.Dachkonstruktion In Roof1.RoofElemente1.GesamteDachkonstruktionAufDach
                    If dk.ArtDerDachkonstruktion = p_DkTypRefDk Then
                        Continue For
                    End If
                    If CSng(dk.top_cm(True)) < p_pos_cm AndAlso p_pos_cm - CSng(dk.top_cm(True)) < minDiff Then
                        minDiff = p_pos_cm - CSng(dk.top_cm(True))
                        ret = dk
                    End If
                Next
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Reports whether the rail rectangle meets the given out-of-roof region, using the
    ''' intersection test of RoofElemente1.
    ''' </summary>
    Protected Function liegtSchieneOutOfRoof(ByVal p_rectFSchiene As RectangleF, ByVal p_outofroof As Region) As Boolean

        Dim regSchiene As Region

        Dim gPathSchiene As New System.Drawing.Drawing2D.GraphicsPath(FillMode.Winding)

        gPathSchiene.AddRectangle(p_rectFSchiene)

        regSchiene = New Region(gPathSchiene)

        If Me.Roof1.RoofElemente1.IsRegionIntersectingRegion(regSchiene, p_outofroof) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Only acts when static module fields exist. In every case it clears inWork afterwards and
    ''' redraws.
    ''' </summary>
    Private Sub roof1_eventGestellsystemSchienenVerlaengern(ByVal p_sender As Object, ByVal p_Richtung As Galnelio.Typ.Richtung, ByVal p_ModulUnterMaus As Dachzeichnung.Controls.PVModul) Handles Roof1.eventGestellsystemSchienenVerlaengern
        Dim ret As Boolean = True
        Dim bl As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
        Dim mf As IModulFeld = Nothing

        Me.inWork = True

        ' ret stays True, meaning there is nothing to do, when StatikModulfelder is Nothing or
        ' empty.
        If (Not Me.StatikModulfelder Is Nothing) AndAlso (Me.StatikModulfelder.Count > 0) Then
            ret = False
        End If

        If Not ret Then
            mf = Nothing
            ' Only the first field whose modules contain the clicked module is used.
            For Each modf As IModulFeld In Me.StatikModulfelder
                If modf.PvModule.Contains(p_ModulUnterMaus) Then
                    mf = modf
                    Exit For
                End If
            Next

            ' The rack is set before lengthening. If no field holds the module, nothing is
            ' lengthened, but the rebuild below still runs for all fields.
            If Not mf Is Nothing Then
                mf.setzeGestellsystem()
                mf.schienenVerlaengern(p_ModulUnterMaus, p_Richtung)
            End If

            ' The rails and rafter points are emptied so that they afterwards hold only what the
            ' fields write in below.
            Me.Roof1.RoofElemente1.ListeSchienen.Clear()
            Me.Roof1.RoofElemente1.RafterPoints.Clear()

            '0. Liste Erstellen
            bl = New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()

            ' Each field fills both RoofElemente1 and the same demand list, so the order of fields
            ' is the order of their entries.
            For Each modf As IModulFeld In Me.StatikModulfelder
                modf.setzeGestellsystemInRoofelemente(Me.Roof1.RoofElemente1, bl)
            Next

            Me.Roof1.RoofElemente1.setRoofScale(1.0F)
            Me.Roof1.RoofElemente1.prepareTBonMc()

            ' Only module-carrier and base rails are handed to the demand list, as two separate
            ' lists. Standard rails are not passed on here.
            bl.ListeQuerMontageSchienen = getSchienenFuerBedarfsliste(Me.Roof1.RoofElemente1.ListeSchienen, enumArtDerSchiene.Modultraeger)
            bl.ListeGrundMontageSchienen = getSchienenFuerBedarfsliste(Me.Roof1.RoofElemente1.ListeSchienen, enumArtDerSchiene.Grundschiene)

            ' Counts the rafter points that are module ports, as the number of module fixing
            ' points.
            Dim c As Integer = 0
            For Each rp As Dachzeichnung.Controls.RafterPoint In Me.Roof1.RoofElemente1.RafterPoints
                If rp.isModulPort Then
                    c += 1
                End If
            Next
            bl.MontageAufwandPunkteModulbefestigung = c

            ' The finished list is stored in the roof data as the latest demand list.
            Me.Roof1.Dachdaten.LetzteBedarfsListeErstellen(bl)
        End If

        Me.inWork = False
        Me.AktualisiereDarstellung()

    End Sub


#End Region


End Class
End Namespace
