' Writes a rack-system model into this panel's controls and is the only place here that fills them
' from a model. The public method settles the system variant first. It then has
' SystemAnzeigeAnpassen and SetPVModul refill the dependent lists. Only then does it search each
' list for the model's stored entry, because clearing a list drops its selection. Roof type, PV
' module and the tilt field all belong to the parent form, so the panel must be hosted in a
' FrmGestellsystem.
Imports Galnelio
Imports Galnelio.Typ

Partial Public Class UserGestellsystemLanvotra
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


    ''' <summary>
    ''' Shows the given rack system in the panel. A missing or non-Lanvotra system is replaced by a
    ''' new one whose tilt is the sun incidence angle. Each list selects the matching entry, or its
    ''' first entry when nothing matches and the list is not empty.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Dacheindeckung) Implements IUserGestellsystemTyp.GestellsystemAufGUISchreiben


        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim g As PVscout.BaseGestellsystem.Lanvotra
        Dim istFlachdach As Boolean
        Dim istPlan As Boolean

        ' The roof covering read here decides which rail and fastener lists are built and which
        ' fastener property of the model is matched.
        daten = CType(getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        g = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Lanvotra)

        ' kein Gestellsystem übergeben -> neues anlegen
        If g Is Nothing Then
            g = New PVscout.BaseGestellsystem.Lanvotra()
            g.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        ' Dachart checken ...
        istFlachdach = False
        ' DirectCast throws InvalidCastException if the panel sits on any other form; the same
        ' cast is repeated for the module and the tilt field further down.
        If DirectCast(Me.ParentForm, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            istFlachdach = True
        End If

        ' Flachdach: keine Haken
        Me.labBefestigungsmittel.Enabled = Not istFlachdach
        Me.comboDachhaken.Enabled = Not istFlachdach

        ' Only the plan variant sets this to True, and the flag then shapes both the hook list and
        ' the rail list through SystemAnzeigeAnpassen.
        istPlan = False

        ' Called before the variant is written below, so the type combo is prepared for the
        ' current roof type and covering.
        Me.initGestellsystemTyp(DirectCast(Me.ParentForm, FrmGestellsystem).Dachart, daten.Dacheindeckung)

        ' Systemvariante
        If g.IstEinlagig Then
            Me.comboGestellsystemTyp.Text = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_EINLAGIG.ToString()
        ElseIf g.IstZweilagig Then
            Me.comboGestellsystemTyp.Text = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_ZWEILAGIG.ToString()
        ElseIf g.IstPlan Then
            Me.comboGestellsystemTyp.Text = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN.ToString()
            istPlan = True
        Else
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If

        ' Must follow the variant choice because it needs istPlan. It clears and refills the hook,
        ' rail and fastener lists, which leaves them unselected until the loops below pick an
        ' entry.
        Me.SystemAnzeigeAnpassen(daten.Dacheindeckung, istPlan)

        ' Haken ...
        If g.Dachhaken IsNot Nothing Then
            ' The search stops at the first equal entry, so if the list holds duplicates the
            ' earliest one is shown.
            If Me.comboDachhaken.Items.Count > 0 Then
                For i As Integer = 0 To Me.comboDachhaken.Items.Count - 1
                    If g.Dachhaken.Equals(CType(Me.comboDachhaken.Items(i), Lanvotra.Artikel.Haken)) Then
                        Me.comboDachhaken.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If
        ' An index of -1 means either the model had no hook or none of the freshly built entries
        ' matched it.
        If Me.comboDachhaken.SelectedIndex = -1 Then
            If Me.comboDachhaken.Items.Count > 0 Then
                Me.comboDachhaken.SelectedIndex = 0
            End If
        End If

        ' einlagige Schiene
        If g.SchienentypEinlagig IsNot Nothing Then
            If Me.comboTraegerProfilArt.Items.Count > 0 Then
                For i As Integer = 0 To Me.comboTraegerProfilArt.Items.Count - 1
                    ' The same match-then-first-entry pattern is used for every list; an empty
                    ' list stays at -1.
                    If CType(Me.comboTraegerProfilArt.Items(i), Lanvotra.Typ.Schienentyp).Equals(g.SchienentypEinlagig) Then
                        Me.comboTraegerProfilArt.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If
        If Me.comboTraegerProfilArt.SelectedIndex = -1 Then
            If Me.comboTraegerProfilArt.Items.Count > 0 Then
                Me.comboTraegerProfilArt.SelectedIndex = 0
            End If
        End If

        ' zweilagige Schiene
        If g.SchienentypZweilagig IsNot Nothing Then
            ' The two-layer rail combo is filled from the same rail types as the single-layer one,
            ' but it is matched against its own model property.
            If Me.comboGrundProfilArt.Items.Count > 0 Then
                For i As Integer = 0 To Me.comboGrundProfilArt.Items.Count - 1
                    If CType(Me.comboGrundProfilArt.Items(i), Lanvotra.Typ.Schienentyp).Equals(g.SchienentypZweilagig) Then
                        Me.comboGrundProfilArt.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If
        If Me.comboGrundProfilArt.SelectedIndex = -1 Then
            If Me.comboGrundProfilArt.Items.Count > 0 Then
                Me.comboGrundProfilArt.SelectedIndex = 0
            End If
        End If

        ' Rebuilds the clamp list for the form's current module and preselects its first entry,
        ' which the search below replaces when the model's clamp is found.
        Me.SetPVModul(DirectCast(Me.ParentForm, FrmGestellsystem).PVModul)

        ' Klemmen
        If g.Modulklemmen IsNot Nothing Then
            If Me.comboModulKlemmen.Items.Count > 0 Then
                For i As Integer = 0 To Me.comboModulKlemmen.Items.Count - 1
                    If CType(Me.comboModulKlemmen.Items(i), Lanvotra.Typ.Klemmsystem).Equals(g.Modulklemmen) Then
                        Me.comboModulKlemmen.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If
        If Me.comboModulKlemmen.SelectedIndex = -1 Then
            If Me.comboModulKlemmen.Items.Count > 0 Then
                Me.comboModulKlemmen.SelectedIndex = 0
            End If
        End If

        ' Befestigungselemente
        Dim DachEindeckungNeu As Dacheindeckung = CType(daten.Dacheindeckung, Dacheindeckung)

        ' On trapezoidal sheet the fastener list holds BfmTrapez elements, so the model's trapez
        ' element is matched. Any other covering holds screws and is matched against
        ' Befestigungselement. Only that second branch writes Horizontalschnitt to the checkbox.
        If DachEindeckungNeu = Dacheindeckung.TRAPEZBLECH Then
            If g.BefestigungselementBfmTrapez IsNot Nothing Then
                If Me.comboHolzschraube.Items.Count > 0 Then
                    For i As Integer = 0 To Me.comboHolzschraube.Items.Count - 1
                        If CType(Me.comboHolzschraube.Items(i), Lanvotra.Typ.BefestigungselementBfmTrapez).Equals(g.BefestigungselementBfmTrapez) Then
                            Me.comboHolzschraube.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            End If
        Else
            Me.CheckBoxHorizontalschnitt.Checked = g.Horizontalschnitt
            If g.Befestigungselement IsNot Nothing Then
                If Me.comboHolzschraube.Items.Count > 0 Then
                    For i As Integer = 0 To Me.comboHolzschraube.Items.Count - 1
                        If CType(Me.comboHolzschraube.Items(i), Lanvotra.Artikel.Artikel).Equals(g.Befestigungselement) Then
                            Me.comboHolzschraube.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        ' Enabling depends only on the item count, so running it before the fallback selection
        ' gives the same result.
        Me.BefestigungDisplayMgr()

        If Me.comboHolzschraube.SelectedIndex = -1 Then
            If Me.comboHolzschraube.Items.Count > 0 Then
                Me.comboHolzschraube.SelectedIndex = 0
            End If
        End If

        ' Neigung
        If g.SonnenEinfallwinkel_grad < 1 Or g.SonnenEinfallwinkel_grad > 90 Then

            Try

                If getAktuellesDach() IsNot Nothing AndAlso getAktuellesDach().Gestellsystem IsNot Nothing Then
                    If getAktuellesDach().Gestellsystem.NeigungWinkel_Grad > 1 Then
                        DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(getAktuellesDach().Gestellsystem.NeigungWinkel_Grad)
                        ' Leaving here is harmless because the tilt is the last thing this method
                        ' sets.
                        Exit Sub
                    End If
                End If

                DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(ModPVscout.getSonnenEinfallsWinkel_grad())

            Catch ex As Exception
                ' Writing a value outside the numeric field's Minimum to Maximum range throws
                ' ArgumentOutOfRangeException, so the retry clamps the sun angle into that range.
                ' For example, 95 with a maximum of 90 becomes 90.
                DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = Math.Min(Math.Max(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Minimum), DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Maximum)
            End Try

        Else
            ' A tilt already within 1 to 90 is written unchanged.
            DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(g.SonnenEinfallwinkel_grad)
        End If

    End Sub


#Region "Von den Aufrufern abgeleitet"
    ' Die folgenden Werte und Routinen sind aus ihren Aufrufern in diesem Bildschirm geschrieben.
    Public Property TextID As String

    ' Den Horizontalschnitt gibt es nur beim Plan-System; die Haken (initDachhaken), die Schienentypen
    ' (Schienentyp.getSchienentypen) und die Befestigung für Eindeckung und Plan-Kennung, bevor der Aufrufer darin die
    ' des Systems sucht.
    Private Sub SystemAnzeigeAnpassen(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_IstPlan As Boolean)
        ' The checkbox is only hidden or shown here; its checked state is set by the caller, and
        ' only for coverings other than trapezoidal sheet.
        Me.CheckBoxHorizontalschnitt.Visible = p_IstPlan
        Me.initDachhaken(p_Dacheindeckung, p_IstPlan)
        Me.comboTraegerProfilArt.Items.Clear()
        Me.comboGrundProfilArt.Items.Clear()
        ' Each rail type object is added to both the carrier and base profile combos, so both
        ' offer the same choices.
        For Each s As Global.Lanvotra.Typ.Schienentyp In Global.Lanvotra.Typ.Schienentyp.getSchienentypen(p_Dacheindeckung, p_IstPlan)
            Me.comboTraegerProfilArt.Items.Add(s)
            Me.comboGrundProfilArt.Items.Add(s)
        Next
        ' Die Befestigung wie initSchrauben der Fassung in PVscout/Gestellsystem: auf Trapezblech seine Befestigungselemente,
        ' sonst die Holz- und Betonschrauben der Tabelle.
        Me.comboHolzschraube.Items.Clear()
        If p_Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
            ' Trapezoidal sheet gets only the frameless list of BfmTrapez elements.
            Me.comboHolzschraube.Items.AddRange(Global.Lanvotra.Typ.BefestigungselementBfmTrapez.getBefestigungselementBfmTrapezeRahmenlos())
        Else
            For Each item As Global.Lanvotra.Artikel.Schraube In ModDatenbankLanvotra.getDatabaseSchraubenLanvotra()
                ' Other screw types from the database list are left out of the fastener combo.
                If item.SchraubenTyp = Global.Lanvotra.Artikel.Schraube.enumSchraubenTyp.HolzSchraube OrElse item.SchraubenTyp = Global.Lanvotra.Artikel.Schraube.enumSchraubenTyp.Betonschraube Then
                    Me.comboHolzschraube.Items.Add(item)
                End If
            Next
        End If
    End Sub

    ' Bietet die Klemmsysteme passend zum Rahmen des Moduls an.
    Private Sub SetPVModul(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        Me.comboModulKlemmen.Items.Clear()
        ' Starts from all clamp systems. A framed or frameless module narrows the list, and a
        ' missing module or any other frame value keeps the full list.
        Dim liste As Global.Lanvotra.Typ.Klemmsystem() = Global.Lanvotra.Typ.Klemmsystem.getKlemmsysteme()
        If p_PVModul IsNot Nothing AndAlso p_PVModul.Rahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then liste = Global.Lanvotra.Typ.Klemmsystem.getKlemmsystemeRahmen()
        If p_PVModul IsNot Nothing AndAlso p_PVModul.Rahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then liste = Global.Lanvotra.Typ.Klemmsystem.getKlemmsystemeRahmenlos()
        For Each k As Global.Lanvotra.Typ.Klemmsystem In liste
            Me.comboModulKlemmen.Items.Add(k)
        Next
        ' Preselecting the first entry means the list is never left without a selection when it
        ' has items.
        If Me.comboModulKlemmen.Items.Count > 0 Then Me.comboModulKlemmen.SelectedIndex = 0
    End Sub

    ' Die Befestigung wird nur gewählt, wenn es eine gibt.
    Private Sub BefestigungDisplayMgr()
        ' An empty fastener list leaves the combo disabled, for example when the screw lookup
        ' returns no wood or concrete screws.
        Me.comboHolzschraube.Enabled = Me.comboHolzschraube.Items.Count > 0
    End Sub
#End Region

End Class
