Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Public Property Parent() As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the control itself, so the host form places this control directly as the editor for
    ''' this rack type.
    ''' </summary>
    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As WelroNo.Dachzeichnung.BaseGestellsystem _
        Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        ' The shared drawing instance is used only for the roof covering, and only for Metasole
        ' systems.
        Dim dachzeichnung As WelroNo.Dachzeichnung.DatenDachzeichnung = WelroNo.Dachzeichnung.DatenDachzeichnung.Instanz
        Dim returnValue As New WelroNo.BaseGestellsystem.Velterex

        ' On a flat roof no control is read and the login is not saved; only the kind and, further
        ' down, Land are set.
        If Me.Parent.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            returnValue.GestellsystemArtAufDach = Ixdalio.Typ.GestellsystemArt.CONSOLE
        Else
            ' The login is stored on every build for a pitched roof, before any selection is read.
            saveVelterexLogin()

            ' The kind follows the Metasole radio button alone: if it is checked the kind is
            ' METASOLE, and in every other case, including when neither button is checked, it is
            ' VARIOSOLE.
            returnValue.GestellsystemArtAufDach = CType(IIf(Me.rbMetasole.Checked, Ixdalio.Typ.GestellsystemArt.METASOLE, Ixdalio.Typ.GestellsystemArt.VARIOSOLE), Ixdalio.Typ.GestellsystemArt)

            returnValue.Belegung = konvertiereBelegung(CType(Me.cbBelegung.SelectedValue, Galnelio.Typ.Belegung))

            ' IIf evaluates both arguments, so both colour combos are cast whichever radio button
            ' is checked; a value in the unused combo that cannot be cast to Farbe still throws
            ' here.
            returnValue.Schienenfarbe = CType(IIf(Me.rbMetasole.Checked, CType(Me.cbFarbeMetasole.SelectedValue, Galnelio.Typ.Farbe), CType(Me.cbFarbeVariosole.SelectedValue, Galnelio.Typ.Farbe)), Galnelio.Typ.Farbe)

            If Me.cbTyp.SelectedValue = Me.c_KEY_GESTELLSYSTEMTYP_KREUZVERBUND Then
                returnValue.Kreuzverbund = True
            Else
                returnValue.Kreuzverbund = False
            End If

            ' The 3200 rail length applies only to Variosole; Metasole systems always get False,
            ' whatever the combo shows.
            If returnValue.GestellsystemArtAufDach = Ixdalio.Typ.GestellsystemArt.VARIOSOLE Then
                returnValue.Schienenlaenge3200 = (Me.cbSchienenlaenge.SelectedValue = Me.c_KEY_SCHIENENLAENGE_3200)
            Else
                returnValue.Schienenlaenge3200 = False
            End If

            ' The rail division is stored 1-based: list index 0 becomes 1 and index 2 becomes 3,
            ' while no selection or a Variosole system gives 0.
            If Me.rbMetasole.Checked AndAlso Me.cbSchienenteilung.SelectedIndex <> -1 Then
                returnValue.Schienenteilung = Me.cbSchienenteilung.SelectedIndex + 1
            Else
                returnValue.Schienenteilung = 0
            End If

            returnValue.Einfuehrungsschiene = Me.chkEinfuehrungsschiene.Checked

            ' Any state other than the horizontal radio button being checked marks the system as
            ' inclined.
            returnValue.Geneigt = Not Me.rbHorizontal.Checked

            ' An empty value in the design combo marks a special design; any other value marks a
            ' standard one.
            If Me.cbAusfuehrung.SelectedValue = "" Then
                returnValue.Sonderausfuehrung = True
            Else
                returnValue.Sonderausfuehrung = False
            End If

            ' The roof fastening is taken from its combo only while the checkbox is ticked;
            ' otherwise it is cleared.
            If Me.chkDachbefestigung.Checked Then
                returnValue.Dachbefestigung = CType(Me.cbDachbefestigung.SelectedValue, Galnelio.Interface.Statik.IDachbefestigung)
            Else
                returnValue.Dachbefestigung = Nothing
            End If

            returnValue.SchienenKlemmenTyp = CType(Me.comboTypSchieneKlemme.SelectedValue, Velterex.Typ.SchienenKlemmenTyp)

            returnValue.Produkt = CType(Me.cbProdukt.SelectedValue, Galnelio.Artikel.Artikel)

            returnValue.Laenge_Klemmung1 = Me.m_Klemmung1.getValueAsInteger(0)

            returnValue.Laenge_Klemmung2 = Me.m_Klemmung2.getValueAsInteger(0)

            returnValue.Eigengewicht = Me.m_Eigentransportgewicht.getValueAsInteger(0)

            ' The site values are filled in on the same object before the orientation and
            ' reinforcement steps that follow.
            erstelleStandortVonGUI(returnValue)

            returnValue.Kantenschutz = Me.chkKantenschutz.Checked

            ' Ausrichtung is copied from whatever Modulausrichtung holds at this point, because
            ' this method never sets Modulausrichtung.
            returnValue.Ausrichtung = returnValue.Modulausrichtung

            ' The roof covering comes from the drawing only for Metasole, and reinforcement is
            ' read from the checkbox that belongs to the chosen kind.
            If returnValue.GestellsystemArtAufDach = Ixdalio.Typ.GestellsystemArt.METASOLE Then
                returnValue.Dacheindeckung = dachzeichnung.Dacheindeckung
                returnValue.Verstaerkung = Me.chkVerstaerkungMetasole.Checked
            Else
                returnValue.Verstaerkung = Me.chkVerstaerkungVariosole.Checked
            End If

            ' The substructure material and the angle type below are read only for Variosole; for
            ' Metasole both are set to Nothing.
            If returnValue.GestellsystemArtAufDach = Ixdalio.Typ.GestellsystemArt.VARIOSOLE Then
                returnValue.MaterialDachkonstruktion = CType(Me.comboMaterialUK.SelectedValue, Velterex.Typ.MaterialDachkonstruktion)
            Else
                returnValue.MaterialDachkonstruktion = Nothing
            End If

            If returnValue.GestellsystemArtAufDach = Ixdalio.Typ.GestellsystemArt.VARIOSOLE Then
                returnValue.WinkelTyp = CType(Me.comboWinkeltyp.SelectedValue, Velterex.Typ.WinkelTyp)
            Else
                returnValue.WinkelTyp = Nothing
            End If
        End If

        ' The country is set on both the flat-roof and the pitched-roof path and is read from the
        ' parent form's project site.
        returnValue.Land = Me.Parent.Projekt.Standort.Land

        Return returnValue

    End Function

    ''' <summary>
    ''' Builds a login record from the two text boxes and hands it to speichereLogindaten.
    ''' </summary>
    Private Sub saveVelterexLogin()
        Dim daten As New Galnelio.Kontakt.VelterexLogindaten() With {.Username = CStr(Me.tbVelterexLoginName.Text), .Passwort = CStr(Me.tbVelterexKennwort.Text)}
        Me.speichereLogindaten(daten)
    End Sub

    ''' <summary>
    ''' The refinement to select depends on the type of the first list item. For example, if the
    ''' list holds terrain-category items and the system carries one, that item is selected; if the
    ''' system's matching value is Nothing, the first entry is selected; if the list is empty, the
    ''' combo is left unchanged.
    ''' </summary>
    Private Sub StandortAufGUISchreiben(ByVal gestell As WelroNo.BaseGestellsystem.Velterex)

        If Me.cbStandort_Verfeinerung.Items.Count > 0 AndAlso TypeOf Me.cbStandort_Verfeinerung.Items(0) Is Galnelio.Standort.Typ.GelaendekategorieVerfeinerung AndAlso gestell.GelaendekategorieVerfeinerung IsNot Nothing Then
            Me.cbStandort_Verfeinerung.SelectedValue = gestell.GelaendekategorieVerfeinerung
        ElseIf Me.cbStandort_Verfeinerung.Items.Count > 0 AndAlso TypeOf Me.cbStandort_Verfeinerung.Items(0) Is Galnelio.Standort.Typ.SchneelastzoneVerfeinerung AndAlso gestell.SchneelastzoneVerfeinerung IsNot Nothing Then
            Me.cbStandort_Verfeinerung.SelectedValue = gestell.SchneelastzoneVerfeinerung
        ElseIf Me.cbStandort_Verfeinerung.Items.Count > 0 Then
            Me.cbStandort_Verfeinerung.SelectedIndex = 0
        End If

        ' The topology is set first because it decides which of the two text-box sets receives the
        ' values below.
        Me.cbStandort_Topologie.SelectedValue = gestell.StandortTopologie

        If gestell.StandortTopologie = Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_3 Then
            ' The numeric values are turned into text by implicit conversion, so the number format
            ' follows the current culture.
            Me.tbStandort_Hoehe_T3.Text = gestell.Standort_Hoehe

            Me.tbStandort_Traufhoehe_T3.Text = gestell.Standort_Traufhoehe

            Me.tbStandort_Dachneigung_T3.Text = gestell.Standort_Dachneigung

            Me.tbStandort_Staffelhoehe_hN_T3.Text = gestell.Standort_Staffelhoehe_hN

            Me.tbStandort_GeschlosseneSchneedecke_Welle_T3.Text = gestell.Standort_GeschlosseneSchneedecke_Welle
        Else
            Me.tbStandort_Hoehe.Text = gestell.Standort_Hoehe

            Me.tbStandort_Traufhoehe.Text = gestell.Standort_Traufhoehe

            Me.tbStandort_Dachneigung.Text = gestell.Standort_Dachneigung

            Me.tbStandort_Staffelhoehe_hN.Text = gestell.Standort_Staffelhoehe_hN

            Me.tbStandort_GeschlosseneSchneedecke_Welle.Text = gestell.Standort_GeschlosseneSchneedecke_Welle
        End If

        ' These fields share one set of boxes for every topology.
        Me.tbStandort_Bemessungsschneelast_sAd.Text = gestell.Standort_Bemessungsschneelast_sAd

        Me.tbStandort_Staudruck_q.Text = gestell.Standort_Staudruck_q

        Me.tbStandort_Gebaeudebreite.Text = gestell.Standort_Gebaeudebreite

        Me.chkStandort_Insellage.Checked = gestell.Standort_Insellage

    End Sub

    ''' <summary>
    ''' The type of the selected refinement decides which of the two refinements is stored. The
    ''' other one is cleared, so at most one is ever set, and having no selection clears both.
    ''' </summary>
    Private Sub erstelleStandortVonGUI(ByRef gestell As WelroNo.BaseGestellsystem.Velterex)

        If TypeOf Me.cbStandort_Verfeinerung.SelectedValue Is Galnelio.Standort.Typ.GelaendekategorieVerfeinerung Then
            gestell.SchneelastzoneVerfeinerung = Nothing
            gestell.GelaendekategorieVerfeinerung = CType(Me.cbStandort_Verfeinerung.SelectedValue, Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
        ElseIf TypeOf Me.cbStandort_Verfeinerung.SelectedValue Is Galnelio.Standort.Typ.SchneelastzoneVerfeinerung Then
            gestell.SchneelastzoneVerfeinerung = CType(Me.cbStandort_Verfeinerung.SelectedValue, Galnelio.Standort.Typ.SchneelastzoneVerfeinerung)
            gestell.GelaendekategorieVerfeinerung = Nothing
        Else
            gestell.GelaendekategorieVerfeinerung = Nothing
            gestell.SchneelastzoneVerfeinerung = Nothing
        End If

        ' The topology is read before the values because it chooses the box set, which mirrors
        ' StandortAufGUISchreiben.
        gestell.StandortTopologie = CType(Me.cbStandort_Topologie.SelectedValue, Galnelio.Standort.Typ.Topologie)

        If gestell.StandortTopologie = Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_3 Then
            gestell.Standort_Hoehe = Me.tbStandort_Hoehe_T3.getValueAsDouble(0)

            gestell.Standort_Traufhoehe = Me.tbStandort_Traufhoehe_T3.getValueAsDouble(0)

            gestell.Standort_Dachneigung = Me.tbStandort_Dachneigung_T3.getValueAsDouble(0)

            gestell.Standort_Staffelhoehe_hN = Me.tbStandort_Staffelhoehe_hN_T3.getValueAsDouble(0)

            gestell.Standort_GeschlosseneSchneedecke_Welle = Me.tbStandort_GeschlosseneSchneedecke_Welle_T3.getValueAsDouble(0)
        Else
            gestell.Standort_Hoehe = Me.tbStandort_Hoehe.getValueAsDouble(0)

            gestell.Standort_Traufhoehe = Me.tbStandort_Traufhoehe.getValueAsDouble(0)

            gestell.Standort_Dachneigung = Me.tbStandort_Dachneigung.getValueAsDouble(0)

            gestell.Standort_Staffelhoehe_hN = Me.tbStandort_Staffelhoehe_hN.getValueAsDouble(0)

            gestell.Standort_GeschlosseneSchneedecke_Welle = Me.tbStandort_GeschlosseneSchneedecke_Welle.getValueAsDouble(0)
        End If

        ' These values come from the same boxes whatever the topology.
        gestell.Standort_Bemessungsschneelast_sAd = Me.tbStandort_Bemessungsschneelast_sAd.getValueAsDouble(0)

        gestell.Standort_Staudruck_q = Me.tbStandort_Staudruck_q.getValueAsDouble(0)

        gestell.Standort_Gebaeudebreite = Me.tbStandort_Gebaeudebreite.getValueAsDouble(0)

        gestell.Standort_Insellage = Me.chkStandort_Insellage.Checked

    End Sub

    ''' <summary>
    ''' Meets the interface only; the angle is ignored and nothing changes.
    ''' </summary>
    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
    End Sub

    ''' <summary>
    ''' Aus den Aufrufern (IUserGestellsystemTyp) geschrieben: schreibt den Standort des übergebenen
    ''' Velterex-Systems in den Bildschirm; andere Systeme lassen ihn unverändert.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        ' Wie die anderen Hersteller füllt die Oberfläche hier ihre Listen (.7s Helfer: Aussehen, dann Gestellsystem mit Standort, Topologien, Login).
        UserGestellsystemVelterex.CallInitPVscout(Me)
        ' Die Listen der Karte Gestellart (.7s übrige init-Helfer), das Material der Unterkonstruktion vor den Haken,
        ' die initGestellsystem nach ihm wählt; die Schienenlängen nach dem (Plus-)Typ, den es vorwählt.
        Dim l_Metasole As Boolean = Me.rbMetasole.Checked
        ' The radio state is read once, after CallInitPVscout, and passed to the three helpers
        ' that take it.
        UserGestellsystemVelterex.CallInitFarbenVario(Me)
        UserGestellsystemVelterex.CallInitFarbenMeta(Me)
        UserGestellsystemVelterex.CallInitWerkzeuge(Me)
        UserGestellsystemVelterex.CallInitKreuzschienensystem(Me, l_Metasole)
        UserGestellsystemVelterex.CallInitMontageRichtung(Me, l_Metasole)
        UserGestellsystemVelterex.CallInitBelegung(Me, l_Metasole)
        UserGestellsystemVelterex.CallInitSchnellauslegung(Me)
        UserGestellsystemVelterex.CallInitWinkeltyp(Me)
        UserGestellsystemVelterex.CallInitMaterialUK(Me)
        UserGestellsystemVelterex.CallInitDichtung(Me)
        UserGestellsystemVelterex.CallInitGestellsystem(Me)
        ' The flag is True only when an item is selected and that item equals VS_PLUS; when
        ' nothing is selected it is False.
        UserGestellsystemVelterex.CallInitSchienenLaenge(Me, Me.comboTypSchieneKlemme.SelectedItem IsNot Nothing AndAlso Velterex.Typ.SchienenKlemmenTyp.VS_PLUS.Equals(Me.comboTypSchieneKlemme.SelectedItem))
        Dim gestell As WelroNo.BaseGestellsystem.Velterex = TryCast(p_Gestellsystem, WelroNo.BaseGestellsystem.Velterex)
        If gestell IsNot Nothing Then Me.StandortAufGUISchreiben(gestell)
    End Sub

    ' Aus den Aufrufern: das System hält die gewählte Belegung so, wie der Bildschirm sie liefert.
    Private Function konvertiereBelegung(ByVal p_Belegung As Galnelio.Typ.Belegung) As Object
        ' The value comes back as Object, so the assignment to Belegung is converted at run time.
        Return p_Belegung
    End Function

End Class
