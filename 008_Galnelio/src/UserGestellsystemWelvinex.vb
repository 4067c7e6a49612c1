' Connects a form's mounting-system page to welvinex rack data in both directions.
' GestellsystemAufGUISchreiben rebuilds the hook and fastening lists. It then selects the entries
' matching a given system, or the first entries, and writes the sun angle into the parent form's
' numeric field. erstelleGestellsystemVonGUI reads those controls back, adds wind and snow loads
' for the current roof, and has a new welvinex object compute itself from them. Parent must be set
' first, because both directions read the roof type, project, module and angle field from it.
Imports PVscout.Gestellsystem
Imports PVscout.Dachzeichnung
Imports Galnelio.Typ

Partial Public Class UserGestellsystemWelvinex
    Implements Galnelio.IUserGestellsystemTyp

#Region "props"
    ''' <summary>
    ''' Host form that supplies the roof type, project, PV module and sun angle field, so it must be
    ''' set before either transfer method runs.
    ''' </summary>
    Public Property Parent As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
    Public ReadOnly Property MainControl As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "functions"

    ''' <summary>
    ''' Gestellsystemdaten in Maske übertragen.
    ''' </summary>
    ''' <param name="p_Gestellsystem"></param>
    ''' <param name="p_SonnenEinfallwinkelGrad"></param>
    ''' <remarks></remarks>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Dim dachzeichnung As DatenDachzeichnung = CType(getAktuellesDach(), DatenDachzeichnung)
        ' The roof drawing may be Nothing when no roof is chosen yet. In that case the hook list
        ' and selection from an earlier call stay in the combo unchanged.
        If dachzeichnung IsNot Nothing Then
            Me.initDachhaken(dachzeichnung.Dacheindeckung)
        End If
        ' die Befestigungsarten, deren Liste unten gewählt wird (initSchrauben rief nichts)
        Me.initSchrauben()

        ' A system that is not a welvinex one is replaced by a fresh default. It takes only the
        ' given sun angle, so the selections below fall back to their first entries.
        Dim gs_welvinex As PVscout.BaseGestellsystem.welvinex = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.welvinex)
        If gs_welvinex Is Nothing Then
            gs_welvinex = New PVscout.BaseGestellsystem.welvinex()
            gs_welvinex.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        ' On a flat roof the hook combo is only disabled, not emptied, so
        ' erstelleGestellsystemVonGUI still passes its selected hook on.
        Dim istFlachdach As Boolean = False
        If Dachart.Equals(Parent.Dachart, Dachart.FLACHDACH) Then
            istFlachdach = True
        End If
        labBefestigungsmittel.Enabled = Not istFlachdach
        comboDachhaken.Enabled = Not istFlachdach

        'ggf wasefix oder sewafix einstellen
        If gs_welvinex.istEinlege() Then
            comboGestellsystemTyp.SelectedItem = GestellsystemManager.WELVINEX_SEWAFIX
        ElseIf gs_welvinex.istZweilagig() Then
            comboGestellsystemTyp.SelectedItem = GestellsystemManager.WELVINEX_WASEFIX
        Else
            comboGestellsystemTyp.SelectedIndex = 0
        End If

        'Dachhaken wählen
        If gs_welvinex.Dachhaken IsNot Nothing AndAlso comboDachhaken.Items.Count > 0 Then
            For Counter As Integer = 0 To comboDachhaken.Items.Count - 1
                If gs_welvinex.Dachhaken.Equals(CType(comboDachhaken.Items(Counter), welvinex.Artikel.Haken)) Then
                    comboDachhaken.SelectedIndex = Counter
                    Exit For
                End If
            Next
        End If

        ' Ensures a hook is selected whenever the list is not empty.
        If comboDachhaken.SelectedIndex = -1 AndAlso comboDachhaken.Items.Count > 0 Then
            comboDachhaken.SelectedIndex = 0
        End If

        ' BEFESTIGUNGSART eintragen
        If gs_welvinex.Befestigungsart IsNot Nothing AndAlso comboBefestigungsart.Items.Count > 0 Then
            For Counter As Integer = 0 To comboBefestigungsart.Items.Count - 1
                If gs_welvinex.Befestigungsart.Equals(CType(comboBefestigungsart.Items(Counter), welvinex.Typ.Befestigungsart)) Then
                    comboBefestigungsart.SelectedIndex = Counter
                    Exit For
                End If
            Next
        End If

        'wurden für die auswahl schon schrauben vorgegeben?
        If comboBefestigungsart.SelectedIndex = -1 AndAlso comboBefestigungsart.Items.Count > 0 Then
            comboBefestigungsart.SelectedIndex = 0
        End If

        'Sonneneinfallwinkel eintragen
        If gs_welvinex.SonnenEinfallwinkel_grad < 1 Or gs_welvinex.SonnenEinfallwinkel_grad > 90 Then
            Try
                If getAktuellesDach() IsNot Nothing AndAlso getAktuellesDach().BaseGestellsystem IsNot Nothing Then
                    If getAktuellesDach().BaseGestellsystem.SonnenEinfallwinkel_grad >= 1 AndAlso getAktuellesDach().BaseGestellsystem.SonnenEinfallwinkel_grad <= 90 Then
                        Parent.numSonnenEinfallwinkel_grad.Value = getAktuellesDach().BaseGestellsystem.SonnenEinfallwinkel_grad
                        ' Return ends the whole method. It skips only the fallback below, because
                        ' the angle is the last step.
                        Return
                    End If
                End If
                Parent.numSonnenEinfallwinkel_grad.Value = getSonnenEinfallsWinkel_grad()
            Catch ex As Exception
                ' Any exception from the roof lookup or from getSonnenEinfallsWinkel_grad lands
                ' here. The string is converted implicitly to the numeric field's value type.
                Parent.numSonnenEinfallwinkel_grad.Value = "30" '30 Grad wenn noch kein Dach gewählt wurde    
            End Try
        Else
            Parent.numSonnenEinfallwinkel_grad.Value = gs_welvinex.SonnenEinfallwinkel_grad
        End If
    End Sub

    ''' <summary>
    ''' Das Gestellsystmeobjekt aus dem GUI erzeugen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        ' Always a new object, so nothing from the system last written to the GUI is reused; only
        ' what the controls hold goes in.
        Dim neuesGestellsystem As PVscout.BaseGestellsystem.welvinex = New PVscout.BaseGestellsystem.welvinex()
        Dim dachzeichnung As DatenDachzeichnung = CType(getAktuellesDach(), DatenDachzeichnung)
        Dim dachhaken As welvinex.Artikel.Haken = Nothing
        Dim befestigungsart As welvinex.Typ.Befestigungsart = Nothing
        ' Looked up with the same argument as in comboGestellsystemTyp_SelectedIndexChanged, so
        ' the built system uses the rail type that the label shows.
        Dim schienentyp As welvinex.Typ.Schienentyp = CType(getDatabase_WelvinexSchienentyp(""), welvinex.Typ.Schienentyp)
        Dim sonnenEinfallwinkel_grad As Integer = CInt(Parent.numSonnenEinfallwinkel_grad.Value)

        ' When False, hook and fastening stay Nothing and the layer count keeps the new object's
        ' default. The sun angle and the type combo are still read from the controls.
        If p_DatenVonOberflaecheUbernehmen Then
            If comboGestellsystemTyp.SelectedIndex <> -1 Then
                ' Relies on the combo order: the first entry gives 1 rail layer, the second gives
                ' 2.
                neuesGestellsystem.AnzahlSchienenLagen = comboGestellsystemTyp.SelectedIndex + 1
            End If
            dachhaken = CType(comboDachhaken.SelectedItem, welvinex.Artikel.Haken)
            befestigungsart = CType(comboBefestigungsart.SelectedItem, welvinex.Typ.Befestigungsart)
        End If

        Dim lasten_kN_pro_m2 As Tuple(Of Decimal, Decimal)
        ' Loads come back as a pair in kN/m², with snow on the ground in Item1 and wind in Item2.
        lasten_kN_pro_m2 = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(Parent.Projekt, dachzeichnung)

        Dim windlast_kN_pro_m2 As Decimal = lasten_kN_pro_m2.Item2
        Dim schneelast_kN_pro_m2 As Decimal = lasten_kN_pro_m2.Item1

        Dim modul As Galnelio.Artikel.PVModul = Parent.PVModul
        ' A current roof drawing is required from here on. Slope, construction and the
        ' HochsickenAnzeigen flag are read from it without a Nothing check.
        Dim neigung_grad As Decimal = dachzeichnung.DachNeigung_grad

        ' SEWAFIX builds an insert system and WASEFIX a two-layer clamp system. Any other selected
        ' type falls back to the insert system. The object fills itself in erzeugeIGestellsystem
        ' from these inputs.
        If CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.WELVINEX_SEWAFIX Then
            neuesGestellsystem.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.Einlegesystem, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, neigung_grad, dachzeichnung.DachKonstruktion, dachzeichnung.HochsickenAnzeigen, dachhaken, schienentyp, sonnenEinfallwinkel_grad, befestigungsart)
        ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.WELVINEX_WASEFIX Then
            neuesGestellsystem.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, neigung_grad, dachzeichnung.DachKonstruktion, dachzeichnung.HochsickenAnzeigen, dachhaken, schienentyp, sonnenEinfallwinkel_grad, befestigungsart)
        Else
            neuesGestellsystem.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.Einlegesystem, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, neigung_grad, dachzeichnung.DachKonstruktion, dachzeichnung.HochsickenAnzeigen, dachhaken, schienentyp, sonnenEinfallwinkel_grad, befestigungsart)
        End If

        Return neuesGestellsystem
    End Function

