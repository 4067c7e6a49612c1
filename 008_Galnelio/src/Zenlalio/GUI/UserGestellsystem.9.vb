' Provides shared one-line helpers for UserGestellsystem. Each takes its operands typed Object,
' casts them with DirectCast, and then does one thing: reads a field or property, sets a property,
' attaches or detaches an event handler, or calls a method on a control, a roof drawing or a rack
' system. Together they cover reading this control's labels and combo boxes, filling and selecting
' combo items, configuring the labelled text boxes, finishing layout initialisation, and passing
' roof and rack data into the init methods. Where a cast is made, an argument of the wrong runtime
' type throws InvalidCastException before any work happens, and no state is kept between calls.
Imports Zenlalio
Imports Zenlalio.Artikel
Imports Zenlalio.Typ
Imports PVscout.Gestellsystem
Imports PVscout.BaseGestellsystem
Imports PVscout.Dachzeichnung
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Gestellsystem
Imports Galnelio.CAD.CADControl
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Globals.Enums
Imports Galnelio.Typ.Settings
Imports Galnelio.Typ.User
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Namespace Zenlalio.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' This getter and the ones through GetLblAnmerkung each read one control field of a
    ''' UserGestellsystem and return it as Object, so the caller must cast it again before use. A
    ''' field that has not been assigned yet comes back as Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblModulklemmenFlachdach(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).lblModulklemmenFlachdach
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboBautenschutz(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboBautenschutz
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblBautenschutz(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).lblBautenschutz
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboVerschattungswinkel(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboVerschattungswinkel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblVerschattungswinkel(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).lblVerschattungswinkel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboGKVerfeinerung(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboGKVerfeinerung
    End Function

    ''' <summary>
    ''' tbReihenAbstand is returned by the same pattern. The Reihenabstand value read by
    ''' GetOstWestReihenabstand is a Double, so it has to become a String, as DoubleToString does,
    ''' before CallSetValueInBaseUnit can take it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTbReihenAbstand(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).tbReihenAbstand
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabGKVerfeinerung(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).labGKVerfeinerung
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblAnmerkungText(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).lblAnmerkungText
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLblAnmerkung(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).lblAnmerkung
    End Function

    ''' <summary>
    ''' Returns the shared Cursors.Default object as Object, so it can go straight into
    ''' SetControlCursor, which casts it back to Cursor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDefaultCursor() As Object
        Return Cursors.Default
    End Function

    ''' <summary>
    ''' b may be any Control, while c must be a Cursor. Any other object throws InvalidCastException
    ''' instead of being ignored.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlCursor(b As Object, c As Object)
        DirectCast(b, System.Windows.Forms.Control).Cursor = DirectCast(c, System.Windows.Forms.Cursor)
    End Sub

    ''' <summary>
    ''' FormattingEnabled is declared on ListControl, so this cast accepts more control types than
    ''' the ComboBox casts used by the other combo helpers.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetFormattingEnabled(b As Object, c As Boolean)
        DirectCast(b, ListControl).FormattingEnabled = c
    End Sub

    ''' <summary>
    ''' With Sorted set to True the ComboBox reorders the items it already holds and inserts later
    ''' ones in sort order. An index taken before the change may therefore point at a different item
    ''' afterwards.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSorted(b As Object, c As Boolean)
        DirectCast(b, ComboBox).Sorted = c
    End Sub

    ''' <summary>
    ''' The setters from here to SetWidthValue cast to TextBoxDescValueUnitLanguage.
    ''' SetTextKeyValue, SetUnit and SetValueMaske cast to TextboxDescValueUnitConverterLanguage
    ''' instead, so a control that is not of that type fails only in those three.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAllgemeineHoehe(b As Object, value As Integer)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).AllgemeineHoehe = value
    End Sub

    ''' <summary>
    ''' AllowDrop only lets drag data be dropped on the control. Nothing happens on a drop unless
    ''' drag event handlers are attached as well.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetControlAllowDrop(b As Object, c As Boolean)
        DirectCast(b, System.Windows.Forms.Control).AllowDrop = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAutoCompleteModeTextBox(b As Object, value As System.Windows.Forms.AutoCompleteMode)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).AutoCompleteModeTextBox = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetAutoCompleteSourceTextBox(b As Object, value As System.Windows.Forms.AutoCompleteSource)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).AutoCompleteSourceTextBox = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxFont(b As Object, c As Object)
        ' c must already be a System.Drawing.Font object, because DirectCast does not convert
        ' other values into a font.
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).Font = DirectCast(c, System.Drawing.Font)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetForeColorTxt(b As Object, value As System.Drawing.Color)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).ForeColorTxt = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetNotEmpty(b As Object, value As Boolean)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).NotEmpty = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetPasswordChar(b As Object, Value As Char)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).PasswordChar = Value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextBoxReadOnly(b As Object, Value As Boolean)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).ReadOnly = Value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextKey(b As Object, c As Object)
        ' Casts to Galnelio.UserControl rather than to a text box type, so it works on any control
        ' derived from it. c must be a String or Nothing.
        DirectCast(b, Galnelio.UserControl).TextKey = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextKeyDescription(b As Object, c As Object)
        ' c is cast, not converted, to String. A number or any other non-String object throws
        ' InvalidCastException here rather than being turned into text through ToString. The same
        ' holds for SetTextKeyValue and SetTextUnit.
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextKeyDescription = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextKeyValue(b As Object, c As Object)
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).TextKeyValue = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetTextUnit(b As Object, c As Object)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextUnit = DirectCast(c, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetUnit(b As Object, value As Galnelio.Controls.UnitConverterCollection.UnitConverterEnum)
        ' The unit comes in already typed as UnitConverterEnum, so only b is cast here.
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).Unit = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetValueMaske(b As Object, value As Galnelio.Globals.Enums.Maske)
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).ValueMaske = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetWidthDescription(b As Object, value As Integer)
        ' Description, unit and value widths are three separate properties, each set by its own
        ' helper. Changing one leaves the other two as they were.
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).WidthDescription = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetWidthUnit(b As Object, value As Integer)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).WidthUnit = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetWidthValue(b As Object, value As Integer)
        DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).WidthValue = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLabelTextAlign(b As Object, Value As System.Drawing.ContentAlignment)
        ' b must be a LabelLanguage. Value uses System.Drawing.ContentAlignment, the same
        ' enumeration that standard labels use for TextAlign.
        DirectCast(b, Galnelio.Controls.LabelLanguage).TextAlign = Value
    End Sub

    ''' <summary>
    ''' Same pattern as the getters above, this time for the rail length, clamp system, rail profile
    ''' and roof hook combos and their labels.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboSchienenlaenge(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboSchienenlaenge
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabSchienenlaenge(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).labSchienenlaenge
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboKlemmsystem(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboKlemmsystem
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabModulKlemmen(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).labModulKlemmen
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboGrundProfilArt(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboGrundProfilArt
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabGestellsystemGrundSchiene(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).labGestellsystemGrundSchiene
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboTraegerProfilArt(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboTraegerProfilArt
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabGestellsystemTraegerSchiene(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).labGestellsystemTraegerSchiene
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboDachhaken(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).comboDachhaken
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLabBefestigungsmittel(b As Object) As Object
        Return DirectCast(b, UserGestellsystem).labBefestigungsmittel
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboBoxItems(b As Object) As Object
        ' Items is the combo's live ObjectCollection, not a copy. Anything added through
        ' AddRangeToItems therefore shows in the combo at once.
        Return DirectCast(b, ComboBox).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddRangeToItems(b As Object, c As Object)
        ' c must be an Object array. Array covariance also lets a String array pass the cast.
        ' Items are appended in array order unless the combo is sorted.
        DirectCast(b, ComboBox.ObjectCollection).AddRange(DirectCast(c, Object()))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetContainerAutoScaleMode(b As Object, c As System.Windows.Forms.AutoScaleMode)
        ' AutoScaleMode is a ContainerControl property, and a UserControl derives from
        ' ContainerControl, so this control itself is a valid b.
        DirectCast(b, ContainerControl).AutoScaleMode = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallResumeLayout(b As Object, c As Boolean)
        ' ResumeLayout(True) runs any layout that was held back since SuspendLayout, while
        ' ResumeLayout(False) only re-enables layout without running it.
        DirectCast(b, System.Windows.Forms.Control).ResumeLayout(c)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallEndInit(b As Object)
        ' EndInit closes a BeginInit on a component that implements ISupportInitialize. b must
        ' implement that interface or the cast fails.
        DirectCast(b, ISupportInitialize).EndInit()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveComboLanguageSelectedIndexChanged(b As Object, c As Object)
        ' Removing a delegate that is not attached does nothing, but adding the same delegate
        ' twice makes it run twice per change. This is why the Add and Remove helpers need to be
        ' used in matching pairs.
        RemoveHandler DirectCast(b, Galnelio.Controls.ComboBoxLanguage).SelectedIndexChanged, DirectCast(c, Galnelio.Controls.ComboBoxLanguage.SelectedIndexChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddComboLanguageSelectedIndexChanged(b As Object, c As Object)
        ' ComboBoxLanguage's SelectedIndexChanged takes its own delegate type, so a plain
        ' EventHandler throws here. The ComboBox pair below is the one that takes EventHandler.
        AddHandler DirectCast(b, Galnelio.Controls.ComboBoxLanguage).SelectedIndexChanged, DirectCast(c, Galnelio.Controls.ComboBoxLanguage.SelectedIndexChangedEventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveComboSelectedIndexChanged(b As Object, c As Object)
        ' Setting SelectedIndex or SelectedItem in code raises SelectedIndexChanged whenever the
        ' selection actually changes. Detaching the handler around such changes keeps it from
        ' running on them.
        RemoveHandler DirectCast(b, ComboBox).SelectedIndexChanged, DirectCast(c, EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddComboSelectedIndexChanged(b As Object, c As Object)
        AddHandler DirectCast(b, ComboBox).SelectedIndexChanged, DirectCast(c, EventHandler)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetAktuellesDach() As Object
        ' Calls the module function with no arguments and returns its result untyped, as Object.
        Return ModPVscout.getAktuellesDach()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSonnenEinfallwinkel(b As Object, value As Integer)
        ' value is an Integer, so the angle reaches SonnenEinfallwinkel_grad as a whole number
        ' only.
        DirectCast(b, PVscout.Dachzeichnung.BaseGestellsystem).SonnenEinfallwinkel_grad = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParentOf(b As Object) As Object
        ' Parent is Nothing until the control has been added to a container.
        Return DirectCast(b, UserGestellsystem).Parent
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function DachartEquals(b As Object, c As Object) As Boolean
        ' No cast is applied, so both arguments reach Dachart.Equals exactly as they were given.
        Return Galnelio.Typ.Dachart.Equals(b, c)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallBringToFront(b As Object)
        ' BringToFront moves b to the top of the z-order among the controls in its parent.
        DirectCast(b, System.Windows.Forms.Control).BringToFront()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachart(b As Object) As Object
        ' Casts to DatenDachzeichnung, while GetDacheindeckung and GetDachKonstruktion cast to
        ' Galnelio.Dachzeichnung.Data.Dachzeichnung. One drawing object passed to all three must
        ' satisfy each cast.
        Return DirectCast(b, PVscout.Dachzeichnung.DatenDachzeichnung).Dachart
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDacheindeckung(b As Object) As Object
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).Dacheindeckung
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachKonstruktion(b As Object) As Object
        Return DirectCast(b, Galnelio.Dachzeichnung.Data.Dachzeichnung).DachKonstruktion
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitGestellsystem(b As Object, c As Object, e As Object, g As Object)
        ' The arguments are taken in the order Dachart, Dacheindeckung, Dachkonstruktion, matching
        ' the values read by GetDachart, GetDacheindeckung and GetDachKonstruktion. Each must be
        ' of its Galnelio.Typ type.
        DirectCast(b, UserGestellsystem).initGestellsystem(DirectCast(c, Galnelio.Typ.Dachart), DirectCast(e, Galnelio.Typ.Dacheindeckung), DirectCast(g, Galnelio.Typ.Dachkonstruktion))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstEinlagig(b As Object) As Boolean
        ' The ist helpers below all require b to be PVscout.BaseGestellsystem.Zenlalio. Any other
        ' rack system type throws InvalidCastException instead of returning False.
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istEinlagig()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSelectedItem(b As Object, c As Object)
        ' The combo selects the entry in Items that matches c.
        DirectCast(b, ComboBox).SelectedItem = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstZweilagig(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istZweilagig()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstTRfixS(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istTRfixS()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstTRfixL(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istTRfixL()
    End Function

    ''' <summary>
    ''' Each Aufstaenderung check is a separate cast and call. Testing several rack kinds one after
    ''' another repeats the cast every time.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstAufstaenderungOstWestDuo(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istAufstaenderungOstWestDuo()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstAufstaenderungDuo10(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istAufstaenderungDuo10()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstAufstaenderungDuo18(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istAufstaenderungDuo18()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstAufstaenderungOstWestBox(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istAufstaenderungOstWestBox()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallIstAufstaenderungBox(b As Object) As Boolean
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).istAufstaenderungBox()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSelectedIndex(b As Object, c As Integer)
        ' -1 clears the selection. Any value below -1 or at or above Items.Count throws
        ' ArgumentOutOfRangeException.
        DirectCast(b, ComboBox).SelectedIndex = c
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitAnstellwinkel(b As Object, p_Winkel As Integer)
        ' p_Winkel is passed to initAnstellwinkel unchanged.
        DirectCast(b, UserGestellsystem).initAnstellwinkel(p_Winkel)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetIGestellsystem(b As Object) As Object
        ' IGestellsystem is read from BaseGestellsystem. Its result only works with the ist
        ' helpers and the Zenlalio getters if it is a PVscout.BaseGestellsystem.Zenlalio.
        Return DirectCast(b, PVscout.Dachzeichnung.BaseGestellsystem).IGestellsystem
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitDachhaken(b As Object, c As Object, e As Object, g As Object)
        ' The argument order differs from CallInitGestellsystem: there is no Dachart, and a
        ' Gestellsystemtyp comes last.
        DirectCast(b, UserGestellsystem).initDachhaken(DirectCast(c, Galnelio.Typ.Dacheindeckung), DirectCast(e, Galnelio.Typ.Dachkonstruktion), DirectCast(g, PVscout.Gestellsystem.Gestellsystemtyp))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDachhaken(b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).Dachhaken
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetComboLanguageItems(b As Object) As Object
        ' GetItemsCount and GetItemAt cast to ComboBox.ObjectCollection, so they work on this
        ' result only when the collection is of that type.
        Return DirectCast(b, Galnelio.Controls.ComboBoxLanguage).Items
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemsCount(b As Object) As Integer
        Return DirectCast(b, ComboBox.ObjectCollection).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetItemAt(b As Object, c As Integer) As Object
        ' c must lie between 0 and Count - 1. With Count 3, indexes 0, 1 and 2 are valid and 3
        ' throws ArgumentOutOfRangeException.
        Return DirectCast(b, ComboBox.ObjectCollection)(c)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function HakenEquals(b As Object, c As Object) As Boolean
        ' Equals is called on b, so b must be a non-Nothing Haken. Pass the value known to exist
        ' as b and the candidate as c.
        Return DirectCast(b, Zenlalio.Artikel.Haken).Equals(DirectCast(c, Zenlalio.Artikel.Haken))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedIndex(b As Object) As Integer
        ' Returns -1 when no entry is selected, so check for it before using the result as an
        ' index.
        Return DirectCast(b, ComboBox).SelectedIndex
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitSchienen(b As Object)
        DirectCast(b, UserGestellsystem).initSchienen()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetModultraeger(b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).Modultraeger
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function SchienentypEquals(b As Object, c As Object) As Boolean
        ' Both sides are cast to Schienentyp and compared with =, so an Object holding any other
        ' type throws instead of returning False.
        Return DirectCast(b, Zenlalio.Typ.Schienentyp) = DirectCast(c, Zenlalio.Typ.Schienentyp)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetGrundtraeger(b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).Grundtraeger
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitKlemmen(b As Object, c As Object, e As Object)
        ' initKlemmen and initKlemmenFlachdach take the same PVModul and Schienentyp pair, in the
        ' same order.
        DirectCast(b, UserGestellsystem).initKlemmen(DirectCast(c, Galnelio.Artikel.PVModul), DirectCast(e, Zenlalio.Typ.Schienentyp))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetModulklemmen(b As Object) As Object
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).Modulklemmen
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function KlemmsystemEquals(b As Object, c As Object) As Boolean
        ' Works like SchienentypEquals, but for Klemmsystem: both arguments must hold a
        ' Klemmsystem.
        Return DirectCast(b, Zenlalio.Typ.Klemmsystem) = DirectCast(c, Zenlalio.Typ.Klemmsystem)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitKlemmenFlachdach(b As Object, c As Object, e As Object)
        DirectCast(b, UserGestellsystem).initKlemmenFlachdach(DirectCast(c, Galnelio.Artikel.PVModul), DirectCast(e, Zenlalio.Typ.Schienentyp))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitSchienenLaenge(b As Object, c As Object)
        DirectCast(b, UserGestellsystem).initSchienenLaenge(DirectCast(c, Zenlalio.Typ.Schienentyp))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedItem(b As Object) As Object
        ' Returns Nothing when no entry is selected.
        Return DirectCast(b, ComboBox).SelectedItem
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSchienenlaenge_mm(b As Object) As Double
        Return DirectCast(b, PVscout.BaseGestellsystem.Zenlalio).Schienenlaenge_mm
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function FormatString(b As Object, c As Object) As Object
        ' c is a single Object, so only the {0} placeholder is filled. For example, "{0} mm" with
        ' 4200.0 gives "4200 mm", while a format that uses {1} throws FormatException.
        Return String.Format(DirectCast(b, String), c)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ObjectsEqual(b As Object, c As Object, e As Boolean) As Boolean
        ' The = between two Object values uses Visual Basic's late-bound comparison on their
        ' runtime values, not reference identity.
        Return b = c
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTxtValue(b As Object) As Object
        ' txtValue is the inner value box of the composite text box, returned as Object.
        Return DirectCast(b, Galnelio.Controls.TextBoxDescValueUnitLanguage).txtValue
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetMaske(b As Object, Value As Galnelio.Globals.Enums.Maske)
        ' Maske is set on a TextBoxMaskedLanguage, which is a different setting from the
        ' ValueMaske that SetValueMaske writes on the converter text box.
        DirectCast(b, Galnelio.Controls.TextBoxMaskedLanguage).Maske = Value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallInitVerschattungswinkel(b As Object)
        DirectCast(b, UserGestellsystem).initVerschattungswinkel()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetOstWestVerschattungswinkel(b As Object) As Double
        ' The East-West and the Sued angle getters each need their own exact rack class. Passing
        ' the other class throws InvalidCastException, even though both read a property named
        ' Verschattungswickel_Grad.
        Return DirectCast(b, PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung).Verschattungswickel_Grad
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function DoubleToString(b As Double) As Object
        ' CStr formats with the current culture, so 2.5 becomes "2,5" under a comma-decimal
        ' culture and "2.5" under an English one.
        Return CStr(b)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConcatStrings(b As Object, c As Object) As Object
        ' String.Concat treats Nothing as an empty string: "15" joined with Nothing gives "15".
        ' Both arguments must be Strings or Nothing.
        Return String.Concat(DirectCast(b, String), DirectCast(c, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetOstWestReihenabstand(b As Object) As Double
        ' Reihenabstand_m is returned as a Double, so it must be turned into text, for example
        ' with DoubleToString, before it goes into a text box.
        Return DirectCast(b, PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung).Reihenabstand_m
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallSetValueInBaseUnit(b As Object, c As Object)
        ' c must be a String. Text made by DoubleToString follows the current culture, so 2.5
        ' arrives here as "2,5" under a comma-decimal culture.
        DirectCast(b, Galnelio.Controls.TextboxDescValueUnitConverterLanguage).setValueInBaseUnit(DirectCast(c, String))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSuedVerschattungswinkel(b As Object) As Double
        ' Counterpart of GetOstWestVerschattungswinkel for TRICFduoSuedAufstaenderung. Only that
        ' class passes the cast.
        Return DirectCast(b, PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).Verschattungswickel_Grad
    End Function

End Class
End Namespace
