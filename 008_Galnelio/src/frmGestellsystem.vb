' A dialog for choosing the mounting system (Gestellsystem) of the current roof, with one
' exchangeable panel per manufacturer that edits the chosen system. setAktiv raises
' GestellsystemUndEinstellungenAufGUISchreiben, rebuilds the manufacturer combo from the roof's
' Dachart and Dacheindeckung, and selects the entry matching Gestellsystem. Each selection change
' creates the panel type named by the entry through reflection, and setUserGestellsystemTyp swaps
' it in. That method reuses the roof's stored system when its type fits the panel and otherwise
' builds one from the panel. On OK the form runs the Velterex or Welvotia checks, raises
' GestellsystemChanged with the active panel, stores Obrotor article and cable options, and then
' closes.
Option Explicit On
Option Strict On

Public Class FrmGestellsystem
    Inherits FrmBase

    Public Event GestellsystemChanged(ByVal p_sender As Galnelio.IUserGestellsystemTyp)
    Public Event GestellsystemUndEinstellungenAufGUISchreiben(ByRef p_sender As FrmGestellsystem)

    ''' <summary>
    ''' Read by initSonneneinfallwinkel to show the sun-angle box only for FLACHDACH, and by
    ''' checkForVelterex to skip the topology check on flat roofs.
    ''' </summary>
    Public Dachart As Galnelio.Typ.Dachart
    Public PVModul As Galnelio.Artikel.PVModul
    Public ModulAusrichtungHochkant As Boolean
    Public Standort As Galnelio.Standort.Standort
    ''' <summary>
    ''' Die Dachzeichnung, für die das Gestellsystem gewählt wird (das aktuelle Dach, wie der Dialog es überall liest).
    ''' </summary>
    Public ReadOnly Property DatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            ' Each read calls getAktuellesDach again rather than caching the roof.
            Return getAktuellesDach()
        End Get
    End Property


#Region "Membervariablen"
    ''' <summary>
    ''' Objektreferenz auf das BaseGestellsystem
    ''' </summary>
    ''' <remarks></remarks>
    Public Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem
    Public Projekt As Projekt
    ''' <summary>
    ''' The only panel currently shown. setUserGestellsystemTyp disposes the previous panel's
    ''' MainControl before replacing this reference. checkForVelterex, checkForWelvotia and the
    ''' Obrotor branch in the OK handler cast it to the panel class of their manufacturer.
    ''' </summary>
    Private WithEvents userGestellsystemTyp As Galnelio.IUserGestellsystemTyp