#End Region

#Region "dachhaken iGUI"
    ''' <summary>
    ''' Returns the welvinex hooks from the database, in database order, that suit the given
    ''' covering and are available.
    ''' </summary>
    Private Function getBFMsFuerDacheindeckung(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung) As List(Of welvinex.Artikel.Haken)
        Dim temp_Dacheindeckung As Galnelio.Typ.Dacheindeckung = p_Dacheindeckung

        ' Case TEGALIT matches and ends the Select without a change, so it is looked up under its
        ' own value. A BITUMEN roof gets every hook listed for WELLETERNIT.
        Select Case p_Dacheindeckung
            Case PVscout.Typ.Dacheindeckung.TEGALIT
            Case PVscout.Typ.Dacheindeckung.BITUMEN
                'Bitumen ist wie Welleternit zu behandeln, da Urvater des Bauteils
                temp_Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT
        End Select

        Dim hakenListe As New List(Of welvinex.Artikel.Haken)

        For Each Haken As welvinex.Artikel.Haken In ModDatenbankWelvinex.getDatabaseHakenWelvinex()
            Dim tmp_DacheindeckungAllowed As Boolean = False

            For Each Eindeckung As Galnelio.Typ.Dacheindeckung In Haken.GeeigneteDacheindeckungstypen
                If temp_Dacheindeckung.Equals(Eindeckung) Then
                    tmp_DacheindeckungAllowed = True
                    Exit For
                End If
            Next

            ' A hook is kept only if it has non-empty display text, is marked available and lists
            ' the covering. The text check keeps blank rows out of the combo.
            If Not (String.IsNullOrEmpty(Haken.ToString)) Then
                If Haken.ArtikelIstVerfuegbar Then
                    If tmp_DacheindeckungAllowed Then

                        'Haken passt und ist verfuegbar, also zur liste hinzufuegen.
                        hakenListe.Add(Haken)

                    End If
                End If
            End If
        Next

        Return hakenListe

    End Function

    ''' <summary>
    ''' Anzeigen alle verfügbaren Dachhaken
    ''' </summary>
    ''' <param name="p_Dacheindeckung"></param>
    ''' <remarks></remarks>
    Private Sub initDachhaken(ByVal p_Dacheindeckung As Dacheindeckung)
        ' Clearing first means each call replaces the list. The first hook is preselected, so a
        ' selection exists before GestellsystemAufGUISchreiben matches a saved hook.
        comboDachhaken.Items.Clear()
        For Each Haken As welvinex.Artikel.Haken In getBFMsFuerDacheindeckung(p_Dacheindeckung)
            comboDachhaken.Items.Add(Haken)
        Next

        If comboDachhaken.Items.Count > 0 Then
            comboDachhaken.SelectedIndex = 0
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Fills the fastening combo from getBefestigungsarten in array order and preselects the first
    ''' entry; GestellsystemAufGUISchreiben may then override the selection.
    ''' </summary>
    Private Sub initSchrauben()
        comboBefestigungsart.Items.Clear()
        Dim Varianten As welvinex.Typ.Befestigungsart() = welvinex.Typ.Befestigungsart.getBefestigungsarten
        For Counter As Integer = 0 To (Varianten.Length - 1)

            Dim Schraubart As welvinex.Typ.Befestigungsart = Varianten(Counter)
            comboBefestigungsart.Items.Add(Schraubart)
        Next


        If comboBefestigungsart.Items.Count > 0 Then
            comboBefestigungsart.SelectedIndex = 0
        End If
    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
        ' Nicht verfügbar
    End Sub



#Region "Schienen Grid"
    ''' <summary>
    ''' Display wrapper for a rail in a length list: it shows the rail's length and compares by
    ''' rail.
    ''' </summary>
    Private Class SchienenlaengenAuswahl
        Private m_Schiene As Object

        Public ReadOnly Property Schiene() As welvinex.Artikel.Schiene
            Get
                Return CType(m_Schiene, welvinex.Artikel.Schiene)
            End Get
        End Property

        Public Sub New(ByVal p_Schiene As welvinex.Artikel.Schiene)
            m_Schiene = p_Schiene
        End Sub

        Public Overrides Function ToString() As String
            ' The length is shown in centimetres, so 2150 mm becomes 215cm. A length not divisible
            ' by 10, such as 2155, shows a decimal part formatted by the current culture.
            Return CType((CType(m_Schiene, welvinex.Artikel.Schiene).SchienenLaenge_mm / 10), String) & "cm"
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If (obj Is Nothing) Then
                Return False
            End If

            If (TypeOf obj Is SchienenlaengenAuswahl) Then
                ' Two wrappers are equal when their rails compare equal, not only when they are
                ' the same wrapper.
                Return welvinex.Artikel.Schiene.Equals(CType(m_Schiene, welvinex.Artikel.Schiene), CType(CType(obj, SchienenlaengenAuswahl).m_Schiene, welvinex.Artikel.Schiene))
            End If

            Return False
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A constant hash keeps equal wrappers hashing alike, whichever rail fields the
            ' comparison uses.
            Return 42
        End Function
    End Class

    ''' <summary>
    ''' Rebuilds the type combo from the types GestellsystemManager allows welvinex for this roof
    ''' type and covering. No entry is preselected.
    ''' </summary>
    Private Sub initGestellsystemAnzahlSchienenLagen(p_Dachart As Dachart, p_Eindeckung As Dacheindeckung)
        'Combo füllen
        comboGestellsystemTyp.Items.Clear()

        For Each Typ As Gestellsystemtyp In GestellsystemManager.getMoeglicheTypen(Hersteller.welvinex, p_Dachart, p_Eindeckung)
            comboGestellsystemTyp.Items.Add(Typ)
        Next
    End Sub

#End Region

    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs) Handles comboGestellsystemTyp.SelectedIndexChanged
        ' Only SEWAFIX and WASEFIX change the picture and labels. Any other type leaves them as
        ' the previous selection set them.
        If CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.WELVINEX_SEWAFIX Then
            labMoeglicheBelegung.TextKey = ""
            labGestellsystemTraegerSchiene.Visible = True
            labTraegerschieneErg.Visible = True
            pbGestellsystembild.BackgroundImage = My.Resources.SewafixHochkant
        ElseIf CType(comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.WELVINEX_WASEFIX Then
            labMoeglicheBelegung.TextKey = ""
            labGestellsystemTraegerSchiene.Visible = True
            pbGestellsystembild.BackgroundImage = My.Resources.Wasefix
            labTraegerschieneErg.Visible = True
        End If

        ' The rail label is refreshed on every change, whatever type is selected.
        Dim schienentyp As welvinex.Typ.Schienentyp = CType(getDatabase_WelvinexSchienentyp(""), welvinex.Typ.Schienentyp)
        labTraegerschieneErg.Text = schienentyp.Name.Beschreibung_de_DE
    End Sub

End Class
