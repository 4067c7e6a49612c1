' Loads a project's location data onto the location page. If asked, it first re-fills the location
' selector, then puts back the project values that this step overwrites. It then fills or clears
' the snow and wind load fields and shows coordinates, elevation and time zone. It raises
' StandortSetzeLandUndOrt with the selected country, place and postal code. Finally it selects the
' matching snow and wind load zones. Missing data stops it early at fixed points, so later steps
' run only when the earlier data is there.
Imports System.Xml.Serialization
Imports Galnelio.GUI
Imports Galnelio.GUI.UserCaptionBar
Imports Galnelio.Helper
Imports Galnelio.Standort.Typ
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Typ

Namespace Galnelio
Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Public Event StandortSetzeLandUndOrt As StandortSetzeLandUndOrtEventHandler

    ''' <summary>
    ''' p_refreshBomboBox decides whether the location selector is re-filled from the project before
    ''' anything else runs.
    ''' </summary>
    Public Sub schreibeWerteAufGUI(ByVal p_Projekt As Projekt, ByVal p_refreshBomboBox As Boolean) Implements Controls.IReloadable.schreibeWerteAufGUI

        Dim myVerwende As Boolean
        Dim myManuell As Boolean
        Dim myStandort As Galnelio.Standort.Standort
        Dim mySchneelast As String
        Dim myWinddruck As String
        Dim myHoehe As String
        Dim myKuestenabstand As String
        Dim myIndex As Integer
        Dim myKey As String
        Dim s As Galnelio.Standort.Typ.Schneelastzone
        Dim w As Galnelio.Standort.Typ.Windlastzone
        Dim myAktStandort As Galnelio.Standort.Standort

        If p_refreshBomboBox Then

            ' Projektwerte sichern, da die Standortauswahl sie beim Setzen überschreibt
            myStandort = p_Projekt.getStandort
            myVerwende = verwendeStandort(p_Projekt)
            myManuell = p_Projekt.getManuelleEingabe
            ' The loads, height and coastal distance are kept as strings via CStr and turned back
            ' into decimals with CDec when restored.
            mySchneelast = CStr(p_Projekt.getSchneelast)
            myWinddruck = CStr(p_Projekt.getWinddruck)
            myHoehe = CStr(p_Projekt.getHoehe)
            myKuestenabstand = CStr(p_Projekt.getKuestenabstand)

            CType(Me.StandortAuswahl, Galnelio.Controls.UserStandortAuswahl).setzteStandortAufGUI(p_Projekt.getStandort)

            ' Gesicherte Werte zurückschreiben
            p_Projekt.setStandort(myStandort)
            setzeVerwendeStandort(p_Projekt, myVerwende)
            p_Projekt.setManuelleEingabe(myManuell)
            p_Projekt.setSchneelast(CDec(mySchneelast))
            p_Projekt.setWinddruck(CDec(myWinddruck))
            p_Projekt.setHoehe(CDec(myHoehe))
            p_Projekt.setKuestenabstand(CDec(myKuestenabstand))

        End If

        ' Load fields are filled when the location is used, or when the manual-load checkbox is
        ' visible but unchecked. Otherwise they are emptied and disabled.
        If verwendeStandort(p_Projekt) OrElse (Me.ChkLastenManuell.Visible AndAlso Not Me.ChkLastenManuell.Checked) Then
            ' Decimal.MinValue marks an unset value and shows as an empty box. For example, a snow
            ' load of 0.85 shows as its CStr text, but MinValue shows as "".
            Me.TxtSchneelast.Text = CStr(IIf(p_Projekt.getSchneelast <> Decimal.MinValue, p_Projekt.getSchneelast, String.Empty))
            Me.TxtWinddruck.Text = CStr(IIf(p_Projekt.getWinddruck <> Decimal.MinValue, p_Projekt.getWinddruck, String.Empty))
            Me.TxtWinddruck.Enabled = True
            Me.TxtSchneelast.Enabled = True
            Me.aktualisiereEingabefelder()
        Else
            Me.TxtSchneelast.Text = String.Empty
            Me.TxtWinddruck.Text = String.Empty
            Me.TxtWinddruck.Enabled = False
            Me.TxtSchneelast.Enabled = False
            Me.aktualisiereEingabefelder()
        End If

        ' Without a location, only the load fields above are updated. Coordinates, heights and
        ' zones keep their old display.
        If p_Projekt.getStandort Is Nothing Then Exit Sub

        myAktStandort = p_Projekt.getStandort
        Me.LblBreitengrad.Text = CStr(myAktStandort.Breitengrad)
        Me.LblLaengengrad.Text = CStr(myAktStandort.Laengengrad)

        ' The event and every later step need a selection in all three combo boxes. If any one is
        ' empty, the method stops here.
        If Me.StandortAuswahl.CbxLand.SelectedItem Is Nothing Then Exit Sub
        If Me.StandortAuswahl.CbxOrt.SelectedItem Is Nothing Then Exit Sub
        If Me.StandortAuswahl.CbxPLZ.SelectedItem Is Nothing Then Exit Sub

        RaiseEvent StandortSetzeLandUndOrt(Me, Nothing, Me.StandortAuswahl.CbxLand.SelectedItem.ToString(), Me.StandortAuswahl.CbxOrt.SelectedItem.ToString(), Me.StandortAuswahl.CbxPLZ.SelectedItem.ToString())

        Me.ChkManuelleEingabe.Checked = p_Projekt.getManuelleEingabe
        ' Setting a NumericUpDown Value outside its Minimum to Maximum range throws, so the
        ' project height must fit the control's range.
        Me.NumHoehe.Value = p_Projekt.getHoehe
        Me.NumKuestenabstand.Value = p_Projekt.getKuestenabstand

        myKey = CType(Me.StandortAuswahl.CbxLand.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID
        Me.setzeLand(myKey)

        Me.NumStandortHoehe.Value = CDec(myAktStandort.Hoehe)
        Me.LblZeitzone.Text = CStr(myAktStandort.Zeitzone)

        ' Schneelastzone in der Liste suchen
        myIndex = 0
        ' While SchneeWindlastNeuLaden is set, the zone saved in the project is replaced by the
        ' location's own zone before the list is searched.
        If ModPVscout.SchneeWindlastNeuLaden Then
            p_Projekt.setSchneelastzone(p_Projekt.getStandort.Schneelastzone)
        End If

        ' A matching zone selects its position. If nothing matches, the counter passes the last
        ' index and index 0 is selected. For example, with 3 items and no match, myIndex reaches
        ' 3, which is more than 2, so index 0 is chosen.
        For Each s In Me.cbxSchneelastZone.Items
            If s = p_Projekt.Schneelastzone Then
                Me.cbxSchneelastZone.SelectedIndex = myIndex
                Exit For
            End If
            myIndex += 1
            If myIndex > Me.cbxSchneelastZone.Items.Count - 1 Then
                Me.cbxSchneelastZone.SelectedIndex = 0
            End If
        Next

        ' Windlastzone in der Liste suchen
        myIndex = 0
        If ModPVscout.SchneeWindlastNeuLaden Then
            p_Projekt.setWindlastzone(p_Projekt.getStandort.Windlastzone)
        End If

        For Each w In Me.cbxWindLastZone.Items
            If w = p_Projekt.Windlastzone Then
                Me.cbxWindLastZone.SelectedIndex = myIndex
                Exit For
            End If
            myIndex += 1
            If myIndex > Me.cbxWindLastZone.Items.Count - 1 Then
                Me.cbxWindLastZone.SelectedIndex = 0
            End If
        Next

        ' Runs after both zone boxes are set, so the later steps read the selected zones.
        Me.aktualisiereLastzonen()
        Me.SchreibeNeueWindSchneeLastZone(p_Projekt)
        Me.zeigeLastzonenInfo(Nothing, p_Projekt.getGebaeudehoehe)
        Me.pruefeEingaben()

        myAktStandort = Nothing
        ' The flag is only cleared when the method runs to the end, so an early exit leaves it set
        ' for the next call.
        ModPVscout.SchneeWindlastNeuLaden = False

    End Sub

End Class
End Namespace
