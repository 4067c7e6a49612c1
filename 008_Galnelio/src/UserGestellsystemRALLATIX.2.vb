' Moves a RallaTix rack system between an object model and this control's selection lists, inside
' a hosting FrmGestellsystem. GestellsystemAufGUISchreiben fills the lists first and then selects
' the entry that matches each setting of the given system, falling back to the first entry.
' erstelleGestellsystemVonGUI builds a fresh RallaTix from those selections, the current roof and
' the parent's project and module. Parent must be set before either method runs, because both read
' the roof type, module, project and angle field from it.
Imports RALLATIX.Typ

Partial Public Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Backing field for Parent; it stays Nothing until the owner assigns it.
    ''' </summary>
    Private m_Parent As FrmGestellsystem

    ''' <summary>
    ''' p_VorGewaehlteDacheineckung is not read; the covering is taken from the current roof. If
    ''' p_Gestellsystem is not a RallaTix, including Nothing, a new RallaTix is used whose angle is
    ''' p_SonnenEinfallwinkelGrad.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, p_SonnenEinfallwinkelGrad As Integer, p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        Dim Daten As PVscout.Dachzeichnung.DatenDachzeichnung

        Dim gs As PVscout.BaseGestellsystem.RallaTix


        Dim IstFlachdach As Boolean


        Dim z1, z2, z3, z4 As Integer

        ' The current roof supplies the covering and is cast to DatenDachzeichnung, so it must be
        ' that type.
        Daten = CType(getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)

        initDacheindeckung()

        ' TryCast yields Nothing for any other subclass, which sends control into the default
        ' branch below.
        gs = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.RallaTix)


        If gs Is Nothing Then

            gs = New PVscout.BaseGestellsystem.RallaTix

            gs.Anstellwinkel_grad = p_SonnenEinfallwinkelGrad

        End If


        ' Flat roofs take no roof hooks. Disabling the hook list also makes
        ' erstelleGestellsystemVonGUI store Nothing as Dachhaken.
        IstFlachdach = False

        If Parent.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then

            IstFlachdach = True

        End If

        labBefestigungsmittel.Enabled = Not IstFlachdach
        comboDachhaken.Enabled = Not IstFlachdach

        ' die Eindeckung des Dachs in ihrer Liste (OK schreibt die dort gewählte ins Dach), die Typen für Dach und
        ' Eindeckung und die Haken für die Eindeckung (initDachhaken; die Routinen rief nichts)
        comboDacheindeckung.SelectedItem = Daten.Dacheindeckung
        initGestellsystemAnzahlSchienenLagen(Parent.Dachart, Daten.Dacheindeckung)
        initDachhaken(Daten.Dacheindeckung)


        ' The flags are tested in this order and the first true one wins; if none is set, the
        ' first list entry is shown.
        If gs.IstEinlagig Then

            comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_EINLAGIG

        ElseIf gs.IstZweilagig Then

            comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_ZWEILAGIG

        ElseIf gs.istEinlege Then

            comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_EINLEGE

        Else

            comboGestellsystemTyp.SelectedIndex = 0

        End If


        ' die Schienen zum gewählten Typ (initSchienen rief nichts)
        initSchienen()

        ' The hook is an interface value, so it is matched with Equals; the first equal entry is
        ' selected and the loop stops.
        If gs.Dachhaken IsNot Nothing Then

            If comboDachhaken.Items.Count > 0 Then

                For z1 = 0 To comboDachhaken.Items.Count - 1

                    If gs.Dachhaken.Equals(CType(comboDachhaken.Items.Item(z1), Galnelio.[Interface].Statik.IDachbefestigung)) Then

                        comboDachhaken.SelectedIndex = z1

                        Exit For

                    End If

                Next

            End If

        End If

        ' If no entry was selected, the first one is chosen; an empty list leaves the index at -1.
        If comboDachhaken.SelectedIndex = -1 Then

            If comboDachhaken.Items.Count > 0 Then

                comboDachhaken.SelectedIndex = 0

            End If

        End If


        ' The profile types are compared with =, so the match depends on that operator for
        ' Schienentyp.
        If gs.TraegerProfilArt IsNot Nothing Then

            If comboTraegerProfilArt.Items.Count > 0 Then

                For z2 = 0 To comboTraegerProfilArt.Items.Count - 1

                    If DirectCast(comboTraegerProfilArt.Items(z2), RALLATIX.Typ.Schienentyp) = gs.TraegerProfilArt Then

                        comboTraegerProfilArt.SelectedIndex = z2

                        Exit For

                    End If

                Next

            End If

        End If

        If comboTraegerProfilArt.SelectedIndex = -1 Then

            If comboTraegerProfilArt.Items.Count > 0 Then

                comboTraegerProfilArt.SelectedIndex = 0

            End If

        End If


        If gs.GrundProfilArt IsNot Nothing Then

            If comboGrundProfilArt.Items.Count > 0 Then

                For z3 = 0 To comboGrundProfilArt.Items.Count - 1

                    If DirectCast(comboGrundProfilArt.Items(z3), RALLATIX.Typ.Schienentyp) = gs.GrundProfilArt Then

                        comboGrundProfilArt.SelectedIndex = z3

                        Exit For

                    End If

                Next

            End If

        End If

        If comboGrundProfilArt.SelectedIndex = -1 Then

            If comboGrundProfilArt.Items.Count > 0 Then

                comboGrundProfilArt.SelectedIndex = 0

            End If

        End If


        ' The clamp list depends on the module, so it is filled before the stored clamp system is
        ' searched for.
        initKlemmen(Parent.PVModul)

        If gs.Klemmsystem IsNot Nothing Then

            If comboModulKlemmen.Items.Count > 0 Then

                For z4 = 0 To comboModulKlemmen.Items.Count - 1

                    If DirectCast(Me.comboModulKlemmen.Items.Item(z4), RALLATIX.Typ.Klemmsystem) = gs.Klemmsystem Then

                        Me.comboModulKlemmen.SelectedIndex = z4

                        Exit For

                    End If

                Next

            End If

        End If

        If comboModulKlemmen.SelectedIndex = -1 Then

            If comboModulKlemmen.Items.Count > 0 Then

                comboModulKlemmen.SelectedIndex = 0

            End If

        End If


        ' An angle outside 1 to 90 counts as unset. The roof's rack inclination is used if it is
        ' above 1; otherwise the computed sun angle is used.
        If gs.Anstellwinkel_grad < 1 Or gs.Anstellwinkel_grad > 90 Then

            Try

                If getAktuellesDach() IsNot Nothing AndAlso getAktuellesDach().Gestellsystem IsNot Nothing AndAlso getAktuellesDach().Gestellsystem.NeigungWinkel_Grad > 1 Then

                    Parent.numSonnenEinfallwinkel_grad.Value = getAktuellesDach().Gestellsystem.NeigungWinkel_Grad

                Else

                    Parent.numSonnenEinfallwinkel_grad.Value = ModPVscout.getSonnenEinfallsWinkel_grad()

                End If

            Catch ex As Exception

                Parent.numSonnenEinfallwinkel_grad.Value = Math.Min(Math.Max(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), Parent.numSonnenEinfallwinkel_grad.Minimum), Parent.numSonnenEinfallwinkel_grad.Maximum)

            End Try

        Else

            ' Angles from 1 to 90 are copied unchanged.
            Parent.numSonnenEinfallwinkel_grad.Value = gs.Anstellwinkel_grad

        End If


        cb_Vorderseite.Checked = gs.IstVorderseite

    End Sub

    ''' <summary>
    ''' Always returns a new RallaTix. When p_DatenVonOberflaecheUbernehmen is False, the selections
    ''' are skipped and gs keeps its construction defaults, but Initialize still runs with the roof
    ''' and project data and the type shown in the list. When True, the chosen covering is also
    ''' written into the current roof.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI

        Dim Daten As PVscout.Dachzeichnung.DatenDachzeichnung


        Dim gs As PVscout.BaseGestellsystem.RallaTix


        Dim DachneigungGrad As Decimal
        Dim ZLagenbreite_M, ZLagenbreite_G As Decimal

        Dim ZAbstandsverhaeltnisHorizontal As Tuple(Of Decimal, Decimal)


        Dim IstVorderseite As Boolean


        Dim Anlage As Projekt

        Dim Modul As Galnelio.Artikel.PVModul
        gs = New PVscout.BaseGestellsystem.RallaTix

        Daten = CType(getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)


        If p_DatenVonOberflaecheUbernehmen Then

            If comboGestellsystemTyp.SelectedIndex <> -1 Then

                ' The list order must follow the Montageart numbering: index 0 gives 1, index 2
                ' gives 3.
                gs.Montageart = comboGestellsystemTyp.SelectedIndex + 1

            End If

            ' The hook list is disabled on flat roofs, so Dachhaken becomes Nothing there.
            If comboDachhaken.Enabled Then

                'setzt den Wert von Dachbefestigung
                gs.Dachhaken = DirectCast(comboDachhaken.SelectedItem, Galnelio.[Interface].Statik.IDachbefestigung)

            Else

                gs.Dachhaken = Nothing

            End If


            If comboTraegerProfilArt.SelectedIndex <> -1 Then


                'setzt den Wert von ZtraegerVTyp
                gs.TraegerProfilArt = DirectCast(comboTraegerProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp)


            End If

            If comboGrundProfilArt.SelectedIndex <> -1 Then


                'setzt den Wert von ZtraegerVHorizontal
                gs.GrundProfilArt = DirectCast(comboGrundProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp)

            End If

            If comboModulKlemmen.SelectedIndex <> -1 Then

                gs.Klemmsystem = DirectCast(comboModulKlemmen.SelectedItem, RALLATIX.Typ.Klemmsystem)

            End If

            If comboDacheindeckung.SelectedIndex <> -1 Then

                ' This writes to the shared roof data, not to gs, so the change takes effect even
                ' if the returned object is discarded.
                Daten.Dacheindeckung = DirectCast(comboDacheindeckung.SelectedItem, Galnelio.Typ.Dacheindeckung)

            End If

            ' CInt rounds a Decimal to the nearest even integer on ties: 30.5 becomes 30 and 31.5
            ' becomes 32.
            If Parent.numSonnenEinfallwinkel_grad.Enabled Then

                gs.Anstellwinkel_grad = CInt(Parent.numSonnenEinfallwinkel_grad.Value)

            End If

        End If


        Anlage = Parent.Projekt

        ' Item1 = Traegerlagenbreite_M, Item2 = Traegerlagenbreite_G
        ZAbstandsverhaeltnisHorizontal = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(Anlage, Daten)
        ' Item2 feeds the G width and Item1 the M width, and Initialize receives G before M.
        ZLagenbreite_G = ZAbstandsverhaeltnisHorizontal.Item2
        ZLagenbreite_M = ZAbstandsverhaeltnisHorizontal.Item1
        Modul = Parent.PVModul
        DachneigungGrad = Daten.DachneigungGrad
        IstVorderseite = cb_Vorderseite.Checked
        Dim SelectedDachart As Galnelio.Typ.Dachart = Daten.Dachart


        ' Each list type maps to one Gestellsystem value. Only the single-layer branch and the
        ' fallback pass the roof's IstZweilagig; the other branches pass False. Any other
        ' selection is built as a single-layer clamp system.
        If DirectCast(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_EINLAGIG Then

            gs.Initialize(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, Modul, ZLagenbreite_G, ZLagenbreite_M, DachneigungGrad, Daten.Dachneigung, IstVorderseite, Daten.IstZweilagig)

        ElseIf DirectCast(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_ZWEILAGIG Then

            gs.Initialize(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, Modul, ZLagenbreite_G, ZLagenbreite_M, DachneigungGrad, Daten.Dachneigung, IstVorderseite, False)

        ElseIf DirectCast(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_EINLEGE Then

            gs.Initialize(Galnelio.Typ.Gestellsystem.Einlegesystem, Modul, ZLagenbreite_G, ZLagenbreite_M, DachneigungGrad, Daten.Dachneigung, IstVorderseite, False)

        Else

            gs.Initialize(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, Modul, ZLagenbreite_G, ZLagenbreite_M, DachneigungGrad, Daten.Dachneigung, IstVorderseite, Daten.IstZweilagig)

        End If

        Return gs

    End Function


    ''' <summary>
    ''' The hosting form; both main methods read its roof type, module, project and angle field.
    ''' </summary>
    Property Parent() As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the control itself so the form can place it.
    ''' </summary>
    ReadOnly Property MainControl() As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property


    ''' <summary>
    ''' Sets tbMontagesystemAnstellwinkel, not the parent's numSonnenEinfallwinkel_grad that the
    ''' other methods read and write.
    ''' </summary>
    Public Sub initAnstellwinkel(p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel

        tbMontagesystemAnstellwinkel.Value = p_Winkel

    End Sub

    ''' <summary>
    ''' Returns the selection in comboTraegerProfilArt, or Nothing if the list does not exist yet or
    ''' nothing is selected.
    ''' </summary>
    Public ReadOnly Property TraegerProfilArtMt As RALLATIX.Typ.Schienentyp

        Get

            If Me.comboTraegerProfilArt IsNot Nothing AndAlso Me.comboTraegerProfilArt.SelectedItem IsNot Nothing Then
                Return DirectCast(Me.comboTraegerProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp)
            End If
            Return Nothing

        End Get

    End Property
    ''' <summary>
    ''' Reads comboGrundProfilArt despite its name, and returns Nothing under the same conditions.
    ''' </summary>
    Public ReadOnly Property TraegerProfilArtGt As RALLATIX.Typ.Schienentyp

        Get

            If Me.comboGrundProfilArt IsNot Nothing AndAlso Me.comboGrundProfilArt.SelectedItem IsNot Nothing Then
                Return DirectCast(Me.comboGrundProfilArt.SelectedItem, RALLATIX.Typ.Schienentyp)
            End If
            Return Nothing

        End Get

    End Property

End Class
