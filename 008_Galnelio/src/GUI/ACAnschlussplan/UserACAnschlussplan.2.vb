' Sets up the AC connection-plan control's language, navigation and data-loading behaviour, and
' fills its cable and fuse combo boxes. Activation and reload both raise
' schreibeProjektWerteAufDieGui with the address of schreibeWerteAufGui, so the event handler
' decides when project values reach the controls. FillComboboxen rebuilds every selection list
' from the type and constant tables, and keeps m_lookSchreibeWerte at True for the whole rebuild.
' The two public fill helpers are reused for each fuse-stage and fuse-type combo box, and they
' pick a preset value or fall back to the first entry.
Imports Galnelio.Typ
Imports Galnelio.Elektrotechnik
Imports Galnelio.Elektrotechnik.Konstanten


Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' The AC labels are set first and the DC labels second, so if both touch the same control, the
    ''' DC text is the one that remains.
    ''' </summary>
    Public Overrides Sub setLanguage()

        Me.setLanguageAC()
        Me.setLanguageDC()
    End Sub

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False

    End Function

    ''' <summary>
    ''' Values are not written directly here: the callback is handed to whoever handles the event,
    ''' which then runs schreibeWerteAufGui.
    ''' </summary>
    Public Overridable Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe

        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)

    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub


    ''' <summary>
    ''' Brings the control forward and loads the project values before marking it active, then
    ''' scrolls back to the top so every activation starts at the same view.
    ''' </summary>
    Public Overridable Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        Me.BringToFront()
        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)
        Me.Active = True
        ' AndAlso short-circuits, so Name is only read when Planungsvariante exists. The storage
        ' panel is shown only in the full version and only for a plan variant with an empty name.
        If Galnelio.Lizenz.LizenzInfo.istVollversion() AndAlso g_projekt.Planungsvariante IsNot Nothing AndAlso g_projekt.Planungsvariante.Name = "" Then
            Me.panelSpeicher.Show()
        Else
            Me.panelSpeicher.Hide()
        End If
        Me.AutoScrollPosition = New Point(0, 0)
        Me.panelInhalt.Focus()

    End Sub


    Private Sub FillComboboxen()
        Dim kabelmaterialwert As Kabelmaterial
        Dim kabelverlegeartwert As KabelVerlegeart
        Dim sicherungungStufenwert As Decimal

        ' The flag stays True while items are cleared and re-added, and it is reset at the end of
        ' this method.
        m_lookSchreibeWerte = True

        Me.comboKabelmaterialAbZaehler.Items.Clear()
        Me.comboKabelmaterialAbUnterverteilung.Items.Clear()
        Me.comboKabelmaterialAbWechselrichter.Items.Clear()
        Me.comboKabelmaterialAbSpeicher.Items.Clear()
        Me.comboVerlegeartAbZaehler.Items.Clear()
        Me.comboVerlegeartAbUnterverteilung.Items.Clear()
        Me.comboVerlegeartAbWechselrichter.Items.Clear()
        Me.comboVerlegeartAbSpeicher.Items.Clear()
        Me.comboQuerschnittAbZaehler.Items.Clear()
        Me.comboQuerschnittAbSpeicher.Items.Clear()

        'KABELMATERIAL
        For Each kabelmaterialwert In Galnelio.Typ.bieteAlleKabeltypen()
            Me.comboKabelmaterialAbZaehler.Items.Add(kabelmaterialwert)
            Me.comboKabelmaterialAbUnterverteilung.Items.Add(kabelmaterialwert)
            Me.comboKabelmaterialAbWechselrichter.Items.Add(kabelmaterialwert)
            Me.comboKabelmaterialAbSpeicher.Items.Add(kabelmaterialwert)
        Next

        'KABELVERLEGEART
        For Each kabelverlegeartwert In Galnelio.Typ.bieteAlleKabelverlegearten()
            Me.comboVerlegeartAbZaehler.Items.Add(kabelverlegeartwert)
            Me.comboVerlegeartAbUnterverteilung.Items.Add(kabelverlegeartwert)
            Me.comboVerlegeartAbWechselrichter.Items.Add(kabelverlegeartwert)
            Me.comboVerlegeartAbSpeicher.Items.Add(kabelverlegeartwert)
        Next

        If Me.comboKabelmaterialAbZaehler.Items.Count > 0 Then
            Me.comboKabelmaterialAbZaehler.SelectedIndex = 0
        End If
        If Me.comboKabelmaterialAbWechselrichter.Items.Count > 0 Then
            Me.comboKabelmaterialAbWechselrichter.SelectedIndex = 0
        End If
        If Me.comboKabelmaterialAbSpeicher.Items.Count > 0 Then
            Me.comboKabelmaterialAbSpeicher.SelectedIndex = 0
        End If
        If Me.comboVerlegeartAbZaehler.Items.Count > 0 Then
            Me.comboVerlegeartAbZaehler.SelectedIndex = 0
        End If
        If Me.comboVerlegeartAbWechselrichter.Items.Count > 0 Then
            Me.comboVerlegeartAbWechselrichter.SelectedIndex = 0
        End If
        If Me.comboVerlegeartAbSpeicher.Items.Count > 0 Then
            Me.comboVerlegeartAbSpeicher.SelectedIndex = 0
        End If

        'KABELQUERSCHNITT
        For Each sicherungungStufenwert In Konstanten.KabelQuerschnittStufen
            Me.comboQuerschnittAbZaehler.Items.Add(sicherungungStufenwert)
            Me.comboQuerschnittAbSpeicher.Items.Add(sicherungungStufenwert)
        Next

        If Me.comboQuerschnittAbZaehler.Items.Count > 0 Then
            Me.comboQuerschnittAbZaehler.SelectedIndex = 0
        End If
        If Me.comboQuerschnittAbSpeicher.Items.Count > 0 Then
            Me.comboQuerschnittAbSpeicher.SelectedIndex = 0
        End If

        'Sicherungarten An Speicher DC
        fillComboboxSicherungsStufen(Me.comboAnschlussDC)
        ' Every fuse-type box is preset to SCHMELZSICHERUNG. The stage boxes use the helper's
        ' default preset of 10.
        fillComboboxSicherungsArten(Me.comboArtAnschlussDC, Sicherungstyp.SCHMELZSICHERUNG)
        fillComboboxSicherungsStufen(Me.comboAnschlusskastenDC)
        fillComboboxSicherungsArten(Me.comboArtAnschlusskastenDC, Sicherungstyp.SCHMELZSICHERUNG)
        fillComboboxSicherungsStufen(Me.comboAnschlussSpeicher)
        fillComboboxSicherungsArten(Me.comboAbsicherungSpeicher, Sicherungstyp.SCHMELZSICHERUNG)
        ' Sicherungen ab Unterverteilung und Hauptverteilung (schreibeWerteAufGui wählt in ihnen die Werte des Plans)
        fillComboboxSicherungsArten(Me.cbUVTrennschalterTyp, Sicherungstyp.SCHMELZSICHERUNG)
        fillComboboxSicherungsStufen(Me.cbUVTrennschalter)
        fillComboboxSicherungsArten(Me.cbUVUeberstromschutzTyp, Sicherungstyp.SCHMELZSICHERUNG)
        fillComboboxSicherungsStufen(Me.cbUVUeberstromschutz)
        fillComboboxSicherungsArten(Me.cbHVUeberstromschutzTyp, Sicherungstyp.SCHMELZSICHERUNG)
        fillComboboxSicherungsStufen(Me.cbHVUeberstromschutz)

        m_lookSchreibeWerte = False

    End Sub

    ''' <summary>
    ''' Füllt die Combobox mit den Sicherungsstufen anhand der vorgegebenen Konstanted
    ''' </summary>
    ''' <param name="combo">Die Combobox, die gefüllt werden soll</param>
    ''' <param name="selectedItem">Das Element das voreingestellt wird</param>
    Public Sub fillComboboxSicherungsStufen(ByRef combo As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass, Optional ByVal selectedItem As Decimal = 10)
        Dim sicherungungStufenwert As Decimal

        combo.Items.Clear()
        For Each sicherungungStufenwert In Konstanten.Sicherungsstufen
            combo.Items.Add(sicherungungStufenwert)
        Next
        ' An empty stage table leaves the box cleared and with no selection, because setting
        ' SelectedIndex on an empty list would throw.
        If Not combo.Items.Count > 0 Then
            Return
        End If

        If Not combo.Items.Contains(selectedItem) Then
            combo.SelectedIndex = 0
        Else
            combo.SelectedItem = selectedItem
        End If
    End Sub

    ''' <summary>
    ''' Füllt die Combobox mit den Sicherungsarten
    ''' </summary>
    ''' <param name="combo">Die Combobox, die gefüllt werden soll</param>
    ''' <param name="selectedItem">Das Element das voreingestellt wird</param>
    Public Sub fillComboboxSicherungsArten(ByRef combo As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass, ByVal selectedItem As Sicherungstyp)
        Dim sicherungungArtenwert As Sicherungstyp

        combo.Items.Clear()
        For Each sicherungungArtenwert In Galnelio.Typ.bieteAlleSicherungstypen()
            combo.Items.Add(sicherungungArtenwert.ToString())
        Next

        If Not combo.Items.Count > 0 Then
            Return
        End If

        ' If the requested type's text is not among the listed types, the first listed type is
        ' selected instead.
        If Not combo.Items.Contains(selectedItem.ToString()) Then
            combo.SelectedIndex = 0
        Else
            combo.SelectedItem = selectedItem.ToString()
        End If
    End Sub


    ''' <summary>
    ''' Only clears the Active flag. The displayed values are left as they are until the next
    ''' setAktiv or ReloadMe.
    ''' </summary>
    Public Overridable Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Active = False
    End Sub

    ''' <summary>
    ''' Returns True unconditionally, so this control never holds the user on the page.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    ''' <summary>
    ''' Always returns the same fixed status message, whatever the plan's contents.
    ''' </summary>
    Public Overridable Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCAUSLEGUNGACPLAN
    End Function

End Class
End Namespace
