' Builds an Obrotor mounting-frame object from this panel's inputs and the current project, and
' hands the owning form and the control itself to callers through IUserGestellsystemTyp.
' erstelleGestellsystemVonGUI first sets defaults and optionally overrides them from the panel. It
' then reads snow and wind loads from the converter, picks the Obrotor system kind from the roof
' type and the selected combo entry, and calls ini once. Parent is shared state: when set it
' supplies region, project and module, and when it is Nothing the ModPVscout globals are used
' instead. comboGestellsystemTyp must be filled before the angle combo is refilled or a frame is
' built, because both read its selection.
Imports Galnelio.Typ
Imports PVscout.Gestellsystem

Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Properties"

    ''' <summary>
    ''' Backing field for Parent. It is Nothing until the owning form assigns it, and every reader
    ''' in this class checks for Nothing before dereferencing it.
    ''' </summary>
    Private m_Parent As FrmGestellsystem
    Public Property Parent() As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the control itself, so the form can host it through the interface without knowing
    ''' the concrete class.
    ''' </summary>
    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Builds a Obrotor frame configuration from the panel, or from defaults when
    ''' p_DatenVonOberflaecheUbernehmen is False. Loads and roof data come from the project.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        ' Created empty here; exactly one ini call in the branches below configures it before it
        ' is returned.
        Dim obrotorGestellsystem As PVscout.BaseGestellsystem.Obrotor = New PVscout.BaseGestellsystem.Obrotor

        ' The current roof is read in both modes. DirectCast throws if the roof object is not a
        ' DatenDachzeichnung.
        Dim dachzeichnungsDaten As PVscout.Dachzeichnung.DatenDachzeichnung = DirectCast(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        ' The module-level region is the default. It is replaced by the region of the Parent
        ' project's postcode only in panel mode and only when Parent is set.
        Dim plzRegion As Integer = ModPVscout.getRegion()
        Dim anstellwinkel As Integer = 10

        Dim vorgabeFlaechenanteil As Double = 100.0
        Dim vorgabeAbstandReihen As Double = 100.0
        Dim vorgabeAbstPvModule As Double = 100.0
        Dim vorgabeLL As Double = 100.0

        Dim anzahlModuleUeberMoeneLandschaft As Integer = 0
        Dim abstandVerbinder As Double = 0.0

        ' The covering decides the default protection type. For example, FOLIE gives
        ' BAUTENSCHUTZ_ALU, while any covering other than the three listed keeps STANDARD. In
        ' panel mode the combo selection overrides this.
        Dim bautenschutzTyp As Obrotor.Typ.Bautenschutz = Obrotor.Typ.Bautenschutz.BAUTENSCHUTZ_STANDARD
        If (dachzeichnungsDaten.Dacheindeckung = Dacheindeckung.FOLIE) OrElse (dachzeichnungsDaten.Dacheindeckung = Dacheindeckung.BITUMENBAHN) OrElse (dachzeichnungsDaten.Dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN) Then
            bautenschutzTyp = Obrotor.Typ.Bautenschutz.BAUTENSCHUTZ_ALU
        End If

        ' -1.0 marks heights not taken from the panel. In panel mode a disabled textbox yields 0.0
        ' instead, so ini can receive three distinct cases: default, disabled or entered.
        Dim hVorne As Double = -1.0
        Dim hHinten As Double = -1.0

        Dim alleModulTypen As Boolean = False
        Dim extraPVModule As Boolean = False
        Dim reihenJePVModulAfterDialog As Boolean = False
        ' Stays Nothing unless comboBautenschutz currently holds a BefestigungselementBfmTrapez.
        Dim befestigungselementBfmTrapez As Obrotor.Typ.BefestigungselementBfmTrapez = Nothing

        ' When this is False, the defaults above stay in force: region from ModPVscout, 10°, 100.0
        ' for the four limits, and -1.0 for both heights. CheckboxLeicht and comboGestellsystemTyp
        ' are still read below in either case.
        If (p_DatenVonOberflaecheUbernehmen) Then
            If (Me.Parent IsNot Nothing) Then
                plzRegion = Me.Parent.Projekt.Postleitzahl.Region
            End If

            ' comboBautenschutz holds either Bautenschutz enum values or fastening-element
            ' objects. Selecting an element sets the protection type to KEINER and passes the
            ' element to ini separately.
            If (TypeOf Me.comboBautenschutz.SelectedItem Is Obrotor.Typ.BefestigungselementBfmTrapez) Then
                befestigungselementBfmTrapez = CType(Me.comboBautenschutz.SelectedItem, Obrotor.Typ.BefestigungselementBfmTrapez)
                bautenschutzTyp = Obrotor.Typ.Bautenschutz.BAUTENSCHUTZ_KEINER
            Else
                bautenschutzTyp = CType(Me.comboBautenschutz.SelectedItem, Obrotor.Typ.Bautenschutz)
            End If

            ' Index 0 gives 10° and any other index gives 15°. An empty combo has SelectedIndex
            ' -1, which also gives 15°.
            If (Me.comboAufstaenderungswinkel.SelectedIndex <> 0) Then
                anstellwinkel = 15
            Else
                anstellwinkel = 10
            End If

            ' These four limits replace the 100.0 defaults only in panel mode.
            vorgabeFlaechenanteil = Me.TextBoxMaximalerFlaechenanteilvariabel.getValueAsDouble(0)
            vorgabeAbstandReihen = Me.TextBoxmaximaleReihenabstandmm.getValueAsDouble(0)
            vorgabeAbstPvModule = Me.TextBoxAbstandZwischenModulreihen.getValueAsDouble(0)
            vorgabeLL = Me.TextBoxVorgabeLL.getValueAsDouble(0)

            alleModulTypen = Me.CheckBoxAlleModultypenverwenden.Checked
            extraPVModule = Me.CheckBoxExtraPVModule.Checked
            reihenJePVModulAfterDialog = Me.CheckboxReihenjePVModul.Checked

            anzahlModuleUeberMoeneLandschaft = Me.TextBoxAnzahlModuleUeberMoeneLandschaft.getValueAsInteger(0)
            ' The entered value is divided by 1000 before it reaches ini, so 250 becomes 0.25.
            abstandVerbinder = Me.TextBoxAbstandVerbinder.getValueAsDouble(0) / 1000.0

            If (Me.TextBoxHoeheVorne.Enabled) Then
                hVorne = Me.TextBoxHoeheVorne.getValueAsDouble(0)
            Else
                hVorne = 0.0
            End If

            If (Me.TextBoxHoeheHinten.Enabled) Then
                hHinten = Me.TextBoxHoeheHinten.getValueAsDouble(0)
            Else
                hHinten = 0.0
            End If
        End If

        Dim aktuellesProjekt As Projekt = Nothing
        Dim modul As Galnelio.Artikel.PVModul
        ' Without a Parent, the project comes from ModPVscout.g_projekt and the module from the
        ' current roof. TryCast leaves the module Nothing if the roof's module is not a
        ' Galnelio.Artikel.PVModul.
        If (Me.Parent Is Nothing) Then
            aktuellesProjekt = ModPVscout.g_projekt
            modul = TryCast(ModPVscout.getAktuellesDach().PVModul, Galnelio.Artikel.PVModul)
        Else
            aktuellesProjekt = Me.Parent.Projekt
            modul = Me.Parent.PVModul
        End If

        Dim leicht As Boolean = Me.CheckboxLeicht.Checked
        ' der Sonneneinfallswinkel des Rahmens, den der Bildschirm als den des Systems zeigt: ini gibt ihn dem System
        ' (Sonneneinfallswinkel_Grad, sonst 0: Mach 1 ohne Reihenabstand), wie die anderen Bildschirme ihn übergeben
        If Me.Elternform IsNot Nothing Then obrotorGestellsystem.Sonneneinfallswinkel_Grad = CInt(Me.Elternform.numSonnenEinfallwinkel_grad.Value)

        Dim schneeLastAmBodenUndWindlast As System.Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(aktuellesProjekt, dachzeichnungsDaten)
        ' Snow load is taken from Item1 and wind load from Item2, as the converter returns them.
        ' Every ini call below passes snow before wind.
        Dim SchneeLast As Decimal = schneeLastAmBodenUndWindlast.Item1
        Dim Windlast As Decimal = schneeLastAmBodenUndWindlast.Item2

        ' The roof pitch is converted to Decimal to match the load values passed beside it into
        ' ini.
        Dim dachneigung As Decimal = CDec(dachzeichnungsDaten.Dachneigung)
        Dim dachartZeichnung As Dachart = dachzeichnungsDaten.Dachart

        ' On a flat roof, MACH1 and any unmatched type both map to AUFSTAENDERUNG_MACH1. Only the
        ' FastWest entry selects the east-west variant.
        If (dachartZeichnung = Dachart.FLACHDACH) Then
            If (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1_AUFSTAENDERUNG) Then
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, True, leicht)
            ElseIf (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST) Then
                ' The east-west variant always receives False for rows per module, whatever the
                ' checkbox says.
                reihenJePVModulAfterDialog = False
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, True, leicht)
            Else
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, True, leicht)
            End If
        Else
            ' On other roofs, HF and any unmatched type map to GESTELLSYSTEMART_TRAPEZ with the
            ' second-last flag True.
            If (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_TRAPEZ_HF) Then
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, True, leicht)
            ElseIf (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_TRAPEZ_QF) Then
                ' QF uses the same trapezoid kind as HF. It differs only in forcing extraPVModule
                ' to False and passing False as the second-last ini argument.
                extraPVModule = False
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, False, leicht)
            ElseIf (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1_AUFSTAENDERUNG) Then
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, True, leicht)
            ElseIf (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST) Then
                ' As on the flat roof, the east-west variant overrides the rows-per-module choice
                ' with False.
                reihenJePVModulAfterDialog = False
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, True, leicht)
            Else
                obrotorGestellsystem.ini(Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ, modul, SchneeLast, Windlast, dachneigung, dachzeichnungsDaten.Gebaeudehoehe, plzRegion, anstellwinkel, vorgabeFlaechenanteil, vorgabeAbstandReihen, vorgabeAbstPvModule, vorgabeLL, bautenschutzTyp, alleModulTypen, extraPVModule, reihenJePVModulAfterDialog, anzahlModuleUeberMoeneLandschaft, abstandVerbinder, hVorne, hHinten, befestigungselementBfmTrapez, True, leicht)
            End If
        End If

        ' The object is returned after exactly one ini call, because every branch ends in ini.
        Return obrotorGestellsystem

    End Function

    Private Sub initDachhaken(ByVal p_Dacheindeckung As Dacheindeckung, ByVal p_Dachkonstruktion As Dachkonstruktion, ByVal p_Gestellsystem As Gestellsystemtyp)
    End Sub

    Private Sub initSchrauben()
    End Sub

    ''' <summary>
    ''' p_Winkel is only compared with zero. Zero leaves the combo untouched, as does a missing
    ''' Parent or Dachart. Otherwise the combo is refilled according to the selected system type:
    ''' two entries for MACH1, one for FastWest, and none for any other type.
    ''' </summary>
    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
        If (p_Winkel <> 0) Then
            If (Me.Parent Is Nothing) Then
                Return
            End If
            If (Me.Parent.Dachart Is Nothing) Then
                Return
            End If

            ' Clearing first keeps repeated calls from stacking entries, and it also resets
            ' SelectedIndex to -1.
            Me.comboAufstaenderungswinkel.Items.Clear()

            If (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1_AUFSTAENDERUNG) Then
                Me.comboAufstaenderungswinkel.Items.Add("")
                Me.comboAufstaenderungswinkel.Items.Add("")
            ElseIf (CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST) Then
                Me.comboAufstaenderungswinkel.Items.Add("")
            End If

            ' With entries present, index 0 is selected, which erstelleGestellsystemVonGUI reads
            ' as 10°. An empty combo keeps -1, which is read as 15°.
            If (Me.comboAufstaenderungswinkel.Items.Count > 0) Then
                Me.comboAufstaenderungswinkel.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lists the Obrotor types allowed for this roof type and covering, then selects the first one
    ''' if any exist.
    ''' </summary>
    Private Sub initGestellsystemAnzahlSchienenLagen(ByVal p_Dachart As Dachart, ByVal p_Eindeckung As Dacheindeckung, ByVal p_Dachkonstruktion As Dachkonstruktion)
        ' Cleared before refilling, so calls for a new roof type or covering replace the list
        ' instead of extending it.
        Me.comboGestellsystemTyp.Items.Clear()

        ' GestellsystemManager supplies the types valid for Obrotor on this roof type and
        ' covering. Both branches add every returned type unchanged.
        For Each valueTyp As Gestellsystemtyp In GestellsystemManager.getMoeglicheTypen(Hersteller.Obrotor, p_Dachart, p_Eindeckung)
            If (p_Dachart = Dachart.FLACHDACH) Then
                Me.comboGestellsystemTyp.Items.Add(valueTyp)
            Else
                Me.comboGestellsystemTyp.Items.Add(valueTyp)
            End If
        Next

        ' Selecting index 0 raises SelectedIndexChanged when the index actually changes, so the
        ' stand-height update below runs after each refill.
        If (Me.comboGestellsystemTyp.Items.Count > 0) Then
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Each change of system type recomputes whether stand heights are needed, which can affect the
    ''' Enabled state of the height textboxes that erstelleGestellsystemVonGUI reads.
    ''' </summary>
    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles comboGestellsystemTyp.SelectedIndexChanged
        Me.updateStaenderhoeheBenoetigt()
    End Sub
End Class
