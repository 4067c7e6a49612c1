' Static forwarding helpers let code that holds only Object references drive this location control
' and what it works with: its UserStandortAuswahl child, styled labels and panels, combo boxes,
' check boxes, the project with its Standort, and the control's event delegates. Each helper casts
' its arguments with DirectCast to the one concrete type it expects. It then sets one property,
' calls one method or invokes one delegate. A wrong runtime type raises InvalidCastException, and
' a Nothing target raises NullReferenceException at the member access. No state is kept here, and
' any required call order is that of the forwarded methods themselves.
Imports Galnelio.Lastberechnung
Imports Galnelio.Standort.Typ
Imports Galnelio.Typ
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Interface

Namespace Galnelio.Controls

    Partial Public Class UserStandort
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame
        Implements IReloadable

#Region "Hilfsmethoden"
        ''' <summary>
        ''' The visibility setters for continent, country, region, place and supplier each cast the
        ''' first argument to UserStandortAuswahl and assign one Boolean property. Any other type,
        ''' including a plain Windows Forms control, fails the cast instead of being ignored.
        ''' </summary>
        Friend Shared Sub SetKontinentVisible(auswahl As Object, value As Boolean)
            DirectCast(auswahl, UserStandortAuswahl).KontinentVisible = value
        End Sub

        Friend Shared Sub SetLandVisible(auswahl As Object, value As Boolean)
            DirectCast(auswahl, UserStandortAuswahl).LandVisible = value
        End Sub

        Friend Shared Sub SetRegionVisible(auswahl As Object, value As Boolean)
            DirectCast(auswahl, UserStandortAuswahl).RegionVisible = value
        End Sub

        Friend Shared Sub SetOrtVisible(auswahl As Object, value As Boolean)
            DirectCast(auswahl, UserStandortAuswahl).OrtVisible = value
        End Sub

        Friend Shared Sub SetLieferantVisible(auswahl As Object, value As Boolean)
            DirectCast(auswahl, UserStandortAuswahl).LieferantVisible = value
        End Sub

        ''' <summary>
        ''' Size is a structure, so the assigned ComboSize is a copy of the caller's value. Changing
        ''' the caller's variable afterwards does not alter the size already set.
        ''' </summary>
        Friend Shared Sub SetAuswahlComboSize(auswahl As Object, value As Size)
            DirectCast(auswahl, UserStandortAuswahl).ComboSize = value
        End Sub

        ''' <summary>
        ''' Whatever the style call returns comes back typed as Object, so callers must cast it
        ''' before using any of its members.
        ''' </summary>
        Friend Shared Function GetDefaultMediumBoldFont() As Object
            Return Style.Font.Allgemein.getDefaultMediumBoldFont()
        End Function

        ''' <summary>
        ''' The flag is read from ModStyleVerwaltung on every call and nothing is cached in this
        ''' class, so the result follows that setting at the time of the call.
        ''' </summary>
        Friend Shared Function IsPVscout20Design() As Boolean
            Return ModStyleVerwaltung.PVscout20Design()
        End Function

        Friend Shared Function GetButtonForeColor() As Color
            Return Style.Color.Button.getButtonForeColor()
        End Function

        ''' <summary>
        ''' The argument must be a Galnelio.Controls.Label. A plain Windows Forms Label fails the
        ''' cast. The same applies to the Panel overload below.
        ''' </summary>
        Friend Shared Sub SetLabelBaseForecolor(label As Object, p_color As Color)
            DirectCast(label, Galnelio.Controls.Label).setMyBaseForecolor(p_color)
        End Sub

        ''' <summary>
        ''' Color is a structure, so the caller receives a copy of the style color. Later changes in
        ''' the style are not reflected in a value already fetched.
        ''' </summary>
        Friend Shared Function GetRegKartenDefaultBackColor() As Color
            Return Style.Color.Allgemein.getRegKartenDefaultBackColor()
        End Function

        ''' <summary>
        ''' The back-color helpers call setMyBaseBackcolor on the project's own Label or Panel types
        ''' rather than assigning BackColor. An argument of the plain Windows Forms type fails the
        ''' cast.
        ''' </summary>
        Friend Shared Sub SetLabelBaseBackcolor(label As Object, p_color As Color)
            DirectCast(label, Galnelio.Controls.Label).setMyBaseBackcolor(p_color)
        End Sub

        Friend Shared Sub SetPanelBaseBackcolor(panel As Object, p_color As Color)
            DirectCast(panel, Galnelio.Controls.Panel).setMyBaseBackcolor(p_color)
        End Sub

        ''' <summary>
        ''' In Windows Forms, setting Enabled to False on a container also makes every child control
        ''' report Enabled as False until the container is enabled again.
        ''' </summary>
        Friend Shared Sub SetControlEnabled(control As Object, enabled As Boolean)
            DirectCast(control, System.Windows.Forms.Control).Enabled = enabled
        End Sub

        Friend Shared Function GetNavHeaderBackColorLeft() As Color
            Return Style.Color.Nav.getNavHeaderBackColorLeft()
        End Function

        ''' <summary>
        ''' The second argument must be a Control.ControlCollection, such as the Controls property
        ''' of some control. setBorderStyle then runs on the given UserStandort instance with that
        ''' collection.
        ''' </summary>
        Friend Shared Sub CallSetBorderStyle(standort As Object, controls As Object)
            DirectCast(standort, UserStandort).setBorderStyle(DirectCast(controls, System.Windows.Forms.Control.ControlCollection))
        End Sub

        ''' <summary>
        ''' HasChildren is True when the control's Controls collection holds at least one control. A
        ''' recursive walk over nested controls can use it as its stop condition.
        ''' </summary>
        Friend Shared Function ControlHasChildren(control As Object) As Boolean
            Return DirectCast(control, System.Windows.Forms.Control).HasChildren
        End Function

        ''' <summary>
        ''' Replaces the UserStandortAuswahl1 reference on the target instance. This helper neither
        ''' disposes the previous selector nor removes it from any Controls collection.
        ''' </summary>
        Friend Shared Sub AssignUserStandortAuswahl(standort As Object, auswahl As Object)
            DirectCast(standort, UserStandort).UserStandortAuswahl1 = DirectCast(auswahl, UserStandortAuswahl)
        End Sub

        ''' <summary>
        ''' Each location setter copies one Point into one UserStandortAuswahl property. For
        ''' example, passing New Point(10, 40) to SetComboLandLocation assigns X = 10 and Y = 40 to
        ''' ComboLandLocation.
        ''' </summary>
        Friend Shared Sub SetComboKontinentLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).ComboKontinentLocation = value
        End Sub

        Friend Shared Sub SetComboLandLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).ComboLandLocation = value
        End Sub

        Friend Shared Sub SetComboOrtLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).ComboOrtLocation = value
        End Sub

        Friend Shared Sub SetComboRegionLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).ComboRegionLocation = value
        End Sub

        Friend Shared Sub SetAuswahlLabelSize(auswahl As Object, value As Size)
            DirectCast(auswahl, UserStandortAuswahl).LabelSize = value
        End Sub

        Friend Shared Sub SetLabLandLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).LabLandLocation = value
        End Sub

        Friend Shared Sub SetLabOrtLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).LabOrtLocation = value
        End Sub

        Friend Shared Sub SetLabRegionLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).LabRegionLocation = value
        End Sub

        Friend Shared Sub SetLieferantComboLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).LieferantComboLocation = value
        End Sub

        Friend Shared Sub SetLieferantLabLocation(auswahl As Object, value As Point)
            DirectCast(auswahl, UserStandortAuswahl).LieferantLabLocation = value
        End Sub

        ''' <summary>
        ''' The Invoke helpers require the handler to be exactly the matching delegate type declared
        ''' on UserStandort. A Nothing handler, as when an event has no subscribers, fails at Invoke
        ''' with NullReferenceException, so callers must check for Nothing first. Example:
        ''' InvokeStadtabstandChanged(h, 2.5) calls h(2.5), and with a multicast delegate every
        ''' attached handler receives 2.5, in subscription order.
        ''' </summary>
        Friend Shared Sub InvokeStadtabstandChanged(handler As Object, p_Value As Double)
            DirectCast(handler, UserStandort.StadtabstandChangedEventHandler).Invoke(p_Value)
        End Sub

        Friend Shared Sub InvokeKuestenabstandChanged(handler As Object, p_Value As Double)
            DirectCast(handler, UserStandort.KuestenabstandChangedEventHandler).Invoke(p_Value)
        End Sub

        ''' <summary>
        ''' A Nothing project is not turned into a Nothing result. The cast yields Nothing, and
        ''' reading Standort then throws NullReferenceException.
        ''' </summary>
        Friend Shared Function GetProjektStandort(projektObjekt As Object) As Object
            Return DirectCast(projektObjekt, Projekt).Standort
        End Function

        Friend Shared Function GetStandortIDKontinent(standortObjekt As Object) As Object
            Return DirectCast(standortObjekt, Galnelio.Standort.Standort).IDKontinent
        End Function

        Friend Shared Function GetStandortIDLand(standortObjekt As Object) As Object
            Return DirectCast(standortObjekt, Galnelio.Standort.Standort).IDLand
        End Function

        ''' <summary>
        ''' The two Object arguments are cast to String. A Nothing argument stays Nothing and is
        ''' forwarded, while any non-String value throws InvalidCastException. The same rule holds
        ''' for CallSetLocKuestenabstand and for the String parameters of the Invoke helpers below.
        ''' </summary>
        Friend Shared Sub CallSetVisibleManuelleLasteingabe(standort As Object, first As Object, second As Object)
            DirectCast(standort, UserStandort).setVisibleManuelleLasteingabe(DirectCast(first, String), DirectCast(second, String))
        End Sub

        Friend Shared Sub CallSetPositionYForParameter(standort As Object)
            DirectCast(standort, UserStandort).set_Position_y_for_parameter()
        End Sub

        ''' <summary>
        ''' p_Unten is forwarded unchanged together with the two Strings, in the order
        ''' setLocKuestenabstand declares them.
        ''' </summary>
        Friend Shared Sub CallSetLocKuestenabstand(standort As Object, p_Unten As Boolean, first As Object, second As Object)
            DirectCast(standort, UserStandort).setLocKuestenabstand(p_Unten, DirectCast(first, String), DirectCast(second, String))
        End Sub

        ''' <summary>
        ''' In Windows Forms, assigning -1 clears the selection, and an index outside 0 to
        ''' Items.Count - 1 throws ArgumentOutOfRangeException. A real change raises
        ''' SelectedIndexChanged synchronously, so the combo's handlers run before this helper
        ''' returns.
        ''' </summary>
        Friend Shared Sub SetComboSelectedIndex(combo As Object, index As Integer)
            DirectCast(combo, ComboBox).SelectedIndex = index
        End Sub

        ''' <summary>
        ''' Returns its argument unchanged with no cast, so a boxed value comes back as the same
        ''' boxed instance.
        ''' </summary>
        Friend Shared Function PassValue(value As Object) As Object
            Return value
        End Function

        ''' <summary>
        ''' Unlike the distance events, TieflandChanged also takes a sender. The sender passed here
        ''' is what subscribers see as the event source.
        ''' </summary>
        Friend Shared Sub InvokeTieflandChanged(handler As Object, sender As Object, p_Value As Boolean)
            DirectCast(handler, UserStandort.TieflandChangedEventHandler).Invoke(sender, p_Value)
        End Sub

        ''' <summary>
        ''' Pairs with CallAddZoneComboHandler further down. Both only forward, so keeping removal
        ''' and re-adding balanced is left to the caller.
        ''' </summary>
        Friend Shared Sub CallRemoveZoneComboHandler(standort As Object)
            DirectCast(standort, UserStandort).remove_Zone_ComboHandler()
        End Sub

        Friend Shared Sub CallDeselectGK(standort As Object)
            DirectCast(standort, UserStandort).deselectGK()
        End Sub

        Friend Shared Sub CallActivateGKPics(standort As Object)
            DirectCast(standort, UserStandort).activateGKPics()
        End Sub

        Friend Shared Function GetTextBoxFont(textBox As Object) As Object
            Return DirectCast(textBox, Galnelio.Controls.TextBoxDescValueUnitLanguage).Font
        End Function

        ''' <summary>
        ''' Operators.CompareString returns a negative number, zero or a positive number, and it
        ''' compares Nothing as an empty string. With textCompare True, case is ignored:
        ''' CompareStrings("Berlin", "BERLIN", True) gives 0, while False gives a non-zero result.
        ''' Both arguments must be String or Nothing.
        ''' </summary>
        Friend Shared Function CompareStrings(left As Object, right As Object, textCompare As Boolean) As Integer
            Return Microsoft.VisualBasic.CompilerServices.Operators.CompareString(DirectCast(left, String), DirectCast(right, String), textCompare)
        End Function

        ''' <summary>
        ''' The country helpers come in groups: a GK initializer, an SZ_WZ initializer and a
        ''' zeige...An method, each forwarded without arguments. Nothing here enforces an order
        ''' among the three, and the CZ and EUR groups have only a GK initializer.
        ''' </summary>
        Friend Shared Sub CallInitGKDE(standort As Object)
            DirectCast(standort, UserStandort).init_GK_DE()
        End Sub

        Friend Shared Sub CallInitSZWZDE(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_DE()
        End Sub

        Friend Shared Sub CallZeigeDeutschlandAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeDeutschlandAn()
        End Sub

        ''' <summary>
        ''' Sets BegrenzungEinspeisewirkleistungBeachten directly on the Projekt passed in. Neither
        ''' its Standort nor any control is touched.
        ''' </summary>
        Friend Shared Sub SetBegrenzungEinspeisewirkleistung(projektObjekt As Object, value As Boolean)
            DirectCast(projektObjekt, Projekt).BegrenzungEinspeisewirkleistungBeachten = value
        End Sub

        ''' <summary>
        ''' BringToFront moves the control to the front of its parent's z-order, so it draws above
        ''' overlapping siblings. Its Visible state is not changed.
        ''' </summary>
        Friend Shared Sub CallBringToFront(control As Object)
            DirectCast(control, System.Windows.Forms.Control).BringToFront()
        End Sub

        Friend Shared Sub CallInitGKTR(standort As Object)
            DirectCast(standort, UserStandort).init_GK_TR()
        End Sub

        Friend Shared Sub CallInitSZWZTR(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_TR()
        End Sub

        Friend Shared Sub CallZeigeTuerkeiAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeTuerkeiAn()
        End Sub

        ''' <summary>
        ''' In this group, the GK helper forwards to init_GK_GB while the SZ_WZ helper forwards to
        ''' init_SZ_WZ_UK, so a search by one code finds only one of them.
        ''' </summary>
        Friend Shared Sub CallInitGKGB(standort As Object)
            DirectCast(standort, UserStandort).init_GK_GB()
        End Sub

        Friend Shared Sub CallInitSZWZUK(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_UK()
        End Sub

        Friend Shared Sub CallZeigeEnglandAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeEnglandAn()
        End Sub

        Friend Shared Sub CallInitGKIT(standort As Object)
            DirectCast(standort, UserStandort).init_GK_IT()
        End Sub

        Friend Shared Sub CallInitSZWZIT(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_IT()
        End Sub

        Friend Shared Sub CallZeigeItalienAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeItalienAn()
        End Sub

        Friend Shared Sub CallInitGKFR(standort As Object)
            DirectCast(standort, UserStandort).init_GK_FR()
        End Sub

        Friend Shared Sub CallInitSZWZFR(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_FR()
        End Sub

        Friend Shared Sub CallZeigeFrankreichAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeFrankreichAn()
        End Sub

        Friend Shared Sub CallInitGKES(standort As Object)
            DirectCast(standort, UserStandort).init_GK_ES()
        End Sub

        Friend Shared Sub CallInitSZWZES(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_ES()
        End Sub

        Friend Shared Sub CallZeigeSpanienAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeSpanienAn()
        End Sub

        Friend Shared Sub CallInitGKCZ(standort As Object)
            DirectCast(standort, UserStandort).init_GK_CZ()
        End Sub

        Friend Shared Sub CallInitGKAT(standort As Object)
            DirectCast(standort, UserStandort).init_GK_AT()
        End Sub

        Friend Shared Sub CallInitSZWZAT(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_AT()
        End Sub

        Friend Shared Sub CallZeigeOesterreichAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeOesterreichAn()
        End Sub

        Friend Shared Sub CallInitGKCH(standort As Object)
            DirectCast(standort, UserStandort).init_GK_CH()
        End Sub

        Friend Shared Sub CallInitSZWZCH(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_CH()
        End Sub

        Friend Shared Sub CallZeigeSchweizAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeSchweizAn()
        End Sub

        ''' <summary>
        ''' The Is...StatikStandortSichtbar helpers each return one flag from ModStyleVerwaltung. In
        ''' this region only LI, SK, GR, BE, NL and PL have such a flag helper.
        ''' </summary>
        Friend Shared Function IsLIStatikStandortSichtbar() As Boolean
            Return ModStyleVerwaltung.zeigeLIAlsStatikStandortAn()
        End Function

        Friend Shared Sub CallInitGKLI(standort As Object)
            DirectCast(standort, UserStandort).init_GK_LI()
        End Sub

        Friend Shared Sub CallInitSZWZLI(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_LI()
        End Sub

        Friend Shared Sub CallZeigeLichtensteinAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeLichtensteinAn()
        End Sub

        Friend Shared Function IsSKStatikStandortSichtbar() As Boolean
            Return ModStyleVerwaltung.zeigeSKAlsStatikStandortAn()
        End Function

        Friend Shared Sub CallInitGKSK(standort As Object)
            DirectCast(standort, UserStandort).init_GK_SK()
        End Sub

        Friend Shared Sub CallInitSZWZSK(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_SK()
        End Sub

        Friend Shared Sub CallZeigeSlowakeiAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeSlowakeiAn()
        End Sub

        Friend Shared Function IsGRStatikStandortSichtbar() As Boolean
            Return ModStyleVerwaltung.zeigeGRAlsStatikStandortAn()
        End Function

        Friend Shared Sub CallInitGKGR(standort As Object)
            DirectCast(standort, UserStandort).init_GK_GR()
        End Sub

        Friend Shared Sub CallInitSZWZGR(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_GR()
        End Sub

        Friend Shared Sub CallZeigeGriechenlandAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeGriechenlandAn()
        End Sub

        Friend Shared Function IsBEStatikStandortSichtbar() As Boolean
            Return ModStyleVerwaltung.zeigeBEAlsStatikStandortAn()
        End Function

        Friend Shared Sub CallInitGKBE(standort As Object)
            DirectCast(standort, UserStandort).init_GK_BE()
        End Sub

        Friend Shared Sub CallInitSZWZBE(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_BE()
        End Sub

        Friend Shared Sub CallZeigeBelgienAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeBelgienAn()
        End Sub

        Friend Shared Function IsNLStatikStandortSichtbar() As Boolean
            Return ModStyleVerwaltung.zeigeNLAlsStatikStandortAn()
        End Function

        Friend Shared Sub CallInitGKNL(standort As Object)
            DirectCast(standort, UserStandort).init_GK_NL()
        End Sub

        Friend Shared Sub CallInitSZWZNL(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_NL()
        End Sub

        Friend Shared Sub CallZeigeNiederlandeAn(standort As Object)
            DirectCast(standort, UserStandort).zeigeNiederlandeAn()
        End Sub

        Friend Shared Function IsPLStatikStandortSichtbar() As Boolean
            Return ModStyleVerwaltung.zeigePLAlsStatikStandortAn()
        End Function

        Friend Shared Sub CallInitGKPL(standort As Object)
            DirectCast(standort, UserStandort).init_GK_PL()
        End Sub

        Friend Shared Sub CallInitSZWZPL(standort As Object)
            DirectCast(standort, UserStandort).init_SZ_WZ_PL()
        End Sub

        Friend Shared Sub CallZeigePolenAn(standort As Object)
            DirectCast(standort, UserStandort).zeigePolenAn()
        End Sub

        Friend Shared Sub CallInitGKEUR(standort As Object)
            DirectCast(standort, UserStandort).init_GK_EUR()
        End Sub

        ''' <summary>
        ''' Assigning Checked raises the CheckBox's CheckedChanged event when the value actually
        ''' changes, so attached handlers run. Assigning the current value raises nothing.
        ''' </summary>
        Friend Shared Sub SetCheckBoxChecked(checkBox As Object, value As Boolean)
            DirectCast(checkBox, CheckBox).Checked = value
        End Sub

        Friend Shared Sub CallAddZoneComboHandler(standort As Object)
            DirectCast(standort, UserStandort).add_Zone_ComboHandler()
        End Sub

        Friend Shared Sub CallSetLabels(standort As Object)
            DirectCast(standort, UserStandort).setLabels()
        End Sub

        ''' <summary>
        ''' The String and the delegateFillLieferanten callback are cast but not called here, so
        ''' when the callback runs is decided by the event's subscribers.
        ''' </summary>
        Friend Shared Sub InvokeHoleLieferantVonStandort(handler As Object, sender As Object, text As Object, fillLieferanten As Object)
            DirectCast(handler, UserStandort.HoleLieferantVonStandortEventHandler).Invoke(sender, DirectCast(text, String), DirectCast(fillLieferanten, UserStandortAuswahl.delegateFillLieferanten))
        End Sub

        ''' <summary>
        ''' Forwarded order is sender, the two Strings, the Lieferant, the delegateSchreibeWerte
        ''' callback and pManuelleLasteingabe. A Nothing Lieferant passes through as Nothing, while
        ''' an object of another type throws InvalidCastException.
        ''' </summary>
        Friend Shared Sub InvokeLieferantChanged(handler As Object, sender As Object, first As Object, second As Object, lieferantObjekt As Object, schreibeWerte As Object, pManuelleLasteingabe As Boolean)
            DirectCast(handler, UserStandort.LieferantChangedEventHandler).Invoke(sender, DirectCast(first, String), DirectCast(second, String), DirectCast(lieferantObjekt, Galnelio.Standort.Typ.Lieferant), DirectCast(schreibeWerte, UserStandort.delegateSchreibeWerte), pManuelleLasteingabe)
        End Sub

        ''' <summary>
        ''' Only the sender is passed, because this delegate carries no data of its own.
        ''' </summary>
        Friend Shared Sub InvokeStandortSetzeZurueckBenutzerHNN(handler As Object, sender As Object)
            DirectCast(handler, UserStandort.StandortSetzeZurueckBenutzerHNNEventHandler).Invoke(sender)
        End Sub

        Friend Shared Sub CallAktiviereKartenElemente(standort As Object, text As Object)
            DirectCast(standort, UserStandort).AktiviereKartenElemente(DirectCast(text, String))
        End Sub

        ''' <summary>
        ''' The order differs from InvokeLieferantChanged: here the delegateSchreibeWerte callback
        ''' sits between the two Strings, and delegateFillLieferanten comes last. Because every
        ''' parameter is Object, swapping arguments at a call site still compiles and fails only at
        ''' the runtime cast.
        ''' </summary>
        Friend Shared Sub InvokeOrtChanged(handler As Object, sender As Object, first As Object, schreibeWerte As Object, second As Object, fillLieferanten As Object)
            DirectCast(handler, UserStandort.OrtChangedEventHandler).Invoke(sender, DirectCast(first, String), DirectCast(schreibeWerte, UserStandort.delegateSchreibeWerte), DirectCast(second, String), DirectCast(fillLieferanten, UserStandortAuswahl.delegateFillLieferanten))
        End Sub

        ''' <summary>
        ''' No cast is applied, so both values reach Gelaendekategorie.Equals as Object, and the
        ''' comparison follows whatever that Equals defines.
        ''' </summary>
        Friend Shared Function GelaendekategorieEquals(first As Object, second As Object) As Boolean
            Return Galnelio.Standort.Typ.Gelaendekategorie.Equals(first, second)
        End Function

        ''' <summary>
        ''' Calls setCheckedWithoutEvent on the project's RadioButtonPicture rather than assigning a
        ''' Checked property, unlike SetCheckBoxChecked, which assigns Checked directly.
        ''' </summary>
        Friend Shared Sub CallSetCheckedWithoutEvent(radioButton As Object, value As Boolean)
            DirectCast(radioButton, Galnelio.Controls.RadioButton.RadioButtonPicture).setCheckedWithoutEvent(value)
        End Sub

        ''' <summary>
        ''' Returns the ComboBox's live ObjectCollection, so adding or removing through it changes
        ''' the combo's items.
        ''' </summary>
        Friend Shared Function GetComboItems(combo As Object) As Object
            Return DirectCast(combo, ComboBox).Items
        End Function

        ''' <summary>
        ''' Item(index) throws ArgumentOutOfRangeException when index is below 0 or not less than
        ''' Count. For example, with three items, index 2 returns the last item and 3 throws. The
        ''' items argument must be a ComboBox.ObjectCollection, such as the one from GetComboItems.
        ''' </summary>
        Friend Shared Function GetComboItem(items As Object, index As Integer) As Object
            Return DirectCast(items, ComboBox.ObjectCollection).Item(index)
        End Function
#End Region

    End Class

End Namespace
