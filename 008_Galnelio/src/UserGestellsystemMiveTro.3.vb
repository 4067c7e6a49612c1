' Static shims that each do one typed operation on an untyped argument for
' UserGestellsystemMiveTro: almost every member takes its target as Object, casts it with
' DirectCast to one concrete type, then reads a field, gets or sets a property, calls a method or
' attaches or detaches an event handler. The targets fall into three groups: this control's own
' child controls, general WinForms and Galnelio control settings, and data read from the current
' roof drawing and the MiveTro frame configuration. The shims hold no state. Any order the calls
' need comes from the wrapped members, for example NumericUpDown bounds before Value, or detaching
' a handler before a selection is changed in code. Because the arguments are Object, a wrong type
' shows up only at run time as InvalidCastException, and Nothing usually shows up as
' NullReferenceException at the member access.
Imports System.Runtime.CompilerServices

Partial Public Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Shims of this shape return one child control of the user control as Object, so the caller
    ''' must cast the result back to the type it expects. Passing anything other than a
    ''' UserGestellsystemMiveTro throws InvalidCastException. Nothing passes the cast and then fails
    ''' on the field read. NoInlining stops the JIT from folding the shim into its caller, so each
    ''' call keeps its own frame.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabGestellsystemTyp(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).labGestellsystemTyp
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboGestellsystemTyp(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).comboGestellsystemTyp
    End Function

    ''' <summary>
    ''' Casts only to Control, so it also serves for a group box or panel being filled, not just
    ''' this control. The returned ControlCollection is the control's live collection, so an
    ''' AddControl on it takes effect at once.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetControls(ByVal b As Object) As Object
        Return DirectCast(b, System.Windows.Forms.Control).Controls
    End Function

    ''' <summary>
    ''' b must be the collection returned by GetControls, not the control itself. WinForms removes a
    ''' control that already has a parent from that parent's collection first. The new control is
    ''' appended, which places it last in z-order.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddControl(ByVal b As Object, ByVal c As Object)
        DirectCast(b, System.Windows.Forms.Control.ControlCollection).Add(DirectCast(c, System.Windows.Forms.Control))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabBefestigungsmittel(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).labBefestigungsmittel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabGrundprofilErg(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).labGrundprofilErg
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabTraegerschieneErg(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).labTraegerschieneErg
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabGestellsystemTraegerSchiene(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).labGestellsystemTraegerSchiene
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboHolzschrauben(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).comboHolzschrauben
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabHolzSchraube(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).labHolzSchraube
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabMoeglicheBelegung(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).labMoeglicheBelegung
    End Function

    ''' <summary>
    ''' Returns the check box field as Object, ready for SetCheckBoxChecked, SetCheckBoxCheckState
    ''' or the CheckedChanged handler shims further down.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCbHolzschraube(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).cbHolzschraube
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboGestellbelegung(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).comboGestellbelegung
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblGestellbelegung(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).lblGestellbelegung
    End Function

    ''' <summary>
    ''' The group box shims cast to Galnelio.Controls.GroupBoxLanguage rather than to Control, so a
    ''' plain GroupBox is rejected with InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGroupBoxDrawFooter(ByVal b As Object, ByVal value As Boolean)
        DirectCast(b, Galnelio.Controls.GroupBoxLanguage).DrawFooter = value
    End Sub

    ''' <summary>
    ''' Padding is a structure, so the group box receives its own copy, and changing the caller's
    ''' variable afterwards does not affect the control. The same holds for SetGroupBoxPadding and
    ''' the Size in SetPanelWithPictureBoxSize.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGroupBoxMargin(ByVal b As Object, ByVal value As System.Windows.Forms.Padding)
        DirectCast(b, Galnelio.Controls.GroupBoxLanguage).Margin = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGroupBoxPadding(ByVal b As Object, ByVal value As System.Windows.Forms.Padding)
        DirectCast(b, Galnelio.Controls.GroupBoxLanguage).Padding = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelWithPictureBoxSize(ByVal b As Object, ByVal value As System.Drawing.Size)
        DirectCast(b, Galnelio.Controls.PanelWithPictureBox).Size = value
    End Sub

    ''' <summary>
    ''' c is cast with DirectCast, not converted, so it must already be a String or Nothing; a
    ''' number throws InvalidCastException where CStr would have converted it. The same rule applies
    ''' to every TextKey and TextUnit shim below.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPanelText(ByVal b As Object, ByVal c As Object)
        DirectCast(b, System.Windows.Forms.Panel).Text = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetGroupBoxTextKey(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.Controls.GroupBoxLanguage).TextKey = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTbBreiteRevisionsgang(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).tbBreiteRevisionsgang
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboBautenschutz(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).comboBautenschutz
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblBautenschutz(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).lblBautenschutz
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblSeitenblech(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).lblSeitenblech
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCbSeitenblech(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).cbSeitenblech
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblAufstaenderungsWinkel(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).lblAufstaenderungsWinkel
    End Function

    ''' <summary>
    ''' Accepts any Control and always sets Control.Visible. SetTextBoxVisible further down casts to
    ''' TextBoxDescValueUnitLanguage instead, so if that type shadows Visible, its own member runs
    ''' there.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlVisible(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, System.Windows.Forms.Control).Visible = c
    End Sub

    ''' <summary>
    ''' True gives CheckState.Checked and False gives Unchecked. An actual change raises
    ''' CheckedChanged, so a handler attached through AddCheckBoxCheckedChanged runs unless it was
    ''' removed first.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCheckBoxChecked(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, System.Windows.Forms.CheckBox).Checked = c
    End Sub

    ''' <summary>
    ''' Setting CheckState.Indeterminate makes Checked read True, so Checked alone cannot tell
    ''' Indeterminate from Checked.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCheckBoxCheckState(ByVal b As Object, ByVal c As System.Windows.Forms.CheckState)
        DirectCast(b, System.Windows.Forms.CheckBox).CheckState = c
    End Sub

    ''' <summary>
    ''' Returns the shared Cursors.Default instance typed as Object; SetControlCursor casts it back
    ''' to Cursor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDefaultCursor() As Object
        Return System.Windows.Forms.Cursors.Default
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlCursor(ByVal b As Object, ByVal c As Object)
        DirectCast(b, System.Windows.Forms.Control).Cursor = DirectCast(c, System.Windows.Forms.Cursor)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCheckBoxTextKey(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.Controls.CheckBoxLanguage).TextKey = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetNumericMaximum(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Galnelio.Controls.NumericUpDownDecimal).Maximum = Value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetNumericMaximumReal(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Galnelio.Controls.NumericUpDownDecimal).MaximumReal = Value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetNumericMinimum(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Galnelio.Controls.NumericUpDownDecimal).Minimum = Value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetNumericMinimumReal(ByVal b As Object, ByVal Value As Decimal)
        DirectCast(b, Galnelio.Controls.NumericUpDownDecimal).MinimumReal = Value
    End Sub

    ''' <summary>
    ''' Value is set through the base NumericUpDown. Outside an ISupportInitialize batch, it throws
    ''' ArgumentOutOfRangeException when c lies outside Minimum..Maximum, so the bound shims must
    ''' run first. With Maximum 90, setting 95 throws rather than clamping.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetNumericValue(ByVal b As Object, ByVal c As Decimal)
        DirectCast(b, System.Windows.Forms.NumericUpDown).Value = c
    End Sub

    ''' <summary>
    ''' The TextBoxDescValueUnitLanguage shims from here on need that exact type or a subclass.
    ''' SetConverterTextKeyValue, SetConverterUnit, SetConverterValueMaske and SetValueInBaseUnit
    ''' instead need a TextboxDescValueUnitConverterLanguage.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxAllgemeineHoehe(ByVal b As Object, ByVal value As Integer)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).AllgemeineHoehe = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlAllowDrop(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, System.Windows.Forms.Control).AllowDrop = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxAutoCompleteMode(ByVal b As Object, ByVal value As System.Windows.Forms.AutoCompleteMode)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).AutoCompleteModeTextBox = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxAutoCompleteSource(ByVal b As Object, ByVal value As System.Windows.Forms.AutoCompleteSource)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).AutoCompleteSourceTextBox = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxNotEmpty(ByVal b As Object, ByVal value As Boolean)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).NotEmpty = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxPasswordChar(ByVal b As Object, ByVal Value As Char)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).PasswordChar = Value
    End Sub

    ''' <summary>
    ''' Casts to Galnelio.UserControl, the base class of this control, so it works on this control
    ''' or on any other Galnelio.UserControl.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetUserControlTextKey(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.UserControl).TextKey = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxTextKeyDescription(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextKeyDescription = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetConverterTextKeyValue(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).TextKeyValue = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxTextUnit(ByVal b As Object, ByVal c As Object)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextUnit = DirectCast(c, String)
    End Sub

    ''' <summary>
    ''' The enum arrives as a typed parameter rather than as Object, so a wrong enum type fails at
    ''' compile time. Only the target control is checked at run time.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetConverterUnit(ByVal b As Object, ByVal value As Galnelio.Controls.UnitConverterCollection.UnitConverterEnum)
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).Unit = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetConverterValueMaske(ByVal b As Object, ByVal value As Galnelio.Globals.Enums.Maske)
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).ValueMaske = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxVisible(ByVal b As Object, ByVal value As Boolean)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).Visible = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxWidthDescription(ByVal b As Object, ByVal value As Integer)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).WidthDescription = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxWidthValue(ByVal b As Object, ByVal value As Integer)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).WidthValue = value
    End Sub

    ''' <summary>
    ''' AutoScaleMode is declared on ContainerControl. UserControl and Form qualify, while a Panel
    ''' or a plain Control throws InvalidCastException here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAutoScaleMode(ByVal b As Object, ByVal c As System.Windows.Forms.AutoScaleMode)
        DirectCast(b, System.Windows.Forms.ContainerControl).AutoScaleMode = c
    End Sub

    ''' <summary>
    ''' With True, layout requests queued while layout was suspended run immediately. With False,
    ''' the suspension is only lifted and the pending layout waits for the next layout pass.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ResumeControlLayout(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, System.Windows.Forms.Control).ResumeLayout(c)
    End Sub

    ''' <summary>
    ''' Ends a batch begun with BeginInit. For a NumericUpDown, this is where a Value assigned
    ''' during initialization is brought back within Minimum and Maximum.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub EndInitComponent(ByVal b As Object)
        DirectCast(b, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    ''' <summary>
    ''' c must be a ComboBoxLanguage.SelectedIndexChangedEventHandler, not a plain EventHandler.
    ''' RemoveHandler matches the delegate by target and method, and removing one that was never
    ''' added does nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveComboSelectedIndexChanged(ByVal b As Object, ByVal c As Object)
        RemoveHandler DirectCast(b, Galnelio.Controls.ComboBoxLanguage).SelectedIndexChanged, DirectCast(c, Galnelio.Controls.ComboBoxLanguage.SelectedIndexChangedEventHandler)
    End Sub

    ''' <summary>
    ''' Adding the same delegate twice subscribes it twice, so it then runs twice per event. Calling
    ''' the remove shim first keeps a single subscription. Together the two shims let a caller
    ''' detach the handler, change the selection in code and reattach it, so the handler does not
    ''' see that change.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddComboSelectedIndexChanged(ByVal b As Object, ByVal c As Object)
        AddHandler DirectCast(b, Galnelio.Controls.ComboBoxLanguage).SelectedIndexChanged, DirectCast(c, Galnelio.Controls.ComboBoxLanguage.SelectedIndexChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveCheckBoxCheckedChanged(ByVal b As Object, ByVal c As Object)
        RemoveHandler DirectCast(b, System.Windows.Forms.CheckBox).CheckedChanged, DirectCast(c, System.EventHandler)
    End Sub

    ''' <summary>
    ''' Same subscription rules as the combo box pair, but c must be a System.EventHandler.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddCheckBoxCheckedChanged(ByVal b As Object, ByVal c As Object)
        AddHandler DirectCast(b, System.Windows.Forms.CheckBox).CheckedChanged, DirectCast(c, System.EventHandler)
    End Sub

    ''' <summary>
    ''' Takes no control argument; the roof object is whatever ModPVscout.getAktuellesDach returns
    ''' at call time.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAktuellesDach() As Object
        Return ModPVscout.getAktuellesDach()
    End Function

    ''' <summary>
    ''' b must be a PVscout.Dachzeichnung.BaseGestellsystem. The Integer is stored as given, with no
    ''' range check in this shim.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSonnenEinfallwinkel(ByVal b As Object, ByVal value As Integer)
        DirectCast(b, PVscout.Dachzeichnung.BaseGestellsystem).SonnenEinfallwinkel_grad = value
    End Sub

    ''' <summary>
    ''' Parent is Nothing until the control is placed in a container, and it is only the immediate
    ''' container. A FrmGestellsystem cast on it, as in GetNumSonnenEinfallwinkel, succeeds only
    ''' when the control sits directly on that form.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParentControl(ByVal b As Object) As Object
        Return DirectCast(b, UserGestellsystemMiveTro).Parent
    End Function

    ''' <summary>
    ''' Calls the shared two-argument Equals reachable through Galnelio.Typ.Dachart. If that is the
    ''' one inherited from Object, two Nothing values compare True and a single Nothing gives False
    ''' instead of throwing, unlike HakenEquals.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function DachartEquals(ByVal b As Object, ByVal c As Object) As Boolean
        Return Galnelio.Typ.Dachart.Equals(b, c)
    End Function

    ''' <summary>
    ''' When a container is disabled, all its children report Enabled False without their own
    ''' setting changing, so enabling the container again restores them.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlEnabled(ByVal b As Object, ByVal c As Boolean)
        DirectCast(b, System.Windows.Forms.Control).Enabled = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachart(ByVal b As Object) As Object
        ' GetDacheindeckung and GetDachKonstruktion below cast to
        ' Galnelio.Dachzeichnung.Data.Dachzeichnung, but this one casts to
        ' PVscout.Dachzeichnung.DatenDachzeichnung. An object passed to all three must be of both
        ' types, or one of the casts throws InvalidCastException.
        Return DirectCast(b, PVscout.Dachzeichnung.DatenDachzeichnung).Dachart
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDacheindeckung(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dacheindeckung
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachKonstruktion(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachKonstruktion
    End Function

    ''' <summary>
    ''' The argument order is Dachart, Dacheindeckung, Dachkonstruktion, the values GetDachart,
    ''' GetDacheindeckung and GetDachKonstruktion return. Swapping two of them throws
    ''' InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitGestellsystemAnzahlSchienenLagen(ByVal b As Object, ByVal c As Object, ByVal e As Object, ByVal g As Object)
        DirectCast(b, UserGestellsystemMiveTro).initGestellsystemAnzahlSchienenLagen(DirectCast(c, Galnelio.Typ.Dachart), DirectCast(e, Galnelio.Typ.Dacheindeckung), DirectCast(g, Galnelio.Typ.Dachkonstruktion))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IstEinlagig(ByVal b As Object) As Boolean
        ' b is the MiveTro frame configuration, not this control. The same holds for every shim
        ' that casts to PVscout.BaseGestellsystem.MiveTro.
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).istEinlagig()
    End Function

    ''' <summary>
    ''' The item is looked up in Items by equality, so an equal but distinct object can select an
    ''' existing entry.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComboSelectedItem(ByVal b As Object, ByVal c As Object)
        DirectCast(b, System.Windows.Forms.ComboBox).SelectedItem = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IstZweilagig(ByVal b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).istZweilagig()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IstAufstaenderung(ByVal b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).istAufstaenderung()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IstAufstaenderungOstWest(ByVal b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).istAufstaenderungOstWest()
    End Function

    ''' <summary>
    ''' -1 clears the selection, and any other value must lie in 0..Count-1, or WinForms throws
    ''' ArgumentOutOfRangeException. For three items, the accepted values are -1, 0, 1 and 2.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetComboSelectedIndex(ByVal b As Object, ByVal c As Integer)
        DirectCast(b, System.Windows.Forms.ComboBox).SelectedIndex = c
    End Sub

    ''' <summary>
    ''' Returns Nothing when no item is selected, which is the case when SelectedIndex is -1.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboSelectedItem(ByVal b As Object) As Object
        Return DirectCast(b, System.Windows.Forms.ComboBox).SelectedItem
    End Function

    ''' <summary>
    ''' Unlike CallInitGestellsystemAnzahlSchienenLagen, this takes no Dachart. The third argument
    ''' is a PVscout.Gestellsystem.Gestellsystemtyp, after the Dacheindeckung and the
    ''' Dachkonstruktion.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitDachhaken(ByVal b As Object, ByVal c As Object, ByVal e As Object, ByVal g As Object)
        DirectCast(b, UserGestellsystemMiveTro).initDachhaken(DirectCast(c, Galnelio.Typ.Dacheindeckung), DirectCast(e, Galnelio.Typ.Dachkonstruktion), DirectCast(g, PVscout.Gestellsystem.Gestellsystemtyp))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachhaken(ByVal b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).Dachhaken
    End Function

    ''' <summary>
    ''' Returns Items typed as Object. GetItemsCount and GetItemAt cast it to
    ''' ComboBox.ObjectCollection, so they work only if that is the collection behind
    ''' ComboBoxLanguage.Items.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboItems(ByVal b As Object) As Object
        Return DirectCast(b, Galnelio.Controls.ComboBoxLanguage).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemsCount(ByVal b As Object) As Integer
        Return DirectCast(b, System.Windows.Forms.ComboBox.ObjectCollection).Count
    End Function

    ''' <summary>
    ''' Valid indexes run from 0 to Count-1: with Count 3, index 3 throws
    ''' ArgumentOutOfRangeException, and so does -1.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemAt(ByVal b As Object, ByVal c As Integer) As Object
        Return DirectCast(b, System.Windows.Forms.ComboBox.ObjectCollection)(c)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function HakenEquals(ByVal b As Object, ByVal c As Object) As Boolean
        ' b is the instance Equals is called on, so it must not be Nothing, and both arguments
        ' must be MiveTro.Artikel.Haken. SchraubeEquals and BautenschutzEquals follow the same
        ' rule for their types.
        Return DirectCast(b, MiveTro.Artikel.Haken).Equals(DirectCast(c, MiveTro.Artikel.Haken))
    End Function

    ''' <summary>
    ''' Gives -1 when nothing is selected, so check the result before passing it to GetItemAt, which
    ''' rejects -1.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboSelectedIndex(ByVal b As Object) As Integer
        Return DirectCast(b, System.Windows.Forms.ComboBox).SelectedIndex
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHolzschraube(ByVal b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).Holzschraube
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SchraubeEquals(ByVal b As Object, ByVal c As Object) As Boolean
        Return DirectCast(b, MiveTro.Artikel.Schraube).Equals(DirectCast(c, MiveTro.Artikel.Schraube))
    End Function

    ''' <summary>
    ''' b here is a Haken article, for example the value from GetDachhaken or a combo item, not the
    ''' MiveTro configuration.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IstHaken(ByVal b As Object) As Boolean
        Return DirectCast(b, MiveTro.Artikel.Haken).istHaken()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHolzschraubeAktiv(ByVal b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).HolzschraubeAktiv
    End Function

    ''' <summary>
    ''' Takes no values besides the control; initGestellbelegung works from the instance alone.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitGestellbelegung(ByVal b As Object)
        DirectCast(b, UserGestellsystemMiveTro).initGestellbelegung()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGestellsystemBelegung(ByVal b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).GestellsystemBelegung
    End Function

    ''' <summary>
    ''' Compares with the = operator after casting both sides, not with Equals as HakenEquals,
    ''' SchraubeEquals and BautenschutzEquals do, so Galnelio.Typ.GestellBelegung must support = for
    ''' this to compile.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GestellBelegungEquals(ByVal b As Object, ByVal c As Object) As Boolean
        Return DirectCast(b, Galnelio.Typ.GestellBelegung) = DirectCast(c, Galnelio.Typ.GestellBelegung)
    End Function

    ''' <summary>
    ''' The Integer widens to Decimal without loss when passed to SetNumericValue, so 15 becomes
    ''' 15D.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAufstaenderungswinkel(ByVal b As Object) As Integer
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).Aufstaenderungswinkel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSeitenblech(ByVal b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).Seitenblech
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitBautenschutz(ByVal b As Object)
        DirectCast(b, UserGestellsystemMiveTro).initBautenschutz()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBautenSchutz(ByVal b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).BautenSchutz
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function BautenschutzEquals(ByVal b As Object, ByVal c As Object) As Boolean
        Return DirectCast(b, MiveTro.Typ.Bautenschutz).Equals(DirectCast(c, MiveTro.Typ.Bautenschutz))
    End Function

    ''' <summary>
    ''' Returns Double, while SetValueInBaseUnit takes Decimal, so a caller must convert. Converting
    ''' a NaN or infinite Double to Decimal throws OverflowException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBreiteRevisionsgang(ByVal b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.MiveTro).BreiteRevisionsgang_mm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetValueInBaseUnit(ByVal b As Object, ByVal p_ValueInBaseUnit As Decimal)
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).setValueInBaseUnit(p_ValueInBaseUnit)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSonnenEinfallwinkel(ByVal b As Object) As Integer
        Return DirectCast(b, PVscout.Dachzeichnung.BaseGestellsystem).SonnenEinfallwinkel_grad
    End Function

    ''' <summary>
    ''' Casts to PVscout.Dachzeichnung.DatenDachzeichnung, the same type GetDachart uses. Its result
    ''' suits Get/SetSonnenEinfallwinkel only if it is a PVscout.Dachzeichnung.BaseGestellsystem.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBaseGestellsystem(ByVal b As Object) As Object
        Return DirectCast(b, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem
    End Function

    ''' <summary>
    ''' b must be the FrmGestellsystem form itself, not this user control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNumSonnenEinfallwinkel(ByVal b As Object) As Object
        Return DirectCast(b, FrmGestellsystem).numSonnenEinfallwinkel_grad
    End Function

    ''' <summary>
    ''' Takes no argument and reads the angle from ModPVscout, whereas GetSonnenEinfallwinkel reads
    ''' it from a given BaseGestellsystem instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSonnenEinfallsWinkel() As Integer
        Return ModPVscout.getSonnenEinfallsWinkel_grad()
    End Function

    ''' <summary>
    ''' b must already be a String. CDec parses it with the current culture, so under a culture with
    ''' a comma decimal separator "1,5" gives 1.5. Text that is not a number throws
    ''' InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function StringToDecimal(ByVal b As Object) As Decimal
        Return CDec(DirectCast(b, String))
    End Function
End Class
