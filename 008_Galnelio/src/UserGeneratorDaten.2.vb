' Partial code for a wizard page that collects roof and generator data. On entry and on reload it
' raises generatorDatenHolen, handing over a schreibeWerte callback so the handler can fill the
' fields through schreibeWerteAufGui. On leaving, the field values are written back to the data
' XML before the page is switched off. allowToNavigate builds a throwaway DatenDachzeichnung from
' the current inputs and lets the user continue only if that drawing has a positive width and
' height.
Imports Galnelio.Helper
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung
Imports Galnelio.Sprache
Imports Galnelio.Auslegung
Imports Galnelio.Controls.StatusMonitor
Imports PVscout.Shared


Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Public Shared ReadOnly MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET As String = "Nach Süden ausgerichtet"
    Public Shared ReadOnly MODULAUSRICHTUNG_DACHKANTENPARALLEL As String = "Dachkantenparallel"

    ''' <summary>
    ''' Runs once per type before first use, so the shared blechdicken lookup is filled before any
    ''' instance reads it.
    ''' </summary>
    Shared Sub New()
        blechdicken = getDictionaryBlechdicken()

    End Sub

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return True
    End Function
    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        setStatus(True)

        ' The preview is cleared before the event refills the fields, so nothing from the previous
        ' roof stays visible.
        Me.generatorVorschau.zuruecksetzen()

        ' Daten von UserEditor-generatorDaten.xml holen und in Tabsheet-Spezifikation-Felder eintragen.
        RaiseEvent generatorDatenHolen(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))

        Me.navigationsLeiste.setZurueckStatus(NavigationsStatus.Inaktiv)
        Me.navigationsLeiste.setWeiterStatus(NavigationsStatus.Aktiv)

        KantenDDW_Blechdicke_Stirn1000.Focus()

        ModulBreiteSpinner.Increment = 140
    End Sub

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv

        ' The GUI values are saved while the page is still active, before setStatus(False)
        ' switches it off.
        Me.schreibeGuiWerteInDatenXml()

        setStatus(False)

    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate

        Dim dachzeichnung As New PVscout.Dachzeichnung.DatenDachzeichnung

        Dim blechdickeS As Integer
        Dim blechdickeR As Integer
        Dim blechdickeW As Integer
        Dim blechdickeG As Integer
        Dim blechdickeT As Integer

        ' Each thickness is scaled by 1000 and truncated, so 0.75 becomes 750. A failing
        ' conversion is swallowed and leaves the variable at 0.
        Try
            blechdickeS = System.Math.Truncate((KantenDDW_Blechdicke_Stirn1000.nf * 1000))
        Catch ex As Exception
        End Try

        Try
            blechdickeR = System.Math.Truncate((KantenDDW_Blechdicke_Rinne1000.nf * 1000))
        Catch ex As Exception
        End Try

        Try
            ' The W, G and T thicknesses are only read when getVal accepts the dropdown; otherwise
            ' they stay 0.
            If getVal(blechDropdown) Then blechdickeW = System.Math.Truncate(blechDropdown.nf * 1000)
        Catch ex As Exception
        End Try

        Try
            If getVal(Me.kantenDropdownGiebelActive) Then blechdickeG = System.Math.Truncate(kantenDropdownGiebelActive.nf * 1000)
        Catch ex As Exception
        End Try

        Try
            If getVal(Me.kantenDropdownTraufeActive) Then blechdickeT = System.Math.Truncate(kantenDropdownTraufeActive.nf * 1000)
        Catch ex As Exception
        End Try

        ' A thickness of 0, from an empty, failed or skipped field, is replaced by 1000. So 750 is
        ' kept as 750, while 0 becomes 1000.
        dachzeichnung.blechdickeSeite = IIf(blechdickeS = 0, 1000, blechdickeS)
        dachzeichnung.blechdickerinne = IIf(blechdickeR = 0, 1000, blechdickeR)
        dachzeichnung.blechdickeDachflaeche = IIf(blechdickeW = 0, 1000, blechdickeW)
        dachzeichnung.blechdickeGiebel = IIf(blechdickeG = 0, 1000, blechdickeG)
        dachzeichnung.blechdickeTraufe = IIf(blechdickeT = 0, 1000, blechdickeT)

        Dim periode As Integer
        Try
            ' If the conversion throws, periode stays 0 and is still assigned to periode_x.
            periode = CInt(Me.labZiegelSichtbareBreite.nf)
        Catch ex As Exception
        End Try
        dachzeichnung.periode_x = periode

        ' An empty value gives a horizontal offset of 0. Otherwise CInt converts the value, and a
        ' non-numeric value would throw here uncaught.
        If String.IsNullOrEmpty(CStr(Me.labAbstandHorizontalStartpunkt.nf)) Then
            dachzeichnung.rasterjustieren_x = 0
        Else
            dachzeichnung.rasterjustieren_x = CInt(Me.labAbstandHorizontalStartpunkt.nf)
        End If

        If Me.rbpFlachdach.Checked = True Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH
            dachzeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH
        ElseIf Me.rbpPultdach.Checked = True Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.PULTDACH
        ElseIf Me.rbpSatteldach.Checked = True Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.SATTELDACH
        ElseIf Me.rbpWalmdach.Checked = True Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.WALMDACH
        ElseIf Me.rbpSchleppdach.Checked = True Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.SCHLEPPDACH
        ElseIf Me.rbpKrueppelwalmdach.Checked = True Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.KRUEPPELWALMDACH
        ElseIf Me.rbpDreieckdach.Checked = True Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.DREIECKDACH
        ElseIf Not (Me.rbnDachArtZelt.Checked OrElse Me.rbpDreieckdach.Checked OrElse Me.rbpFlachdach.Checked OrElse Me.rbnDachArtMansard.Checked OrElse Me.rbpKrueppelwalmdach.Checked OrElse Me.rbpPultdach.Checked OrElse Me.rbpSatteldach.Checked OrElse Me.rbpSchleppdach.Checked OrElse Me.rbpWalmdach.Checked) Then
            dachzeichnung.Dachart = Galnelio.Typ.Dachart.FASSADE
        End If

        ' mw_length, mw_height and Dachkonstruktion are read back from the same new object.
        ' Dachkonstruktion is set here only for the flat roof.
        dachzeichnung.DachzeichnungSetzen(dachzeichnung.Dachart, dachzeichnung.mw_length, dachzeichnung.mw_height, dachzeichnung.periode_x, dachzeichnung.rasterjustieren_x, dachzeichnung.Dachkonstruktion)

        ' A zero or negative size is treated as no usable roof type: the user gets a message and
        ' navigation is refused.
        If dachzeichnung.Groesse.Width <= 0 OrElse dachzeichnung.Groesse.Height <= 0 Then
            ModMsgBox.MsgBox(r("MSG_CHOOSEATYPE"), Microsoft.VisualBasic.MsgBoxStyle.Information, r("PV/LANDANEX Plan"), 0UI, 0US, 0)
            Return False
        End If

        Return True
    End Function

    Public Function getDescription() As Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Message.DESCGENERATORDATEN
    End Function
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        ' Nach dem Öffnen eines Projekts (reloadMainFrame) zeigt die Seite das Dach des geöffneten Projekts, wie beim Betreten.
        RaiseEvent generatorDatenHolen(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))
    End Sub

End Class
