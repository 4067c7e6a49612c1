' Turns the selections in this user control and its parent form into a configured IXRATEC
' rack-system object. The init methods fill the system, angle and roof-hook combo boxes, and
' erstelleGestellsystemVonGUI later reads those boxes back along with the parent's project, PV
' module and angle text box. The parent form must be set through Parent before the builder runs,
' because loads and the module come from it. initDachhaken reads ComboBoxSystem's current
' selection, so it only yields hooks once initGestellsystemTyp has filled and selected a system
' type.
#Region "Imports"
Imports IXRATEC.Typ
Imports IXRATEC.Artikel
Imports Galnelio
#End Region

Partial Public Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Properties"
    ''' <summary>
    ''' Backing field for Parent; it stays Nothing until the parent form assigns it.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

#End Region

#Region "read-only Properties"
    ''' <summary>
    ''' Builds the rack system for the selection in ComboBoxSystem. The type branch below runs
    ''' even when p_DatenVonOberflaecheUbernehmen is False. In that case only the defaults declared
    ''' here are passed on.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(p_DatenVonOberflaecheUbernehmen As Boolean) As WelroNo.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        ' Gestellsystem
        Dim p_Gestellsystem As New WelroNo.BaseGestellsystem.IXRATEC()
        ' Daten Dachzeichnung
        Dim l_DatenDachzeichnung As WelroNo.Dachzeichnung.DatenDachzeichnung = WelroNo.Dachzeichnung.DatenDachzeichnung.AktuelleDaten
        ' Stays Nothing unless GUI data is taken and the hook box holds a real Haken item.
        Dim l_Haken As IXRATEC.Artikel.Haken = Nothing
        ' Damit es nicht knallt
        Dim l_Schienentyp As Schienentyp = Nothing
        ' Montageart
        Dim l_MontageartZuSessionline As Boolean = False
        ' No branch below assigns this, so setzeDaten receives Nothing for the screw in every
        ' case.
        Dim l_Schraube As IXRATEC.Artikel.Schraube = Nothing
        ' Druck Setup
        Dim l_DruckSetupZB As Boolean = False
        ' Projekt
        Dim l_Projekt As Projekt = m_Parent.Projekt
        ' Schneelast und Windlast
        Dim l_Lasten As System.Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(l_Projekt, l_DatenDachzeichnung)
        ' Item1 is used as snow load and Item2 as wind load, in the order the converter's name
        ' gives them (snow at ground level, then wind).
        Dim l_Windlast As Decimal = l_Lasten.Item2
        Dim l_Schneelast As Decimal = l_Lasten.Item1
        ' Read before the GUI check, so the clamp test below dereferences it; a parent without a
        ' PV module fails there once a clamp is selected.
        Dim l_PVModul As Galnelio.Artikel.PVModul = m_Parent.PVModul
        ' Wind
        Dim l_Windgeschwindigkeit As Decimal = CDec(l_DatenDachzeichnung.Windgeschwindigkeit)
        ' Winkelmaster
        Dim l_Winkelmaster As Double = 200
        ' Edge distance and press offset below are fixed values and are never read from the GUI.
        Dim l_Randabstand As Integer = 19
        ' Pressoffset
        Dim l_Pressoffset As Integer = 10

        ' Wenn die Daten aus der Oberfläche übernommen werden sollen,
        If p_DatenVonOberflaecheUbernehmen Then
            If Me.ComboBoxSystem.SelectedIndex <> -1 Then
                ' The type number is one-based and tied to list position: the first entry (index
                ' 0) gives Typnummer 1. Reordering the list in initGestellsystemTyp changes the
                ' numbers.
                p_Gestellsystem.Typnummer = Me.ComboBoxSystem.SelectedIndex + 1
            End If

            ' The angle is only taken while the parent's text box is enabled. CInt throws on text
            ' that is not numeric.
            If m_Parent.tb_Anstellwinkel.Enabled Then
                p_Gestellsystem.Anstellwinkel_grad = CInt(m_Parent.tb_Anstellwinkel.Text)
            End If

            If Me.comboDachhaken.SelectedIndex <> -1 Then
                ' The hook box can hold plain text placeholders (see initDachhaken for the REDUCE
                ' types), so only real Haken items are taken.
                If TypeOf Me.comboDachhaken.SelectedItem Is IXRATEC.Artikel.Haken Then
                    l_Haken = CType(Me.comboDachhaken.SelectedItem, IXRATEC.Artikel.Haken)
                End If
            End If

            If Me.cb_Schienentyp.SelectedIndex <> -1 Then
                ' Cast without a type check: the rail box must hold Schienentyp items only.
                l_Schienentyp = CType(Me.cb_Schienentyp.SelectedItem, Schienentyp)
            End If

            ' The pressure setup flag depends on module frame and clamp together. Frameless
            ' modules need LAMINAT_ALUMINIUM_ELOXIERT, and framed ones need ALUMINIUM_ELOXIERT.
            ' Any other pair leaves it False.
            If Me.comboModulKlemmen.SelectedIndex <> -1 Then
                ' PV-Modul Typ ist RAHMENLOS
                If l_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                    If CType(Me.comboModulKlemmen.SelectedItem, Klemmsystem) = Klemmsystem.LAMINAT_ALUMINIUM_ELOXIERT Then
                        ' Druck Setup
                        l_DruckSetupZB = True
                    End If
                Else
                    If CType(Me.comboModulKlemmen.SelectedItem, Klemmsystem) = Klemmsystem.ALUMINIUM_ELOXIERT Then
                        ' Druck Setup
                        l_DruckSetupZB = True
                    End If
                End If
            End If

            ' Overwrites the default of 200 whenever GUI data is taken.
            l_Winkelmaster = Me.tb_Winkelmaster.getValueAsDouble(0)
        End If

        ' The branch follows the selected item itself, not the index read above. Each branch maps
        ' a manager type constant to the matching IXRATEC type, and all pass the same loads and
        ' roof data.
        If CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_RELAY_EINLAGIG Then
            p_Gestellsystem.setzeDaten(IXRATEC.Typ.Gestellsystem.IXRATEC_RELAY_EINLAGIG, l_PVModul, l_Windlast, l_Schneelast, l_Windgeschwindigkeit, l_DatenDachzeichnung.Dachneigung, l_DatenDachzeichnung.Gebaeudehoehe, l_Haken, l_Schraube, l_MontageartZuSessionline, l_Schienentyp, l_DruckSetupZB, l_Randabstand, l_Pressoffset, l_Winkelmaster, l_DatenDachzeichnung.Gelaendekategorie)

        ElseIf CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_REDUCE_EINLAGIG_TRAPEZ Then
            ' Hook is passed as Nothing because this type only shows a text entry in the hook box.
            p_Gestellsystem.setzeDaten(IXRATEC.Typ.Gestellsystem.IXRATEC_REDUCE_CLASSIC_EINLAGIG_TRAPEZ, l_PVModul, l_Windlast, l_Schneelast, l_Windgeschwindigkeit, l_DatenDachzeichnung.Dachneigung, l_DatenDachzeichnung.Gebaeudehoehe, Nothing, l_Schraube, l_MontageartZuSessionline, l_Schienentyp, l_DruckSetupZB, l_Randabstand, l_Pressoffset, l_Winkelmaster, l_DatenDachzeichnung.Gelaendekategorie)

        ElseIf CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ Then
            ' Same as the classic REDUCE branch: no hook is passed.
            p_Gestellsystem.setzeDaten(IXRATEC.Typ.Gestellsystem.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ, l_PVModul, l_Windlast, l_Schneelast, l_Windgeschwindigkeit, l_DatenDachzeichnung.Dachneigung, l_DatenDachzeichnung.Gebaeudehoehe, Nothing, l_Schraube, l_MontageartZuSessionline, l_Schienentyp, l_DruckSetupZB, l_Randabstand, l_Pressoffset, l_Winkelmaster, l_DatenDachzeichnung.Gelaendekategorie)

        ElseIf CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_REJECTBA_AUFSTAENDERUNG Then
            p_Gestellsystem.setzeDaten(IXRATEC.Typ.Gestellsystem.IXRATEC_REJECTBA_AUFSTAENDERUNG, l_PVModul, l_Windlast, l_Schneelast, l_Windgeschwindigkeit, l_DatenDachzeichnung.Dachneigung, l_DatenDachzeichnung.Gebaeudehoehe, l_Haken, l_Schraube, l_MontageartZuSessionline, l_Schienentyp, l_DruckSetupZB, l_Randabstand, l_Pressoffset, l_Winkelmaster, l_DatenDachzeichnung.Gelaendekategorie)

        ElseIf CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST Then
            ' This type always uses a rail looked up by designation, so any rail chosen in
            ' cb_Schienentyp is replaced here.
            l_Schienentyp = Schienentyp.getSchienentypVonBezeichnung("")
            p_Gestellsystem.setzeDaten(IXRATEC.Typ.Gestellsystem.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST, l_PVModul, l_Windlast, l_Schneelast, l_Windgeschwindigkeit, l_DatenDachzeichnung.Dachneigung, l_DatenDachzeichnung.Gebaeudehoehe, l_Haken, l_Schraube, l_MontageartZuSessionline, l_Schienentyp, l_DruckSetupZB, l_Randabstand, l_Pressoffset, l_Winkelmaster, l_DatenDachzeichnung.Gelaendekategorie)

        Else
            ' Any other selection is built with RELAY_EINLAGIG data.
            p_Gestellsystem.setzeDaten(IXRATEC.Typ.Gestellsystem.IXRATEC_RELAY_EINLAGIG, l_PVModul, l_Windlast, l_Schneelast, l_Windgeschwindigkeit, l_DatenDachzeichnung.Dachneigung, l_DatenDachzeichnung.Gebaeudehoehe, l_Haken, l_Schraube, l_MontageartZuSessionline, l_Schienentyp, l_DruckSetupZB, l_Randabstand, l_Pressoffset, l_Winkelmaster, l_DatenDachzeichnung.Gelaendekategorie)
        End If

        Return p_Gestellsystem

    End Function