#End Region


    ''' <summary>
    ''' Initialisiert alle wichtigen Methoden für den Dialog
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub init()
        ' Only the OK button is offered, so buFrmBaseOk_Click is the one path that commits a
        ' selection.
        Me.ShowOkButton = True
        Me.ShowUebernehmenButton = False
        ' Fills the combo before any selection exists. Nothing is selected here; setAktiv does
        ' that through setzeGestellsystemHersteller.
        initGestellsysteme()

    End Sub

    ''' <summary>
    ''' Initialisiert die Sonneneinfallswinkeleinstellungen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initSonneneinfallwinkel()

        ' The box shows only when Dachart equals FLACHDACH; this change raises
        ' numSonnenEinfallwinkel_grad_VisibleChanged.
        Me.numSonnenEinfallwinkel_grad.Visible = Galnelio.Typ.Dachart.Equals(Me.Dachart, Galnelio.Typ.Dachart.FLACHDACH)
        Me.numSonnenEinfallwinkel_grad.ForeColor = Style.Color.Textbox.getTextBoxDefaultForeColor
        Try
            ' Assigning a Decimal outside Minimum..Maximum to a NumericUpDown throws
            ' ArgumentOutOfRangeException, which the Catch below handles.
            Me.numSonnenEinfallwinkel_grad.Value = New Decimal(ModPVscout.getSonnenEinfallsWinkel_grad)
        Catch ex As Exception
            ' Clamps the global angle into the control's range. For example, with Maximum 90 a
            ' value of 95 becomes 90, and with Minimum 1 a value of 0 becomes 1.
            Me.numSonnenEinfallwinkel_grad.Value = Math.Min(Math.Max(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), Me.numSonnenEinfallwinkel_grad.Minimum), Me.numSonnenEinfallwinkel_grad.Maximum)
        End Try
    End Sub

    ''' <summary>
    ''' Setzt das aktuelle Gestellsystem als Ausgewähltes
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setAktiv()
        '---------------------------------------------------------------------
        'Event aufrufen, damit die Einstellungen auf der GUI sichtbar sind
        RaiseEvent GestellsystemUndEinstellungenAufGUISchreiben(Me)

        'Die Liste der Hersteller neu aufbauen
        initGestellsysteme()

        'Das aktuelle GestellsystemHersteller ist das ausgewählte
        setzeGestellsystemHersteller(Me.Gestellsystem)

        ' Resets the base form's CloseByOK flag each time the dialog is activated.
        Me.CloseByOK = False

    End Sub

    ''' <summary>
    ''' OK Button wurde geklickt
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buFrmBaseOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buFrmBaseOk.Click

        ' Each check returns False to keep the dialog open. In that case neither
        ' GestellsystemChanged nor Close is reached.
        If Me.Gestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.Velterex Then
            If Not checkForVelterex() Then
                Return
            End If
        End If

        ' checkForWelvotia repeats this Hersteller test itself and returns True for other
        ' manufacturers.
        If Me.Gestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.Welvotia Then
            If Not checkForWelvotia() Then
                Return
            End If
        End If

        ' GestellsystemChanged is raised before the Obrotor ballast options are stored, so
        ' handlers run with the panel's current values.
        GestellsystemWegschreiben(Me.userGestellsystemTyp)

        ' Without a panel or a system, the Obrotor storage is skipped and the dialog closes
        ' directly.
        If Me.userGestellsystemTyp IsNot Nothing AndAlso Me.Gestellsystem IsNot Nothing Then
            ' Ballast and cable accessory options are stored only for Obrotor with a Obrotor
            ' panel. Every other manufacturer closes right after the event.
            If Me.Gestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.Obrotor AndAlso
               TypeOf Me.userGestellsystemTyp Is UserGestellsystemObrotor AndAlso
               CType(Me.userGestellsystemTyp, UserGestellsystemObrotor) IsNot Nothing Then
                Try
                    ' Both values are read from the Obrotor panel's controls before anything is
                    ' stored. An exception from either read leaves the database and the project
                    ' unchanged.
                    Dim artikelOption As Obrotor.Ballastberechnung.ArtikelOption = CType(Me.userGestellsystemTyp, UserGestellsystemObrotor).getArtikelVersionFromUI
                    Dim kabelzubehoer As Obrotor.Ballastberechnung.Kabelzubehoer = CType(Me.userGestellsystemTyp, UserGestellsystemObrotor).getKabelZubehoerFromUI

                    ' The database and the project's ObrotorArtikelOptionen each get the result
                    ' of a separate Copy call, not the panel's object.
                    modDatenbankObrotor.setDatabaseArtikelOptionObrotor(artikelOption.Copy)
                    ' g_projekt is used here, not the form's Projekt field.
                    g_projekt.ObrotorArtikelOptionen = artikelOption.Copy
                    modDatenbankObrotor.setDatabaseKabelzubehoerObrotor(kabelzubehoer.Copy)
                Catch ex As Exception
                    ' By this point GestellsystemChanged has already been raised. Returning keeps
                    ' the dialog open with the error shown, but handlers have already seen the
                    ' panel.
                    Console.WriteLine(ex.Message & "" & ex.StackTrace)
                    MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End Try
            End If
        End If

        ' Reached after a successful store, or directly for every manufacturer other than Obrotor.
        Me.Close()

    End Sub


    ''' <summary>
    ''' Schreibt das Gestellsystem auf die GUI
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GestellsystemWegschreiben(ByVal p_Gui As Galnelio.IUserGestellsystemTyp)

        ' Only raises the event with the given panel. Reading values from the panel is left to the
        ' handlers, and nothing is written to the GUI here.
        RaiseEvent GestellsystemChanged(p_Gui)

    End Sub

    ''' <summary>
    ''' Überprüft, ob es sich bei dem gewünschten Gestellsystem um Welvotia Garleren handelt,
    ''' und prüft in diesem Fall die Modulmaße ohne Rahmen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkForWelvotia() As Boolean
        ' Here result means that an error was found, the inverse of the return value.
        Dim result As Boolean
        If Me.Gestellsystem.Hersteller <> PVscout.Gestellsystem.Hersteller.Welvotia Then
            Return True
        End If

        ' Assumes the active panel is a UserGestellsystemWelvotiaGarleren. For any other panel
        ' class, CType throws InvalidCastException.
        Dim Info As UserGestellsystemWelvotiaGarleren = CType(Me.userGestellsystemTyp, UserGestellsystemWelvotiaGarleren)
        result = False
        ' With the frameless width field hidden, the frameless dimensions are not checked at all.
        If Not CType(Info.tbModulBreiteOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).Visible Then
            Return True
        End If

        CType(Info.tbModulBreiteOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
        CType(Info.tbModulBreiteOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)

        ' Each of the four tests marks its field and sets result, and none of them returns early.
        ' All failing fields are therefore marked in a single pass.
        If String.IsNullOrEmpty(CType(Info.tbModulBreiteOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextKeyValue) Then
            CType(Info.tbModulBreiteOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
            result = True
        End If

        ' 0D is passed to getValueAsDecimal. A width of 0 or a negative width, for example -5,
        ' counts as an error just like an empty field.
        If CType(Info.tbModulBreiteOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0D) <= 0 Then
            CType(Info.tbModulBreiteOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
            result = True
        End If

        If String.IsNullOrEmpty(CType(Info.tbModulLaengeOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextKeyValue) Then
            CType(Info.tbModulLaengeOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
            result = True
        End If

        If CType(Info.tbModulLaengeOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDecimal(0D) <= 0 Then
            CType(Info.tbModulLaengeOhneRahmen_mm, Galnelio.Controls.TextBoxDescValueUnitLanguage).txtValue.setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
            result = True
        End If

        ' Any single failed test blocks closing. For example, a valid width with an empty length
        ' still returns False.
        If result Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Überprüft, ob es sich bei dem gewünschten Gestellsystem um Velterex handelt.
    ''' </summary>
    ''' <returns>Ist kein Velterexgestellsystem gewünscht oder handelt es sich um ein Flachdach, wird True zurückgegeben,
    ''' andernfalls False, wenn die Velterex TopologieCheckFunktion anschlägt.</returns>
    ''' <remarks></remarks>
    Private Function checkForVelterex() As Boolean
        Dim result As Boolean
        ' Non-Velterex systems and flat roofs fall through to the final True without calling
        ' checkTopologie.
        If Me.Gestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.Velterex Then
            If Me.Dachart <> Galnelio.Typ.Dachart.FLACHDACH Then
                result = False
                ' Assumes the active panel is a UserGestellsystemVelterex whenever Hersteller is
                ' Velterex.
                Dim velterexGui As UserGestellsystemVelterex = CType(Me.userGestellsystemTyp, UserGestellsystemVelterex)
                ' A True from checkTopologie blocks closing. The panel switches to its
                ' Dachflaechen tab and False is returned; a False from checkTopologie lets OK
                ' proceed.
                If ModPVscout.checkTopologie(velterexGui) Then
                    result = True
                End If
                If result Then
                    CType(Me.userGestellsystemTyp, UserGestellsystemVelterex).userRegisterkarten.setSelectedID("Dachflaechen")
                    Return False
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Setzt das UserGestellsystemTyp Objekt auf Nothing
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub destroyUserGestellsystemTyp()

        If Not Me.userGestellsystemTyp Is Nothing Then
            ' Disposing the MainControl detaches it from its parent, so panels do not pile up in
            ' the form's Controls across swaps.
            Me.userGestellsystemTyp.MainControl.Dispose()
        End If

        Me.userGestellsystemTyp = Nothing

    End Sub


    ''' <summary>
    ''' Setzt die GUI für den Gestellsystem Typ und schreibt das Gestellsystem darauf
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setUserGestellsystemTyp(ByVal p_UserGestellsystemTyp As Galnelio.IUserGestellsystemTyp)

        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung

        ' The roof is read before the old panel is destroyed. It is used both to reuse its stored
        ' system and to pass its roof covering to the Welvotia Garleren panel.
        datenDachzeichnung = getAktuellesDach()

        Me.destroyUserGestellsystemTyp()

        Me.userGestellsystemTyp = p_UserGestellsystemTyp
        ' The panel is sized and placed before it is added to Controls on a later line.
        Me.userGestellsystemTyp.Parent = Me
        Me.userGestellsystemTyp.MainControl.Name = ""
        ' Fixed placement below the combo and the sun-angle box, at Y 117 with a size of 681 by
        ' 360.
        Me.userGestellsystemTyp.MainControl.Location = New System.Drawing.Point(0, 117)
        Me.userGestellsystemTyp.MainControl.Size = New System.Drawing.Size(681, 360)

        dachzeichnung = datenDachzeichnung

        ' With no current roof, the system is always built from the panel's own defaults.
        If datenDachzeichnung Is Nothing Then
            Me.Gestellsystem = CType(p_UserGestellsystemTyp.erstelleGestellsystemVonGUI(False), PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemCalnovia AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Calnovia Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemCalnoviaAuslastung AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Calnovia Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemVelterex AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Velterex Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemRALLATIX AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.RallaTix Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemDummy AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.MelvaTo_OneFitsAll Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemWelvotiaGarleren AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Welvotia Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemLANNELIA AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.LANNELIA Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemLanvotra AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Lanvotra Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemMiveTro AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.MiveTro Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemIXRATEC AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.IXRATEC Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemWelvinex AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.welvinex Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemSelraRio AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.SelraRio Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemObrotor AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Obrotor Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is Renvotro.GUI.UserGestellsystem AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Renvotro Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is LANDANEX.GUI.UserGestellsystem AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.LANDANEX Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is Zenlalio.GUI.UserGestellsystem AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.Zenlalio Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        ElseIf TypeOf (p_UserGestellsystemTyp) Is elmenia.GUI.UserGestellsystemAuslastung AndAlso TypeOf (datenDachzeichnung.BaseGestellsystem) Is PVscout.BaseGestellsystem.elmenia Then
            Me.Gestellsystem = CType(datenDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        Else
            ' Used when the roof holds another manufacturer's system, or when the panel class is
            ' not listed above. The system is then built from the panel with the argument False.
            Me.Gestellsystem = CType(p_UserGestellsystemTyp.erstelleGestellsystemVonGUI(False), PVscout.Dachzeichnung.BaseGestellsystem)
        End If

        Dim aktuellesGestellsystem As PVscout.Dachzeichnung.BaseGestellsystem = Me.Gestellsystem
        ' Without a system the panel receives 0 as its sun angle.
        Dim sonneneinfallswinkel As Integer = 0
        If aktuellesGestellsystem IsNot Nothing Then
            sonneneinfallswinkel = aktuellesGestellsystem.SonnenEinfallwinkel_grad
        End If
        Dim dacheindeckung As Galnelio.Typ.Dacheindeckung = Nothing
        ' Only the Welvotia Garleren panel receives the roof covering. Every other panel gets
        ' Nothing.
        If TypeOf (Me.userGestellsystemTyp) Is UserGestellsystemWelvotiaGarleren Then
            dacheindeckung = CType(dachzeichnung.Dacheindeckung, Galnelio.Typ.Dacheindeckung)
        End If

        ' Resets the sun-angle box from the global value for every new panel.
        ' setzeGestellsystemHersteller may overwrite it afterwards with the desired system's
        ' angle.
        Me.initSonneneinfallwinkel()
        Me.Controls.Add(CType(Me.userGestellsystemTyp, System.Windows.Forms.Control))

        ' Fills the panel only after it is in Controls, with the chosen system, the sun angle and
        ' the roof covering (or Nothing).
        Me.userGestellsystemTyp.GestellsystemAufGUISchreiben(aktuellesGestellsystem, sonneneinfallswinkel, dacheindeckung)

        If TypeOf (p_UserGestellsystemTyp) Is UserGestellsystemWelvotiaGarleren Then
            ' An information message is shown for Welvotia Garleren when BenutzerHNN_m exceeds
            ' 1200.
            If ModPVscout.g_projekt.BenutzerHNN_m > 1200D Then
                MessageBox.Show(Me, Galnelio.Sprache.Sprache.getText(""), Galnelio.Sprache.Sprache.getText(1), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub


    ''' <summary>
    ''' generiert eine Liste von allen Gestellsystem Herstellern
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initGestellsysteme()

        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung

        ' Clearing the items leaves SelectedIndex at -1, so the next assignment of an index in
        ' setzeGestellsystemHersteller raises SelectedIndexChanged and builds a new panel.
        Me.comboGestellsystemHersteller.Items.Clear()
        ' The result is dereferenced right away, so a current roof must exist whenever the list is
        ' built.
        datenDachzeichnung = getAktuellesDach()

        ' NICHTBERUECKSICHTIGT is replaced in the roof data itself before the lookup. FLACHDACH
        ' and FASSADE become KEINE, and every other Dachart becomes ZIEGEL_DACHPFANNE.
        If datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.NICHTBERUECKSICHTIGT Then
            If datenDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KEINE
            ElseIf datenDachzeichnung.Dachart = Galnelio.Typ.Dachart.FASSADE Then
                datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KEINE
            Else
                datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            End If
        End If

        ' Only the systems returned for this Dachart and Dacheindeckung pair are offered.
        For Each currentGestellsystem As PVscout.Dachzeichnung.BaseGestellsystem In PVscout.Gestellsystem.GestellsystemManager.getAlleGestellsystemHersteller(CType(datenDachzeichnung.Dachart, Galnelio.Typ.Dachart), CType(datenDachzeichnung.Dacheindeckung, Galnelio.Typ.Dacheindeckung))
            ' Every entry is stamped with the global sun angle and Dachart before it is added,
            ' whatever values it held before.
            currentGestellsystem.SonnenEinfallwinkel_grad = ModPVscout.getGestellSonnenEinfallsWinkel_grad()
            currentGestellsystem.Dachart = CType(ModPVscout.getGestellDachart(), Galnelio.Typ.Dachart)
            ' The combo shows each entry's ToString text, and setzeGestellsystemHersteller matches
            ' on that same text.
            Me.comboGestellsystemHersteller.Items.Add(currentGestellsystem)

        Next

    End Sub

    ''' <summary>
    ''' Setzt das Ausgewählte GestellsystemHersteller in der ComboBox
    ''' so wohl als auch auf dem Formular
    ''' </summary>
    ''' <param name="p_WunschGestellsystem">das gewünschte Gestellsystem</param>
    ''' <remarks></remarks>
    Private Function setzeGestellsystemHersteller(ByVal p_WunschGestellsystem As PVscout.Dachzeichnung.BaseGestellsystem) As Boolean

        Dim result As Boolean

        '---------------------------------------------------------------------
        '1. ComboGestellsystemHersteller prüfen
        If Me.comboGestellsystemHersteller.Items.Count <= 0 Then
            Return False
        End If

        '---------------------------------------------------------------------
        '2. Nun den Hersteller setzen
        If p_WunschGestellsystem IsNot Nothing Then
            Dim m_maxAnzahlLoop As Integer = Me.comboGestellsystemHersteller.Items.Count - 1
            For i As Integer = 0 To m_maxAnzahlLoop
                ' Matching compares ToString text, not references, because the combo holds fresh
                ' objects from GestellsystemManager rather than the desired system itself.
                If String.Equals(Me.comboGestellsystemHersteller.Items(i).ToString, p_WunschGestellsystem.ToString) Then
                    ' Setting the index raises SelectedIndexChanged synchronously. That replaces
                    ' userGestellsystemTyp and Me.Gestellsystem before the next lines run, while
                    ' p_WunschGestellsystem still refers to the object passed in.
                    Me.comboGestellsystemHersteller.SelectedIndex = i

                    '---------------------------------------------------------------------
                    '3. Sonneneinfallwinkel setzen
                    If p_WunschGestellsystem.SonnenEinfallwinkel_grad >= 1 AndAlso p_WunschGestellsystem.SonnenEinfallwinkel_grad <= 90 Then
                        Me.numSonnenEinfallwinkel_grad.Value = New Decimal(p_WunschGestellsystem.SonnenEinfallwinkel_grad)
                    End If

                    '---------------------------------------------------------------------
                    '4. GUI schreiben
                    Me.userGestellsystemTyp.initAnstellwinkel(p_WunschGestellsystem.Anstellwinkel_grad)
                    Return True
                End If
            Next
        End If

        '---------------------------------------------------------------------
        '5. Kein passender Hersteller, den ersten per Default setzen
        If Me.comboGestellsystemHersteller.Items.Count > 0 Then
            ' Used when p_WunschGestellsystem is Nothing or no entry text matches. The first
            ' manufacturer is shown, but the method still returns False.
            Me.comboGestellsystemHersteller.SelectedIndex = 0
            Return False
        End If

        Return result

    End Function


    ''' <summary>
    ''' Das aktuelle GestellsystemHersteller hat sich geändert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub comboGestellsystemHersteller_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboGestellsystemHersteller.SelectedIndexChanged

        Me.Cursor = Cursors.WaitCursor

        ' Guards against the -1 index that occurs while the items are cleared.
        If Me.comboGestellsystemHersteller.SelectedIndex <> -1 AndAlso
           TypeOf Me.comboGestellsystemHersteller.SelectedItem Is PVscout.Dachzeichnung.BaseGestellsystem Then

            Dim typInstanz As System.Type
            Dim objInstanz As Galnelio.IUserGestellsystemTyp

            typInstanz = CType(Me.comboGestellsystemHersteller.SelectedItem, PVscout.Dachzeichnung.BaseGestellsystem).TypeGestellsystemGUI
            ' The panel is built with its parameterless constructor from the type the entry names.
            ' The cast throws if that type does not implement IUserGestellsystemTyp.
            objInstanz = CType(Activator.CreateInstance(typInstanz), Galnelio.IUserGestellsystemTyp)

            ' Every selection, including one made in code, creates a new panel and discards the
            ' previous one along with its unsaved input.
            Me.setUserGestellsystemTyp(objInstanz)
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Der Sonneneinfallswinkel hat sich geändert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub numSonnenEinfallwinkel_grad_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSonnenEinfallwinkel_grad.ValueChanged
        ' Only the Dummy panel reacts. Its Anstellwinkel is rewritten together with the new sun
        ' angle, and every other panel ignores the change.
        If TypeOf Me.userGestellsystemTyp Is UserGestellsystemDummy Then
            Dim uc As UserGestellsystemDummy = CType(Me.userGestellsystemTyp, UserGestellsystemDummy)

            ' Convert.ToInt32 on a Decimal rounds half to even, so 30.5 becomes 30 and 31.5
            ' becomes 32.
            uc.AnstellwinkelSchreiben(Convert.ToInt32(uc.numAnstellwinkel_grad.Value),
                                      Convert.ToInt32(Me.numSonnenEinfallwinkel_grad.Value))

        End If
    End Sub


    ''' <summary>
    ''' Runs on each visibility change of the sun-angle box, which initSonneneinfallwinkel drives
    ''' from Dachart.
    ''' </summary>
    Private Sub numSonnenEinfallwinkel_grad_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numSonnenEinfallwinkel_grad.VisibleChanged
        Me.labSonnenEinfallwinkel.Visible = Me.numSonnenEinfallwinkel_grad.Visible
        Me.labSonnenEinfallwinkel.BringToFront()
        Me.labSonnenEinfallwinkel.Show()
        Me.Label1.Visible = Me.numSonnenEinfallwinkel_grad.Visible
        Me.Label1.BringToFront()
        Me.Label1.Show()

    End Sub
    ' Aus den Aufrufern: Eingabe einer Zusatzlast (gesetzt, wenn freigegeben und ungleich 0).
    Friend Class ZusatzlastEingabe
        Inherits Galnelio.Controls.NumericUpDown
        Public ReadOnly Property IstGesetzt As Boolean
            Get
                ' Negative values count as set as well. An enabled box holding -2 returns True,
                ' while a disabled box holding 5 returns False.
                Return Me.Enabled AndAlso Me.Value <> 0
            End Get
        End Property
        ''' <summary>
        ''' Returns Value regardless of Enabled. A disabled box holding 5 still yields 5, so callers
        ''' check IstGesetzt first.
        ''' </summary>
        Public ReadOnly Property Wert As Decimal
            Get
                Return Me.Value
            End Get
        End Property
    End Class

End Class
