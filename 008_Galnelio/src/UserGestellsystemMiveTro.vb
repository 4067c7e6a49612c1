' Builds a mounting system object from the controls of this screen, and writes a stored system
' back into those controls. GestellsystemAufGUISchreiben shows the elevation panel only for flat
' roofs and fills the type list for the current roof. It then selects the stored type, refills the
' hook, screw, building-protection and occupancy lists, and selects the stored values.
' erstelleGestellsystemVonGUI later reads those controls, adds loads and scale from the current
' roof drawing, and calls init with a system kind chosen from roof type and selected type. Parent
' must be set before either public method runs.
#Region "Imports"

Imports PVscout.Dachzeichnung
Imports Galnelio
Imports Galnelio.Typ
Imports MiveTro.Typ
Imports MiveTro.Artikel

#End Region 'Imports

#Region "Partial Class UserGestellsystemMiveTro"
''' <summary>
''' <remarks>
'''   <para>Enserieren von PVScout-Hersteller MiveTro</para>
''' </remarks>
''' </summary>
Partial Public Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp
#Region "Fields"

    ''' <summary>
    ''' Wird zum Ansteuern von Eigenschaften der übergeordneten 
    ''' Form/des übergeordneten Usercontrols benötigt?
    ''' </summary>
    Private m_Parent As FrmGestellsystem

#End Region 'Fields

#Region "Properties"

    ''' <summary>
    ''' Must be set before erstelleGestellsystemVonGUI runs, which reads Projekt, PVModul and
    ''' numSonnenEinfallwinkel_grad through it.
    ''' </summary>
    Public Property Parent() As FrmGestellsystem Implements IUserGestellsystemTyp.Parent
        Get
            Return Me.m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            Me.m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' The control hands out itself as the control the interface exposes.
    ''' </summary>
    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Returns a new system. Its init call depends on the roof type from the roof drawing data and
    ''' on the entry selected in comboGestellsystemTyp. With p_DatenVonOberflaecheUbernehmen False,
    ''' every control-derived argument keeps its default below, but loads, module, scale and roof
    ''' data are still read.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        Dim l_MiveTroGestellsystem As New PVscout.BaseGestellsystem.MiveTro

        ' Roof type, covering, construction and scale all come from this shared roof drawing
        ' instance, not from the controls.
        Dim l_DatenDZ As DatenDachzeichnung = CType(DatenDachzeichnung.getInstanz(), DatenDachzeichnung)

        Dim l_Dachhaken As Haken = Nothing
        Dim l_Schraube As Schraube = Nothing
        Dim l_SonderbefestigungUndZiegelEntfernen As Boolean = True
        ' Both rail types come from the database lookup and are never changed by anything on this
        ' screen.
        Dim l_SchienenTyp As MiveTro.Typ.Schienentyp = CType(ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp(""), MiveTro.Typ.Schienentyp)
        Dim l_SchienenTypZweiteLage As MiveTro.Typ.Schienentyp = CType(ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp(""), MiveTro.Typ.Schienentyp)
        ' Defaults used for whatever the branches below do not read: occupancy 1, orientation 0,
        ' tilt 15, no building protection, elevation 0.
        Dim l_Belegung As Integer = 1
        Dim l_Ausrichtung As Integer = 0
        Dim l_Anstellwinkel As Integer = 15
        Dim l_IstBautenschutzAusParameterEinfuegen As Boolean = False
        'Bautenschutz
        Dim l_Bautenschutz As MiveTro.Typ.Bautenschutz = Nothing
        Dim l_Aufstaenderung As Double = 0

        ' Whether the tilt panel is shown (the type handler shows it for the two elevation types)
        ' decides which inputs are read. Hook, screw and occupancy are read only when it is hidden.
        ' Tilt settings are read only when it is shown. Whatever is not read keeps its default, and
        ' so does everything when p_DatenVonOberflaecheUbernehmen is False.
        If p_DatenVonOberflaecheUbernehmen AndAlso Not Me.pAufstaenderung.Visible Then
            If Me.comboGestellsystemTyp.SelectedIndex <> -1 Then
                ' The combo index is zero-based and the number is one-based, so the first entry
                ' gives GestellsystemNummer 1 and the third gives 3. With no selection the number
                ' keeps the value the new object starts with.
                l_MiveTroGestellsystem.GestellsystemNummer = Me.comboGestellsystemTyp.SelectedIndex + 1
            End If
            l_Dachhaken = CType(Me.comboDachhaken.SelectedItem, Haken)
            If Me.comboHolzschrauben.Enabled Then
                l_Schraube = CType(Me.comboHolzschrauben.SelectedItem, Schraube)
                If Me.cbHolzschraube.Visible AndAlso Me.cbHolzschraube.Checked Then
                    l_SonderbefestigungUndZiegelEntfernen = True
                End If
            End If
            ' The flag always ends up as the checkbox state, whether or not the screw list is
            ' enabled or the checkbox is visible.
            l_SonderbefestigungUndZiegelEntfernen = Me.cbHolzschraube.Checked
            ' Occupancy is taken only when the selected entry really is a GestellBelegung;
            ' otherwise the default 1 stays.
            If Me.comboGestellbelegung.SelectedItem IsNot Nothing AndAlso TypeOf Me.comboGestellbelegung.SelectedItem Is GestellBelegung Then
                l_Belegung = CType(Me.comboGestellbelegung.SelectedItem, GestellBelegung).getValue()
            End If
        ElseIf p_DatenVonOberflaecheUbernehmen AndAlso Me.pAufstaenderung.Visible Then
            ' CInt on the decimal spinner value rounds half to even, so 12.5 degrees gives 12 and
            ' 13.5 gives 14.
            l_Ausrichtung = CInt(Me.Parent.numSonnenEinfallwinkel_grad.Value)
            l_Anstellwinkel = CInt(Me.numAufstaenderungswinkel.Value)
            l_IstBautenschutzAusParameterEinfuegen = Me.chkBautenschutz.Checked
            l_Bautenschutz = CType(Me.comboBautenschutz.SelectedItem, MiveTro.Typ.Bautenschutz)
            ' This elevation value reaches init only for the east-west type, because the plain
            ' elevation branch below sets it back to 0.
            l_Aufstaenderung = CType(Me.tbBreiteRevisionsgang, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsInteger(0)
        End If

        Dim l_Projekt As Projekt = Me.Parent.Projekt
        ' Item1 holds the snow load on the ground and Item2 the wind suction, both in kN per m²,
        ' derived from project and roof data.
        Dim l_Lasten As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(l_Projekt, l_DatenDZ)
        Dim l_WindSogLast_kN_m2 As Decimal = l_Lasten.Item2
        Dim l_SchneeBodenLast_kN_m2 As Decimal = l_Lasten.Item1
        Dim l_Modul As Galnelio.Artikel.PVModul = Me.Parent.PVModul
        Dim l_SkalierungFaktor As Decimal = CDec(l_DatenDZ.Skalierungfaktor)
        Dim l_Dachart As Dachart = CType(l_DatenDZ.Dachart, Dachart)

        ' On a flat roof only the two elevation types call init. With any other selection the
        ' object is returned as created, without init.
        If l_Dachart = Dachart.FLACHDACH Then
            If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG Then
                l_Aufstaenderung = 0
                l_MiveTroGestellsystem.init(MiveTro.Typ.Gestellsystem.AUFSTAENDERUNG,
                                       l_Modul, l_WindSogLast_kN_m2,
                                       l_SchneeBodenLast_kN_m2, l_SkalierungFaktor,
                                       l_DatenDZ.Dachdeckung, l_DatenDZ.GetDachkonstruktion,
                                       l_Dachhaken, l_Schraube, l_SonderbefestigungUndZiegelEntfernen,
                                       l_SchienenTyp, l_SchienenTypZweiteLage, False,
                                       l_Belegung, l_Ausrichtung, l_Anstellwinkel,
                                       l_IstBautenschutzAusParameterEinfuegen, l_Bautenschutz, l_Aufstaenderung)
            ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG_OSTWEST Then
                'so wegen der Pfettenbreite spielt das Dach eine Rolle
                l_MiveTroGestellsystem.init(MiveTro.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST,
                                       l_Modul, l_WindSogLast_kN_m2,
                                       l_SchneeBodenLast_kN_m2, l_SkalierungFaktor,
                                       l_DatenDZ.Dachdeckung, l_DatenDZ.GetDachkonstruktion,
                                       l_Dachhaken, l_Schraube, l_SonderbefestigungUndZiegelEntfernen,
                                       l_SchienenTyp, l_SchienenTypZweiteLage, False,
                                       l_Belegung, l_Ausrichtung, l_Anstellwinkel,
                                       l_IstBautenschutzAusParameterEinfuegen, l_Bautenschutz, l_Aufstaenderung)
            End If
        Else
            ' On pitched roofs the single-layer type passes Nothing as the second-layer rail and
            ' the two-layer type passes it. Any other selected type is built as single-layer.
            If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_EINLAGIG Then
                l_MiveTroGestellsystem.init(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem,
                                       l_Modul, l_WindSogLast_kN_m2,
                                       l_SchneeBodenLast_kN_m2, l_SkalierungFaktor,
                                       l_DatenDZ.Dachdeckung, l_DatenDZ.GetDachkonstruktion,
                                       l_Dachhaken, l_Schraube, l_SonderbefestigungUndZiegelEntfernen,
                                       l_SchienenTyp, Nothing, False,
                                       l_Belegung, l_Ausrichtung, l_Anstellwinkel,
                                       l_IstBautenschutzAusParameterEinfuegen, l_Bautenschutz, l_Aufstaenderung)
            ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.MiveTro_ZWEILAGIG Then
                l_MiveTroGestellsystem.init(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem,
                                       l_Modul, l_WindSogLast_kN_m2,
                                       l_SchneeBodenLast_kN_m2, l_SkalierungFaktor,
                                       l_DatenDZ.Dachdeckung, l_DatenDZ.GetDachkonstruktion,
                                       l_Dachhaken, l_Schraube, l_SonderbefestigungUndZiegelEntfernen,
                                       l_SchienenTyp, l_SchienenTypZweiteLage, False,
                                       l_Belegung, l_Ausrichtung, l_Anstellwinkel,
                                       l_IstBautenschutzAusParameterEinfuegen, l_Bautenschutz, l_Aufstaenderung)
            Else
                l_MiveTroGestellsystem.init(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem,
                                       l_Modul, l_WindSogLast_kN_m2,
                                       l_SchneeBodenLast_kN_m2, l_SkalierungFaktor,
                                       l_DatenDZ.Dachdeckung, l_DatenDZ.GetDachkonstruktion,
                                       l_Dachhaken, l_Schraube, l_SonderbefestigungUndZiegelEntfernen,
                                       l_SchienenTyp, Nothing, False,
                                       l_Belegung, l_Ausrichtung, l_Anstellwinkel,
                                       l_IstBautenschutzAusParameterEinfuegen, l_Bautenschutz, l_Aufstaenderung)
            End If
        End If
        Return l_MiveTroGestellsystem
    End Function

    ''' <summary>
    ''' Lists the hooks from the database that can be offered for a covering, construction and
    ''' system type. A hook is kept only if its text is not empty, it is marked available, and the
    ''' covering matches one of its suitable coverings. On a purlin roof with the single-layer type,
    ''' hooks that carry rails only horizontally are also dropped.
    ''' </summary>
    Private Function getBFMsFuerDacheindeckung(ByVal p_Dacheindeckung As Dacheindeckung, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Gestellsystemtyp As PVscout.Gestellsystem.Gestellsystemtyp) As List(Of Haken)
        Dim l_Eindeckung As Dacheindeckung = p_Dacheindeckung
        ' Bitumen is looked up as Welleternit, so a bitumen roof offers the hooks suited to
        ' Welleternit. Every other covering, Tegalit included, is matched as it is.
        If p_Dacheindeckung Is PVscout.Typ.Dacheindeckung.TEGALIT Then
        ElseIf p_Dacheindeckung Is PVscout.Typ.Dacheindeckung.BITUMEN Then
            l_Eindeckung = Dacheindeckung.WELLETERNIT
        End If

        Dim l_Liste As New List(Of Haken)
        For Each l_BFM As Haken In ModDatenbankMiveTro.getDatabaseHakenMiveTro()
            'Dacheindeckung prüfen
            Dim l_PasstDacheindeckung As Boolean = False
            ' Matching uses Equals against each listed suitable covering and stops at the first
            ' hit. A hook with an empty list never matches.
            For Each l_MitGeeigneteDacheindeckung As Dacheindeckung In l_BFM.GeeigneteDacheindeckungstypen
                If l_Eindeckung.Equals(l_MitGeeigneteDacheindeckung) Then
                    l_PasstDacheindeckung = True
                    Exit For
                End If
            Next
            'bei Pfettendach Klemmsystem schienenausrichtung prüfen
            If p_Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.MiveTro_EINLAGIG AndAlso p_Dachkonstruktion Is Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso l_BFM.SchieneAufBfmNurHorizontal Then
                ' This rule overrides a covering match. For example, a horizontal-only hook on a
                ' purlin roof is dropped for the single-layer type but still offered for the
                ' two-layer type.
                l_PasstDacheindeckung = False
            End If


            If Not String.IsNullOrEmpty(l_BFM.ToString) Then
                If l_BFM.ArtikelIstVerfuegbar Then
                    If l_PasstDacheindeckung Then
                        l_Liste.Add(l_BFM)
                    End If
                End If
            End If
        Next
        Return l_Liste
    End Function

    ''' <summary>
    ''' Adds the entries from GestellBelegung.getGestellBelegung and selects the first when any
    ''' exist.
    ''' </summary>
    Private Sub initGestellbelegung()
        Me.comboGestellbelegung.ResetText()
        For Each l_GestellBelegung As GestellBelegung In CType(GestellBelegung.getGestellBelegung(3), GestellBelegung())
            Me.comboGestellbelegung.Items.Add(l_GestellBelegung)
        Next
        If Me.comboGestellbelegung.Items.Count <= 0 Then Return
        Me.comboGestellbelegung.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Refills the hook list for the given type. When no hook passes the filter, nothing is
    ''' selected, and erstelleGestellsystemVonGUI then reads Nothing as the hook.
    ''' </summary>
    Private Sub initDachhaken(ByVal p_Dacheindeckung As Dacheindeckung, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Gestellsystem As PVscout.Gestellsystem.Gestellsystemtyp)
        Me.comboDachhaken.Items.Clear()
        For Each l_BFM As Haken In Me.getBFMsFuerDacheindeckung(p_Dacheindeckung, p_Dachkonstruktion, p_Gestellsystem)
            Me.comboDachhaken.Items.Add(l_BFM)
        Next
        If Me.comboDachhaken.Items.Count <= 0 Then
            Return
        End If
        Me.comboDachhaken.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Offers only available wood screws and skips empty database entries. No entry is selected
    ''' here, so the screw stays unselected unless GestellsystemAufGUISchreiben selects a stored
    ''' one.
    ''' </summary>
    Private Sub initSchrauben()
        Me.comboHolzschrauben.Items.Clear()
        For Each l_Schraube As Schraube In ModDatenbankMiveTro.getDatabaseSchraubenMiveTro()
            If l_Schraube Is Nothing Then Continue For
            If Not l_Schraube.ArtikelIstVerfuegbar Then Continue For
            If l_Schraube.Schraubentyp <> Schraube.enumSchraubenTyp.HolzSchraube Then Continue For
            Me.comboHolzschrauben.Items.Add(l_Schraube)
        Next
    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel

    End Sub

    ''' <summary>
    ''' Fills the building-protection list from Bautenschutz.getBautenschutze and selects the first
    ''' entry when there is one.
    ''' </summary>
    Private Sub initBautenschutz()
        Me.comboBautenschutz.Items.Clear()
        For Each l_Bautenschutz As MiveTro.Typ.Bautenschutz In MiveTro.Typ.Bautenschutz.getBautenschutze()
            Me.comboBautenschutz.Items.Add(l_Bautenschutz)
        Next
        If Me.comboBautenschutz.Items.Count <= 0 Then Return
        Me.comboBautenschutz.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Offers the manufacturer's possible types for roof type and covering. On a flat roof every
    ''' type is added. On other roofs a type is added only if at least one hook passes the filter
    ''' for it, so a type can never be chosen without a hook to go with it. The first type is then
    ''' selected.
    ''' </summary>
    Private Sub initGestellsystemAnzahlSchienenLagen(ByVal p_Dachart As Dachart, ByVal p_Eindeckung As Dacheindeckung, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion)
        Me.comboGestellsystemTyp.Items.Clear()

        For Each l_Gestellsystem As PVscout.Gestellsystem.Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.MiveTro, p_Dachart, p_Eindeckung)
            If p_Dachart = Dachart.FLACHDACH Then
                Me.comboGestellsystemTyp.Items.Add(l_Gestellsystem)
                Continue For
            End If
            'Wenn es BFMs für diese Eindeckung und Konstruktion gibt
            If Me.getBFMsFuerDacheindeckung(p_Eindeckung, p_Dachkonstruktion, l_Gestellsystem).Count > 0 Then
                Me.comboGestellsystemTyp.Items.Add(l_Gestellsystem) 'Gestellsystem anbieten
            End If
        Next
        If Me.comboGestellsystemTyp.Items.Count > 0 Then
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If
    End Sub