#End Region

#Region "Standard Properties Region"
#Region "Parent"
    ''' <summary>
    ''' Must be set before erstelleGestellsystemVonGUI runs, since that method reads Projekt,
    ''' PVModul and tb_Anstellwinkel through it.
    ''' </summary>
    Public Property Parent() As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property
#End Region
#Region "MainControl"
    ''' <summary>
    ''' The control exposes itself so the parent can host it through the interface.
    ''' </summary>
    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property
#End Region
#End Region

#Region "Allgemeine Funktionen und Methoden"

    ''' <summary>
    ''' A nonzero angle locks the box to that single value. A zero angle leaves the existing items
    ''' and enabled state unchanged.
    ''' </summary>
    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel

        ' Anstellwinkel
        If p_Winkel <> 0 Then
            Me.cb_Anstellwinkel.Items.Clear()
            Me.cb_Anstellwinkel.Items.Add(p_Winkel)
            Me.cb_Anstellwinkel.SelectedIndex = 0
            Me.cb_Anstellwinkel.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the hooks from the IXRATEC hook table that are available and listed as suitable for
    ''' the roof covering. Entries whose text is empty are dropped without further checks.
    ''' </summary>
    Private Function getBFMsFuerDacheindeckung(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung) As List(Of IXRATEC.Artikel.Haken)
        Dim l_DacheindeckungFuerPruefung As Galnelio.Typ.Dacheindeckung = p_Dacheindeckung
        ' Some coverings are checked as related ones. TEGALIT is checked as BIBERSCHWANZ, and both
        ' BITUMEN and BITUMENBAHN as WELLETERNIT. So for a TEGALIT roof, a hook listing only
        ' BIBERSCHWANZ is still included.
        If p_Dacheindeckung = WelroNo.Typ.Dacheindeckung.TEGALIT Then
            l_DacheindeckungFuerPruefung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ
        ElseIf p_Dacheindeckung = WelroNo.Typ.Dacheindeckung.BITUMEN OrElse p_Dacheindeckung = Galnelio.Typ.Dacheindeckung.BITUMENBAHN Then
            l_DacheindeckungFuerPruefung = Galnelio.Typ.Dacheindeckung.WELLETERNIT
        End If

        Dim l_Liste As New List(Of IXRATEC.Artikel.Haken)
        For Each l_Haken In ModDatenbankIXRATEC.getDatabaseHakenIXRATEC()
            Dim l_DacheindeckungPasst As Boolean = False
            For Each l_Eindeckung In l_Haken.GeeigneteDacheindeckungstypen
                If l_DacheindeckungFuerPruefung.Equals(l_Eindeckung) Then
                    l_DacheindeckungPasst = True
                    Exit For
                End If
            Next
            ' Availability is checked before the covering match. Only hooks that pass both tests
            ' reach the list.
            If Not String.IsNullOrEmpty(l_Haken.ToString) Then
                If Not l_Haken.ArtikelIstVerfuegbar Then
                    Continue For

                ElseIf Not l_DacheindeckungPasst Then
                    Continue For

                Else
                    l_Liste.Add(l_Haken)
                End If
            End If
        Next

        Return l_Liste
    End Function

    Private Sub initGestellsystemTyp(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung)
        ' Rebuilds the list from scratch. The order returned by getMoeglicheTypen fixes the index
        ' that erstelleGestellsystemVonGUI turns into Typnummer.
        Me.ComboBoxSystem.Items.Clear()

        'Ermitteln, welche Gestellsystemtypen sich für die vorhandene Dachart/Abdeckung eignen
        For Each l_Gestellsystemtyp As WelroNo.Gestellsystem.Gestellsystemtyp In WelroNo.Gestellsystem.GestellsystemManager.getMoeglicheTypen(WelroNo.Gestellsystem.Hersteller.IXRATEC, p_Dachart, p_Eindeckung)
            Me.ComboBoxSystem.Items.Add(l_Gestellsystemtyp)
        Next

        'Wenn noch kein Gestellsystemtyp gewählt ist, den ersten wählen
        If Me.ComboBoxSystem.Items.Count > 0 Then
            ' A selection is only made when none exists, so an empty list leaves the box without a
            ' selection.
            If Me.ComboBoxSystem.SelectedIndex = -1 Then
                Me.ComboBoxSystem.SelectedIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the hook box for the currently selected system type, so it must run after
    ''' initGestellsystemTyp.
    ''' </summary>
    Private Sub initDachhaken(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung)

        Me.comboDachhaken.Items.Clear()

        ' Only RELAY_EINLAGIG offers real hooks filtered by roof covering. The two REDUCE types
        ' get one text entry each, and other types leave the box empty.
        If CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_RELAY_EINLAGIG Then

            For Each l_Haken In getBFMsFuerDacheindeckung(p_Dacheindeckung)
                Me.comboDachhaken.Items.Add(l_Haken)

            Next
        ElseIf CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_REDUCE_EINLAGIG_TRAPEZ Then
            Me.comboDachhaken.Items.Add(String.Format(""))

        ElseIf CType(Me.ComboBoxSystem.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp) = WelroNo.Gestellsystem.GestellsystemManager.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ Then
            Me.comboDachhaken.Items.Add(Galnelio.Sprache.Sprache.getText(""))

        End If
        ' Selects the first entry so the builder sees a non-negative index. It then takes a hook
        ' only if that entry is a Haken.
        If Me.comboDachhaken.Items.Count > 0 Then
            Me.comboDachhaken.SelectedIndex = 0
        End If

    End Sub

#End Region

End Class
