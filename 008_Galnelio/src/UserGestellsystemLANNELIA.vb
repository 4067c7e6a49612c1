' Shows a LANNELIA rack system in this control's lists and builds a new one from the user's
' choices. GestellsystemAufGUISchreiben refills the type, roof hook and wood screw lists from the
' current roof and the LANNELIA database, selects entries that match the given system, and sets
' the parent form's sun angle. erstelleGestellsystemVonGUI reads those choices back and combines
' them with the roof's snow load, wind pressure, pitch and construction. The two selection
' handlers update the rail labels, and they set whether the screw list is visible, which decides
' whether a screw is taken at all. Parent must be set before either main method runs, since both
' read it.
Imports Galnelio

Partial Public Class UserGestellsystemLANNELIA
    Implements IUserGestellsystemTyp

    ''' <summary>
    ''' Form that hosts this control; set through the Parent property and read for roof type,
    ''' project, PV module and the sun angle field.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

    ''' <summary>
    ''' Wraps one rail so that a list shows its length in centimetres and compares entries by rail
    ''' rather than by wrapper.
    ''' </summary>
    Private Class SchienenlaengenAuswahl
        ''' <summary>
        ''' Held as Object and cast back to Schiene on each read.
        ''' </summary>
        Private m_Schiene As Object

        Public ReadOnly Property Schiene As LANNELIA.Artikel.Schiene
            Get
                Return DirectCast(m_Schiene, LANNELIA.Artikel.Schiene)
            End Get
        End Property

        Public Sub New(ByVal p_Schiene As LANNELIA.Artikel.Schiene)
            Me.m_Schiene = p_Schiene

        End Sub

        ''' <summary>
        ''' Converts millimetres to centimetres for display: a rail of 3300 mm shows as "330 cm".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return DirectCast(Me.m_Schiene, LANNELIA.Artikel.Schiene).SchienenLaenge_mm / 10 & " cm"
        End Function

        ''' <summary>
        ''' Two wrappers are equal when their rails are equal under the shared Equals(a, b) of
        ''' Schiene. Any other type, or Nothing, gives False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If TypeOf obj Is SchienenlaengenAuswahl Then
                Return LANNELIA.Artikel.Schiene.Equals(DirectCast(Me.m_Schiene, LANNELIA.Artikel.Schiene), DirectCast(DirectCast(obj, SchienenlaengenAuswahl).m_Schiene, LANNELIA.Artikel.Schiene))
            End If
            Return False
        End Function

        ''' <summary>
        ''' Every instance returns the same hash, so in hashed lookups Equals alone tells entries
        ''' apart.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 42
        End Function

    End Class


    ''' <summary>
    ''' Call order matters: the three init calls refill the lists first, so the stored hook, screw
    ''' and type can then be searched among the current items.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben( _
    ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, _
    ByVal p_SonnenEinfallwinkelGrad As Integer, _
    ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung _
    ) Implements IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        Dim l_Daten As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim l_LANNELIAGestellsystem As PVscout.BaseGestellsystem.LANNELIA
        Dim l_IstFlachdach As Boolean

        ' Roof data is cast from the current roof. Its roof covering filters the hooks, and its
        ' roof type and covering pick the possible system types.
        l_Daten = DirectCast(ModPVscout.getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung)
        ' Setting index 0 inside initDachhaken raises comboDachhaken_SelectedIndexChanged, so
        ' screw visibility and the rail labels are already set before the stored hook is looked
        ' up.
        Me.initDachhaken(l_Daten.Dacheindeckung)
        Me.initSchrauben()

        ' A system of another maker is not read. A new LANNELIA system carrying only the given sun
        ' angle takes its place, and its layer flags decide the type shown.
        l_LANNELIAGestellsystem = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.LANNELIA)
        If l_LANNELIAGestellsystem Is Nothing Then
            l_LANNELIAGestellsystem = New PVscout.BaseGestellsystem.LANNELIA
            l_LANNELIAGestellsystem.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        'Bei einem Flachdach werden die Befestigungsmittel nicht ausgewählt
        l_IstFlachdach = False
        ' The flat-roof test uses the parent form's roof type, while the type list below is built
        ' from the roof data's own roof type.
        If Galnelio.Typ.Dachart.Equals(Me.Parent.Dachart, Galnelio.Typ.Dachart.FLACHDACH) Then
            l_IstFlachdach = True
        End If
        Me.labBefestigungsmittel.Enabled = Not l_IstFlachdach
        Me.comboDachhaken.Enabled = Not l_IstFlachdach

        ' Clears and refills the type list, so the selection below always comes from the freshly
        ' offered types.
        Me.initGestellsystemAnzahlSchienenLagen(l_Daten.Dachart, l_Daten.Dacheindeckung)

        'Prüfen ob ein einlagiges oder zweilagiges Gestellsystem vorliegt
        If l_LANNELIAGestellsystem.istEinlagig Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANNELIA_EINLAGIG
        ElseIf l_LANNELIAGestellsystem.istZweilagig Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANNELIA_ZWEILAGIG
        Else
            ' A system with neither layer flag set falls back to the first offered type. This
            ' throws if the list is empty.
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If

        'Dachhaken auswählen
        If l_LANNELIAGestellsystem.Dachhaken IsNot Nothing Then
            ' Searches for the stored hook by its own Equals; the first match wins.
            If Me.comboDachhaken.Items.Count > 0 Then
                For i As Integer = 0 To Me.comboDachhaken.Items.Count - 1
                    If l_LANNELIAGestellsystem.Dachhaken.Equals(DirectCast(Me.comboDachhaken.Items(i), LANNELIA.Artikel.Haken)) Then
                        Me.comboDachhaken.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If
        ' If no match is found, initDachhaken's earlier selection of index 0 stays, or this sets
        ' it; with an empty list the index stays -1.
        If Me.comboDachhaken.SelectedIndex = -1 Then
            If Me.comboDachhaken.Items.Count > 0 Then
                Me.comboDachhaken.SelectedIndex = 0
            End If
        End If

        'Holzschraube auswählen
        If l_LANNELIAGestellsystem.Holzschraube IsNot Nothing Then
            ' Unlike the hook list, initSchrauben selects nothing, so the index is still -1 here
            ' unless this loop finds the stored screw.
            If Me.comboHolzschrauben.Items.Count > 0 Then
                For i As Integer = 0 To Me.comboHolzschrauben.Items.Count - 1
                    If l_LANNELIAGestellsystem.Holzschraube.Equals(DirectCast(Me.comboHolzschrauben.Items(i), LANNELIA.Artikel.Schraube)) Then
                        Me.comboHolzschrauben.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If
        ' If the stored screw is not among the current items, the first screw is used, if there is one.
        If Me.comboHolzschrauben.SelectedIndex = -1 Then
            If Me.comboHolzschrauben.Items.Count > 0 Then
                Me.comboHolzschrauben.SelectedIndex = 0
            End If
        End If

        'Der Sonneneinfallwinkel muss zwischen 1 und 90 liegen
        If l_LANNELIAGestellsystem.SonnenEinfallwinkel_grad < 1 Or l_LANNELIAGestellsystem.SonnenEinfallwinkel_grad > 90 Then
            Try
                ' A stored angle outside 1 to 90 is not taken here and falls through to the global
                ' default. If the value is outside the range of numSonnenEinfallwinkel_grad, the
                ' NumericUpDown throws and the catch sets 30 degrees.
                If ModPVscout.getAktuellesDach IsNot Nothing AndAlso DirectCast(ModPVscout.getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem IsNot Nothing AndAlso DirectCast(ModPVscout.getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem.SonnenEinfallwinkel_grad >= 1 AndAlso DirectCast(ModPVscout.getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem.SonnenEinfallwinkel_grad <= 90 Then
                    ' Uses the current roof's stored angle when it lies in 1 to 90; otherwise the
                    ' global value from ModPVscout.
                    Me.Parent.numSonnenEinfallwinkel_grad.Value = DirectCast(ModPVscout.getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem.SonnenEinfallwinkel_grad
                Else
                    Me.Parent.numSonnenEinfallwinkel_grad.Value = ModPVscout.getSonnenEinfallsWinkel_grad
                End If
            Catch ex As Exception
                Me.Parent.numSonnenEinfallwinkel_grad.Value = CDec("30")
            End Try
        Else
            ' A stored angle in 1 to 90 goes straight to the form field.
            Me.Parent.numSonnenEinfallwinkel_grad.Value = l_LANNELIAGestellsystem.SonnenEinfallwinkel_grad
        End If

    End Sub

    ''' <summary>
    ''' Builds a new LANNELIA rack system from the selected type, hook and screw and the roof's snow
    ''' load, wind pressure, pitch and construction.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        ' The result is always a new LANNELIA object. Nothing from a system shown earlier is
        ' carried over except what the lists currently hold.
        Dim l_Gestellsystem As PVscout.BaseGestellsystem.LANNELIA
        Dim l_Daten As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim l_Dachhaken As LANNELIA.Artikel.Haken
        Dim l_Holzschraube As LANNELIA.Artikel.Schraube
        Dim l_Modul As Projekt
        Dim l_PVModul As Galnelio.Artikel.PVModul
        Dim l_Winddruck As Decimal
        Dim l_SchneelastAmBoden_kN_m2 As Decimal
        Dim l_Winkel As Decimal

        l_Gestellsystem = New PVscout.BaseGestellsystem.LANNELIA
        l_Daten = DirectCast(ModPVscout.getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung)
        l_Dachhaken = Nothing
        l_Holzschraube = Nothing

        ' With False, hook, screw and layer count stay unset and only the roof and module data
        ' reach erzeugeIGestellsystem; the type list is still read to choose one or two layers.
        If p_DatenVonOberflaecheUbernehmen Then
            If Me.comboGestellsystemTyp.SelectedIndex <> -1 Then
                ' The layer count comes from the list position: index 0 gives 1 layer, index 1
                ' gives 2.
                l_Gestellsystem.AnzahlSchienenLagen = Me.comboGestellsystemTyp.SelectedIndex + 1
            End If
            ' SelectedItem is Nothing when no hook is selected, so l_Dachhaken may stay Nothing.
            l_Dachhaken = DirectCast(Me.comboDachhaken.SelectedItem, LANNELIA.Artikel.Haken)
            ' The screw is only taken while the screw list is visible, which
            ' comboDachhaken_SelectedIndexChanged allows only for a fixed set of hooks; otherwise
            ' Nothing is passed on.
            If Me.comboHolzschrauben.Visible Then
                l_Holzschraube = DirectCast(Me.comboHolzschrauben.SelectedItem, LANNELIA.Artikel.Schraube)
            End If
        End If

        l_Modul = Me.Parent.Projekt
        ' Returns a pair from the project and roof data: Item1 is the snow load on the ground,
        ' Item2 the wind pressure, both in kN/m².
        Dim l_Schneelast_Windlast_kN_pro_m2 = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(l_Modul, l_Daten)

        l_Winddruck = l_Schneelast_Windlast_kN_pro_m2.Item2
        l_SchneelastAmBoden_kN_m2 = l_Schneelast_Windlast_kN_pro_m2.Item1

        l_PVModul = Me.Parent.PVModul
        l_Winkel = l_Daten.DachNeigung_grad
        Dim l_Dachart As Galnelio.Typ.Dachart = l_Daten.Dachart

        'Prüfen um welchen Sytemtyp es sich handelt. Ein oder zweilagig
        If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANNELIA_EINLAGIG Then
            l_Gestellsystem.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, l_PVModul, l_Winddruck, l_SchneelastAmBoden_kN_m2, l_Winkel, l_Daten.DachKonstruktion, l_Daten.HochsickenAnzeigen, l_Dachhaken, l_Holzschraube)
        ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANNELIA_ZWEILAGIG Then
            l_Gestellsystem.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, l_PVModul, l_Winddruck, l_SchneelastAmBoden_kN_m2, l_Winkel, l_Daten.DachKonstruktion, l_Daten.HochsickenAnzeigen, l_Dachhaken, l_Holzschraube)
        Else
            l_Gestellsystem.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, l_PVModul, l_Winddruck, l_SchneelastAmBoden_kN_m2, l_Winkel, l_Daten.DachKonstruktion, l_Daten.HochsickenAnzeigen, l_Dachhaken, l_Holzschraube)
        End If

        Return l_Gestellsystem

    End Function

    ''' <summary>
    ''' Shadows hides the control's own Parent, so code that reaches this control through the
    ''' interface gets the form, not the container it sits in.
    ''' </summary>
    Public Shadows Property Parent As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' The control is its own main control; the interface hands it to the host for display.
    ''' </summary>
    Public ReadOnly Property MainControl As Galnelio.UserControl Implements IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

#Region " private "

    ''' <summary>
    ''' Returns the hooks that suit a roof covering, are available and have a non-empty display
    ''' text. BITUMEN is looked up as WELLETERNIT, so a bitumen roof gets the same hooks as
    ''' WELLETERNIT.
    ''' </summary>
    Private Function getBFMsFuerDacheindeckung(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung) As List(Of LANNELIA.Artikel.Haken)
        Dim l_Dacheindeckung = p_Dacheindeckung

        If p_Dacheindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then
        ElseIf p_Dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then
            l_Dacheindeckung = PVscout.Typ.Dacheindeckung.WELLETERNIT
        End If

        Dim l_Lst As New List(Of LANNELIA.Artikel.Haken)
        For Each l_Haken In ModDatenbankLANNELIA.getDatabaseHakenLANNELIA
            Dim isValid As Boolean = False

            ' A hook is valid once any of its suitable coverings equals the looked-up covering.
            For Each l_GeeigneteDeindeckung In l_Haken.GeeigneteDacheindeckungstypen
                If l_Dacheindeckung.Equals(l_GeeigneteDeindeckung) Then
                    isValid = True
                    Exit For
                End If
            Next
            ' Hooks with an empty display text are skipped even when they suit the covering, as
            ' are unavailable ones.
            If String.IsNullOrEmpty(l_Haken.ToString) = False Then
                If l_Haken.ArtikelIstVerfuegbar = False Then Continue For
                If isValid = True Then
                    l_Lst.Add(l_Haken)
                End If
            End If
        Next

        Return l_Lst

    End Function

    ''' <summary>
    ''' Refills the hook list and selects the first entry, if any, which fires the hook handler.
    ''' </summary>
    Private Sub initDachhaken(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung)
        Me.comboDachhaken.Items.Clear()

        For Each l_Dachhaken In getBFMsFuerDacheindeckung(p_Dacheindeckung)
            Me.comboDachhaken.Items.Add(l_Dachhaken)
        Next

        If Me.comboDachhaken.Items.Count > 0 Then
            Me.comboDachhaken.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Only available wood screws are listed, in database order, and none is selected; null entries
    ''' are skipped.
    ''' </summary>
    Private Sub initSchrauben()
        Me.comboHolzschrauben.Items.Clear()
        For Each l_Schraube In ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA
            If l_Schraube Is Nothing Then Continue For
            If l_Schraube.ArtikelIstVerfuegbar Then
                If l_Schraube.Schraubentyp = LANNELIA.Artikel.Schraube.enumSchraubenTyp.HolzSchraube Then
                    Me.comboHolzschrauben.Items.Add(l_Schraube)
                End If
            End If
        Next

    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements IUserGestellsystemTyp.initAnstellwinkel
    End Sub

    ''' <summary>
    ''' The offered types depend on maker, roof type and covering; their order decides the layer
    ''' count read in erstelleGestellsystemVonGUI.
    ''' </summary>
    Private Sub initGestellsystemAnzahlSchienenLagen(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung)
        Me.comboGestellsystemTyp.Items.Clear()

        For Each l_Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.LANNELIA, p_Dachart, p_Eindeckung)
            Me.comboGestellsystemTyp.Items.Add(l_Gestellsystemtyp)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Sets the occupancy text key and the rail label rows for the chosen type. Two layers show
    ''' both rows; one layer hides the base profile row and picks the text by roof construction. Any
    ''' other selection leaves text and visibility as they were.
    ''' </summary>
    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles comboGestellsystemTyp.SelectedIndexChanged
        Dim l_Daten As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim l_GestellsystemSchienenWert As LANNELIA.Typ.Schienentyp
        Dim l_GestellsystemTraegerSchienenWert As LANNELIA.Typ.Schienentyp

        l_Daten = DirectCast(ModPVscout.getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung)

        If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANNELIA_ZWEILAGIG Then
            Me.labMoeglicheBelegung.TextKey = "UserGestellsystemLANNELIA_BelegungStandard"
            Me.labGestellsystemTraegerSchiene.Visible = True
            Me.labTraegerschieneErg.Visible = True
            Me.labGestellsystemSchiene.Visible = True
            Me.labGrundprofilErg.Visible = True
        ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANNELIA_EINLAGIG Then
            If l_Daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                Me.labMoeglicheBelegung.TextKey = "UserGestellsystemLANNELIA_BelegungPfettendach"
            ElseIf l_Daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Me.labMoeglicheBelegung.TextKey = "UserGestellsystemLANNELIA_BelegungSparrendach"
            Else
                Me.labMoeglicheBelegung.TextKey = "UserGestellsystemLANNELIA_BelegungStandard"
            End If
            Me.labGestellsystemTraegerSchiene.Visible = True
            Me.labTraegerschieneErg.Visible = True
            Me.labGestellsystemSchiene.Visible = False
            Me.labGrundprofilErg.Visible = False
        End If

        ' The carrier rail is "AluTraegerschiene" unless the selected hook equals the database
        ' hook "AF5", which switches it to "KassetteAluMittelEinlagig". The base profile is always
        ' "KassetteAluMittelEinlagig". Both labels show the German description.
        l_GestellsystemTraegerSchienenWert = DirectCast(ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("AluTraegerschiene"), LANNELIA.Typ.Schienentyp)
        If Me.comboDachhaken.SelectedIndex >= 0 Then
            If DirectCast(Me.comboDachhaken.SelectedItem, LANNELIA.Artikel.Haken) = DirectCast(ModDatenbankLANNELIA.getDatabaseHakenLANNELIA("AF5"), LANNELIA.Artikel.Haken) Then
                l_GestellsystemTraegerSchienenWert = DirectCast(ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("KassetteAluMittelEinlagig"), LANNELIA.Typ.Schienentyp)
            End If
        End If
        l_GestellsystemSchienenWert = DirectCast(ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("KassetteAluMittelEinlagig"), LANNELIA.Typ.Schienentyp)

        Me.labGrundprofilErg.Text = l_GestellsystemSchienenWert.Name.Beschreibung_de_DE
        Me.labTraegerschieneErg.Text = l_GestellsystemTraegerSchienenWert.Name.Beschreibung_de_DE

    End Sub

    ''' <summary>
    ''' Recomputes the same rail labels as the type handler, so they follow a hook change without a
    ''' type change. It then shows the screw list only for the hooks named below.
    ''' </summary>
    Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles comboDachhaken.SelectedIndexChanged
        Dim l_GestellsystemSchienenWert As LANNELIA.Typ.Schienentyp
        Dim l_GestellsystemTraegerSchienenWert As LANNELIA.Typ.Schienentyp

        l_GestellsystemTraegerSchienenWert = DirectCast(ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("AluTraegerschiene"), LANNELIA.Typ.Schienentyp)
        If Me.comboDachhaken.SelectedIndex >= 0 Then
            If DirectCast(Me.comboDachhaken.SelectedItem, LANNELIA.Artikel.Haken) = DirectCast(ModDatenbankLANNELIA.getDatabaseHakenLANNELIA("AF5"), LANNELIA.Artikel.Haken) Then
                l_GestellsystemTraegerSchienenWert = DirectCast(ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("KassetteAluMittelEinlagig"), LANNELIA.Typ.Schienentyp)
            End If
        End If
        l_GestellsystemSchienenWert = DirectCast(ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("KassetteAluMittelEinlagig"), LANNELIA.Typ.Schienentyp)

        Me.labGrundprofilErg.Text = l_GestellsystemSchienenWert.Name.Beschreibung_de_DE
        Me.labTraegerschieneErg.Text = l_GestellsystemTraegerSchienenWert.Name.Beschreibung_de_DE

        'Bei diesen Dachhaken wird die Holzschraube ausgewählt
        If Me.comboDachhaken.SelectedIndex >= 0 AndAlso _
            (DirectCast(Me.comboDachhaken.SelectedItem, LANNELIA.Artikel.Haken) = DirectCast(ModDatenbankLANNELIA.getDatabaseHakenLANNELIA("AF1"), LANNELIA.Artikel.Haken) OrElse _
             DirectCast(Me.comboDachhaken.SelectedItem, LANNELIA.Artikel.Haken) = DirectCast(ModDatenbankLANNELIA.getDatabaseHakenLANNELIA("AF2"), LANNELIA.Artikel.Haken) OrElse _
             DirectCast(Me.comboDachhaken.SelectedItem, LANNELIA.Artikel.Haken) = DirectCast(ModDatenbankLANNELIA.getDatabaseHakenLANNELIA("AF5"), LANNELIA.Artikel.Haken) OrElse _
             DirectCast(Me.comboDachhaken.SelectedItem, LANNELIA.Artikel.Haken) = DirectCast(ModDatenbankLANNELIA.getDatabaseHakenLANNELIA("AF3"), LANNELIA.Artikel.Haken)) Then
            Me.labHolzSchraube.Visible = True
            Me.comboHolzschrauben.Visible = True
        Else
            Me.labHolzSchraube.Visible = False
            Me.comboHolzschrauben.Visible = False
        End If
    End Sub

End Class