#End Region 'Methods
    ''' <summary>
    ''' Aus den Aufrufern (IUserGestellsystemTyp) geschrieben: füllt die Auswahllisten des Bildschirms für das
    ''' aktuelle Dach mit den vorhandenen init-Routinen und wählt den Typ des übergebenen Systems.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        ' Without a current roof the construction falls back to a rafter roof, and a covering
        ' passed as Nothing stays Nothing.
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        Dim dachkonstruktion As Galnelio.Typ.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        If daten IsNot Nothing AndAlso daten.Dachkonstruktion IsNot Nothing Then dachkonstruktion = daten.Dachkonstruktion
        ' Der Rahmen übergibt die Eindeckung nur dem Welvotia-Bildschirm: sonst die des aktuellen Dachs.
        If p_VorGewaehlteDacheineckung Is Nothing AndAlso daten IsNot Nothing Then p_VorGewaehlteDacheineckung = daten.Dacheindeckung

        ' Die Aufständerungstafel liegt über den Listen des Schrägdachs: nur auf dem Flachdach, dessen Typen die
        ' Aufständerungen sind (der Typ-Handler zeigt sie für diese; ohne Typ in der Liste läuft er nicht).
        Me.pAufstaenderung.Visible = (Me.Parent.Dachart = Galnelio.Typ.Dachart.FLACHDACH)
        ' The type list must be filled and selected before the hooks, because the hook filter
        ' depends on the selected type.
        Me.initGestellsystemAnzahlSchienenLagen(Me.Parent.Dachart, p_VorGewaehlteDacheineckung, dachkonstruktion)
        If p_Gestellsystem IsNot Nothing Then
            ' The stored system's type is selected only if the list offers it. Otherwise the
            ' fallback below picks the first entry, or nothing if the list is empty.
            Dim typ As PVscout.Gestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(p_Gestellsystem)
            If typ IsNot Nothing AndAlso Me.comboGestellsystemTyp.Items.Contains(typ) Then Me.comboGestellsystemTyp.SelectedItem = typ
        End If
        If Me.comboGestellsystemTyp.SelectedIndex < 0 AndAlso Me.comboGestellsystemTyp.Items.Count > 0 Then Me.comboGestellsystemTyp.SelectedIndex = 0

        ' TryCast gives Nothing when no type is selected, and the hook filter then applies no
        ' type-specific rule.
        Me.initDachhaken(p_VorGewaehlteDacheineckung, dachkonstruktion, TryCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp))
        Me.initSchrauben()
        Me.initBautenschutz()
        Me.initGestellbelegung()

        ' Die Werte des übergebenen Systems in die Listen: jeder nur, wo das System ihn hält und die Liste ihn führt
        ' (sonst bleibt der erste Eintrag). Das System, das der Rahmen für ein neues Dach baut, hat keinen Haken.
        Dim gestell As PVscout.BaseGestellsystem.MiveTro = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.MiveTro)
        ' For any other kind of system, or one without an inner system, the lists keep the first
        ' entries chosen by the init routines.
        If gestell Is Nothing OrElse gestell.IGestellsystem Is Nothing Then Return
        ' Walks the list's entries in order and selects the first one the comparison function
        ' finds equal to the value. If none matches, the current selection stays unchanged.
        Dim waehle As Action(Of Object, Object, Func(Of Object, Object, Boolean)) =
            Sub(p_Liste, p_Wert, p_Gleich)
                Dim eintraege As Object = GetComboItems(p_Liste)
                For i As Integer = 0 To GetItemsCount(eintraege) - 1
                    If p_Gleich(p_Wert, GetItemAt(eintraege, i)) Then
                        SetComboSelectedIndex(p_Liste, i)
                        Return
                    End If
                Next
            End Sub
        ' Elevation systems restore tilt, building protection and, for the plain elevation type
        ' only, the side sheet. The hook, screw and occupancy lists are left as filled.
        If IstAufstaenderung(gestell) OrElse IstAufstaenderungOstWest(gestell) Then
            SetNumericValue(Me.numAufstaenderungswinkel, GetAufstaenderungswinkel(gestell))
            If IstAufstaenderung(gestell) Then SetCheckBoxChecked(Me.cbSeitenblech, GetSeitenblech(gestell))
            waehle(Me.comboBautenschutz, GetBautenSchutz(gestell), AddressOf BautenschutzEquals)
            ' Ohne Bautenschutz gibt das System einen leeren (ohne Textschlüssel).
            SetCheckBoxChecked(Me.chkBautenschutz, CType(GetBautenSchutz(gestell), MiveTro.Typ.Bautenschutz).TextKey <> String.Empty)
        ElseIf GetDachhaken(gestell) IsNot Nothing Then
            waehle(Me.comboDachhaken, GetDachhaken(gestell), AddressOf HakenEquals)
            ' A screw is selected only when the system holds one; otherwise the screw list keeps
            ' no selection.
            If GetHolzschraube(gestell) IsNot Nothing Then waehle(Me.comboHolzschrauben, GetHolzschraube(gestell), AddressOf SchraubeEquals)
            SetCheckBoxChecked(Me.cbHolzschraube, GetHolzschraubeAktiv(gestell))
            ' Occupancy is matched with its own comparison. When nothing matches, the first entry
            ' chosen by initGestellbelegung stays.
            waehle(Me.comboGestellbelegung, GetGestellsystemBelegung(gestell), AddressOf GestellBelegungEquals)
        End If
    End Sub

End Class
#End Region 'Partial Class UserGestellsystemMiveTro
