' Part of the main form that passes events between its user controls and the rest of the program.
' Each public UserACAnschlussplan_… method takes one change notification and raises the matching
' form event with the same arguments, so listeners subscribe to the form instead of to the
' control. For a GUI.Auslegung.UserStrangverschaltung, addHandlers and removeHandlers attach and
' detach four handlers. Two of them forward colour and generator-data requests outward as this
' form's own events, one pushes roof-mode changes into the navigation menu, and one saves roof
' data. The class also exposes a fixed colour and opens the licence dialog.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Delegaten und Events"

    ''' <summary>
    ''' Raised only from UserDachZeichnungStrangverschlatung_GeneratorDatenHolen. It carries the
    ''' callback the control supplied, so a handler can call it to hand generator data back to that
    ''' control.
    ''' </summary>
    Public Event eventGeneratorDatenHolen As eventGeneratorDatenHolenEventHandler

    ''' <summary>
    ''' Raised only from UserDachZeichnungStrangverschlatung_eventGetNaechsteFarbe. Its handlers
    ''' receive the same list object the control passed in.
    ''' </summary>
    Public Event eventGetNaechsteFarbe As eventGetNaechsteFarbeEventHandler

    ''' <summary>
    ''' These relays do no checking or conversion. Each raises its event with exactly the values it
    ''' received, so listeners see the original sender and arguments.
    ''' </summary>
    Public Sub UserACAnschlussplan_VerlegeartHV_Changed(sender As Object, p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
        RaiseEvent VerlegeartHV_Changed(sender, p_KabelVerlegeart)
    End Sub

    Public Sub UserACAnschlussplan_KabelmaterialHV_Changed(sender As Object, p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
        RaiseEvent KabelmaterialHV_Changed(sender, p_Kabelmaterial)
    End Sub

    Public Sub UserACAnschlussplan_Kabelquerschnitt_AbZaehler_Changed(sender As Object, p_Kabelquerschnitt_qmm As Decimal)
        RaiseEvent Kabelquerschnitt_AbZaehler_Changed(sender, p_Kabelquerschnitt_qmm)
    End Sub

    Public Sub UserACAnschlussplan_Kabellaenge_AbZaehler_Changed(sender As Object, p_Kabellaenge_m As Decimal)
        RaiseEvent Kabellaenge_AbZaehler_Changed(sender, p_Kabellaenge_m)
    End Sub

    Public Sub UserACAnschlussplan_VerlegeartZaehler_Changed(sender As Object, p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
        RaiseEvent VerlegeartZaehler_Changed(sender, p_KabelVerlegeart)
    End Sub

    Public Sub UserACAnschlussplan_KabelmaterialZaehler_Changed(sender As Object, p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
        RaiseEvent KabelmaterialZaehler_Changed(sender, p_Kabelmaterial)
    End Sub

    ''' <summary>
    ''' The inverter ID and the ListView sub-item are passed through unchanged, so a listener can
    ''' tell which inverter row changed and update that cell directly.
    ''' </summary>
    Public Sub UserACanschlussplan_SicherungArtWR_Changed(sender As Object, p_WechselrichterID As Integer, p_SicherungArt As Galnelio.Typ.Sicherungstyp, p_ListViewSubItem As ListViewItem.ListViewSubItem)
        RaiseEvent SicherungArt_WR_Changed(sender, p_WechselrichterID, p_SicherungArt, p_ListViewSubItem)
    End Sub

    Public Sub UserACanschlussplan_SicherungStufeWR_Changed(sender As Object, p_WechselrichterID As Integer, p_SicherungStufe As Decimal, p_ListViewSubItem As ListViewItem.ListViewSubItem)
        RaiseEvent SicherungStufe_WR_Changed(sender, p_WechselrichterID, p_SicherungStufe, p_ListViewSubItem)
    End Sub

    Public Sub UserACanschlussplan_SicherungArtHV_Changed(sender As Object, p_SicherungArt As Galnelio.Typ.Sicherungstyp)
        RaiseEvent SicherungArt_HV_Changed(sender, p_SicherungArt)
    End Sub

    Public Sub UserACanschlussplan_SicherungStufeHV_Changed(sender As Object, p_SicherungStufe As Decimal)
        RaiseEvent SicherungStufe_HV_Changed(sender, p_SicherungStufe)
    End Sub

    Public Sub UserACanschlussplan_SicherungArtZaehler_Changed(sender As Object, p_SicherungArt As Galnelio.Typ.Sicherungstyp)
        RaiseEvent SicherungArt_Zaehler_Changed(sender, p_SicherungArt)
    End Sub

    Public Sub UserACanschlussplan_SicherungStufeZaehler_Changed(sender As Object, p_SicherungStufe As Decimal)
        RaiseEvent SicherungStufe_Zaehler_Changed(sender, p_SicherungStufe)
    End Sub

    Public Sub UserACanschlussplan_SicherungArtNachZaehler_Changed(sender As Object, p_SicherungArt As Galnelio.Typ.Sicherungstyp)
        RaiseEvent SicherungArt_NZ_Changed(sender, p_SicherungArt)
    End Sub

    Public Sub UserACanschlussplan_SicherungStufeNachZaehler_Changed(sender As Object, p_SicherungStufe As Decimal)
        RaiseEvent SicherungStufe_NZ_Changed(sender, p_SicherungStufe)
    End Sub

    Public Sub UserACAnschlussplan_NASchutz_Changed(sender As Object, p_NASchutz As Boolean)
        RaiseEvent NASchutz_Changed(sender, p_NASchutz)
    End Sub

    ''' <summary>
    ''' Call this once per control instance. Each AddHandler adds one subscription, so calling it
    ''' twice makes every handler run twice per event.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Auslegung.UserStrangverschaltung)

        AddHandler p_receiver.eventGetNaechsteFarbe, New GUI.Auslegung.UserStrangverschaltung.eventGetNaechsteFarbeEventHandler(AddressOf UserDachZeichnungStrangverschlatung_eventGetNaechsteFarbe)
        AddHandler p_receiver.eventGeneratordatenHolen, New GUI.Auslegung.UserStrangverschaltung.eventGeneratordatenHolenEventHandler(AddressOf UserDachZeichnungStrangverschlatung_GeneratorDatenHolen)
        AddHandler p_receiver.dachmodusChanged, New GUI.Auslegung.UserStrangverschaltung.dachmodusChangedEventHandler(AddressOf UserDachZeichnungStrangverschlatung_eventDachmodusChanged)
        AddHandler p_receiver.eventDachdatenSpeichern, New GUI.Auslegung.UserStrangverschaltung.eventDachdatenSpeichernEventHandler(AddressOf DachZeichnung_DachdatenSpeichern)

    End Sub

    ''' <summary>
    ''' RemoveHandler works with a newly created delegate because delegates compare equal when they
    ''' share the same target and method. Without this call, a control that has been replaced would
    ''' still invoke this form's handlers.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.Auslegung.UserStrangverschaltung)

        RemoveHandler p_receiver.dachmodusChanged, New GUI.Auslegung.UserStrangverschaltung.dachmodusChangedEventHandler(AddressOf UserDachZeichnungStrangverschlatung_eventDachmodusChanged)
        RemoveHandler p_receiver.eventDachdatenSpeichern, New GUI.Auslegung.UserStrangverschaltung.eventDachdatenSpeichernEventHandler(AddressOf DachZeichnung_DachdatenSpeichern)

        RemoveHandler p_receiver.eventGetNaechsteFarbe, New GUI.Auslegung.UserStrangverschaltung.eventGetNaechsteFarbeEventHandler(AddressOf UserDachZeichnungStrangverschlatung_eventGetNaechsteFarbe)
        RemoveHandler p_receiver.eventGeneratordatenHolen, New GUI.Auslegung.UserStrangverschaltung.eventGeneratordatenHolenEventHandler(AddressOf UserDachZeichnungStrangverschlatung_GeneratorDatenHolen)

    End Sub

    Private Sub UserDachZeichnungStrangverschlatung_GeneratorDatenHolen(ByVal sender As Object, ByRef userDach As GUI.Auslegung.UserStrangverschaltung, func As GUI.Auslegung.UserStrangverschaltung.schreibeWerte)

        ' userDach is already typed as UserStrangverschaltung, so this test is false only when it
        ' is Nothing. In that case the request is dropped. Note that userDach itself is not
        ' forwarded, only sender and func.
        If TypeOf userDach Is GUI.Auslegung.UserStrangverschaltung Then
            RaiseEvent eventGeneratorDatenHolen(sender, func)
        End If

    End Sub

    Private Sub UserDachZeichnungStrangverschlatung_eventGetNaechsteFarbe(ByVal sender As Object, ByVal e As EventArgs, ByVal p_StrangAnzahl As Integer, ByRef p_ColorListe As List(Of Color))
        RaiseEvent eventGetNaechsteFarbe(sender, e, p_StrangAnzahl, p_ColorListe)
    End Sub

    Private Sub UserDachZeichnungStrangverschlatung_eventDachmodusChanged(ByVal sender As Object, ByVal p_dachmodus As Galnelio.Dachzeichnung.enumDachModus)
        ' The menu control may not exist yet when the roof mode changes. In that case the change
        ' is ignored, and the menu's view visibility is not updated.
        If Me.navUserMainFrameUserContainer.menuUserStrangverschaltung IsNot Nothing Then
            Me.navUserMainFrameUserContainer.menuUserStrangverschaltung.setzteSichtbarkeitAnsicht(p_dachmodus)
        End If
    End Sub

#End Region

#Region " Demoversion?"

    Public Sub StringTable()

        Dim newTable(4) As Hashtable

    End Sub

    ''' <summary>
    ''' Shared, so callers need no form instance. FromArgb with three arguments gives a fully opaque
    ''' colour with red 255, green 102 and blue 0. The Byte casts leave these values unchanged
    ''' because all three lie within 0–255.
    ''' </summary>
    Public Shared Function GetDemoversionColor() As System.Drawing.Color


        Return Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer))

    End Function

#End Region

    Private Sub mIHilfeLizenzverwaltung_Click(sender As Object, e As EventArgs)

        ' The wait cursor stays on while Lizenzverwaltung.zeigeDialog runs and is reset to the
        ' default cursor once that call returns.
        Me.Cursor = Cursors.WaitCursor
        Galnelio.Lizenz.Lizenzverwaltung.zeigeDialog()
        Me.Cursor = Cursors.Default

    End Sub
End Class
