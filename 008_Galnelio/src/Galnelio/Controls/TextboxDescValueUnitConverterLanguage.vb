Imports Galnelio.Typ
Imports Galnelio.Globals
Imports System.ComponentModel
Imports System.Globalization

Namespace Galnelio.Controls
''' <summary>
''' Mit dieser Textbox können Werte übergeben werden.
''' Der Nutzer kann sich auch verschiedene Einheiten anzeigen lassen.
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.DefaultEvent("Changed")> _
Public Class TextboxDescValueUnitConverterLanguage
    Inherits TextBoxDescValueUnitLanguage
    Implements IUnitConvertable
    'Die Textbox hat ein Ausgabeformat. Beispielsweise ein Wert in kW. Dieser Wert kann dann mit einem Rechtsklick in andere 
    'Aequivalente, wie MW oder kWh umgerechnet und angezeigt werden.
    'Sollbruchstellen:
    '1. In der Ausgabe wird mit einem Punkt als Dezimaltrenner gearbeitet. Inputfehler werden also noch nicht abgesichert.
    '2. Die Einheitentabellen Language, Language-View müssen synchron sein.  Neue Einheiten erweitern

    ''' <summary>
    ''' Event wenn rechts ins ContextMenuStrip in ein anderes Einheitensystem geklickt wird.
    ''' </summary>
    ''' <remarks></remarks>
    Public Event UnitChanged(ByVal p_sender As Object, ByVal p_Unit As Unit)

    'Hinweis: Die Texte in den Get und Setters aendern hat zur Folge, dass alle Texte in allen Applikationen geaendert werden muessen.
#Region "Texthandling fixed"

    ''' <summary>
    ''' With the error flag set, any use of Text on this type fails to compile; this class writes
    ''' through MyBase.Text instead.
    ''' </summary>
    <System.Obsolete("Bitte setValueInBaseUnit() oder getValueInBaseUnit() verwenden!", False)> _
    <System.ComponentModel.BrowsableAttribute(False)> _
    <System.ComponentModel.DefaultValueAttribute(GetType(String), "")> _
    <System.ComponentModel.CategoryAttribute("Galnelio")> _
    Public Shadows Property [Text]() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike Text, this only produces a warning.
    ''' </summary>
    <System.Obsolete("Bitte setValueInBaseUnit() oder getValueInBaseUnit() verwenden!", False)> _
    <System.ComponentModel.BrowsableAttribute(False)> _
    <System.ComponentModel.CategoryAttribute("Galnelio")> _
    Public Shadows Property [TextKeyValue]() As String
        Get
            Return MyBase.TextKeyValue
        End Get
        Set(ByVal value As String)
            MyBase.TextKeyValue = value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False)> _
    <System.ComponentModel.DefaultValueAttribute("ZahlMitNoetigenAberMaximal8NachStellenMitTausendertrennzeichenGetrimmt")> _
    <System.ComponentModel.DescriptionAttribute("Maske der Value")> _
    <System.ComponentModel.CategoryAttribute("Galnelio")> _
    Public Overrides Property ValueMaske() As Enums.Maske
        Get
            Return MyBase.ValueMaske
        End Get
        Set(ByVal value As Enums.Maske)
            ' The assigned value is ignored; the mask is always fixed to this one.
            MyBase.ValueMaske = Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        End Set
    End Property

    'Faktoren den Textboxwerte umzurechnen
    ''' <summary>
    ''' Faktor um von der BaseUnit in Displayunit umzurechnen. Wird berechnet. Resetet bei setzen der DisplayUnit oder BaseUnit.
    ''' </summary>
    ''' <value>The factor from base unit to displyunit.</value>
    ''' <returns>Faktor von der FactorToBaseUnit in FactorToDisplay </returns>
    ''' <remarks></remarks>
    <System.ComponentModel.BrowsableAttribute(False)> _
    <System.ComponentModel.DefaultValueAttribute(GetType(Decimal), "1")> _
    <Category("Galnelio"), _
    Description("Maximum der Textbox")> _
    Public ReadOnly Property FactorFromBaseUnitToDisplyUnit() As Decimal
        Get
            Return m_FactorFromBaseUnitToDisplyUnit
        End Get
    End Property

    ''' !!!!!!!!!! Variable muss direkt hier sein. Grund:überschriebene Property OHNE Backingvariable!!!!!
    Dim m_FactorFromBaseUnitToDisplyUnit As Decimal

    Private m_MaxValueInBaseUnit As Decimal = 99999
    Private m_MinValueInBaseUnit As Decimal

    ''' <summary>
    ''' Maximum der Textbox in BaseUnit (umgerechnet in die DisplayUnit).
    ''' Die BaseUnit bezieht sich auf das mit setValueInBaseUnit() angegebene
    ''' Einheitensystem.
    ''' </summary>
    ''' 
    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.Description("Maximum der Textbox!")> _
    <Category("Galnelio"), _
    DefaultValue(GetType(Decimal), "99999")> _
    Public Property MaxValueInBaseUnit() As Decimal
        Get
            Return m_MaxValueInBaseUnit
        End Get
        Set(ByVal value As Decimal)
            m_MaxValueInBaseUnit = value
            ' The base class holds the limit in the display unit: MyBase.MaxValue =
            ' MaxValueInBaseUnit * factor. The factor stays 0 until a conversion with a non-zero
            ' value has set it.
            MyBase.MaxValue = m_MaxValueInBaseUnit * m_FactorFromBaseUnitToDisplyUnit
        End Set
    End Property

    ''' <summary>
    ''' Maximum der Textbox. Die Anzeige bezieht sich auf die anzuzeigende Einheit.
    ''' Der wahre wert kann mit getValueInBaseUnit() abgefragt werden.
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.BrowsableAttribute(False)> _
    <Category("Galnelio"), _
    Description("Maximum der Textbox!")> _
    <DefaultValue(GetType(Decimal), "99999")> _
    Public Overrides Property MaxValue() As Decimal
        Get
            ' This override returns the base-unit maximum, while MyBase.MaxValue holds the
            ' display-unit maximum. Callers of MaxValue therefore get base units.
            Return MaxValueInBaseUnit
        End Get
        Set(ByVal value As Decimal)
            MaxValueInBaseUnit = value
        End Set
    End Property


    ''' <summary>
    ''' Minimum der Textbox in BaseUnit (umgerechnet in die DisplayUnit).
    ''' Die BaseUnit bezieht sich auf das mit setValueInBaseUnit() angegebene
    ''' Einheitensystem.
    ''' </summary>
    ''' <remarks>Wird direkt in DisplayUnit umgerechnet und in MinValue von Textbox geschrieben.</remarks>
    <System.ComponentModel.BrowsableAttribute(True)> _
    <Category("Galnelio"), DefaultValue(GetType(Decimal), "0")> _
    <Description("Minimum der Textbox!")> _
    Public Property MinValueInBaseUnit() As Decimal
        Get
            Return m_MinValueInBaseUnit
        End Get
        Set(ByVal p_MinValueInBaseUnit As Decimal)
            m_MinValueInBaseUnit = p_MinValueInBaseUnit
            ' Same rule as the maximum: the base class keeps the display-unit minimum, and this
            ' field keeps the base-unit minimum.
            MyBase.MinValue = m_MinValueInBaseUnit * m_FactorFromBaseUnitToDisplyUnit
        End Set
    End Property

    ''' <summary>
    ''' Minimum der Textbox. Die Anzeige bezieht sich auf die anzuzeigende Einheit.
    ''' Der wahre wert kann mit getValueInBaseUnit() abgefragt werden.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False)> _
    <Category("Galnelio"), DefaultValue(GetType(Decimal), "0")> _
    <Description("Minimum der Textbox!")> _
    Public Overrides Property MinValue() As Decimal
        Get
            Return MinValueInBaseUnit
        End Get
        Set(ByVal p_MinValue As Decimal)
            MinValueInBaseUnit = p_MinValue
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(Boolean), "False")> _
    <Category("Galnelio"), _
    Description("Soll das Minimum/Maximum überprüft werden? LostFocus!")> _
    <System.ComponentModel.BrowsableAttribute(True)> _
    Public Overrides Property CheckMinMaxValue() As Boolean
        Get
            ' The base-class check is always off; LostFocus below compares the limits in base
            ' units instead.
            Return False
        End Get
        Set(ByVal value As Boolean)
            MyBase.CheckMinMaxValue = False
        End Set
    End Property
#End Region

    ''' <summary>
    ''' UnitConverter für die momentane Unit.
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.BrowsableAttribute(True)> _
    <System.ComponentModel.DefaultValueAttribute("Unbekannt")> _
    Public Property Unit() As UnitConverterCollection.UnitConverterEnum
        Get
            Return m_Unit
        End Get
        Set(ByVal p_UnitEnum As UnitConverterCollection.UnitConverterEnum)
            ' Each assignment replaces the converter and rebuilds the right-click menu.
            m_Unit = p_UnitEnum
            m_UnitConverter = UnitConverterCollection.convertTo(m_Unit)
            buildContextMenue()
        End Set
    End Property
    Private m_Unit As UnitConverterCollection.UnitConverterEnum
    Private m_UnitConverter As Galnelio.Controls.UnitConverter

#Region "funktionen fuer Unitconverter"
    ''' <summary>
    ''' Baut das Rechtsklick Menue mit Einheiten auf
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub buildContextMenue()
        'Kein EinheitenUmrechner zugewiesen. Also Rechtsklick nicht möglich.
        If m_Unit = UnitConverterCollection.UnitConverterEnum.Unbekannt Then
            ' Unbekannt has no converter, so no right-click menu is offered.
            Me.labUnit.ContextMenuStrip = Nothing
            Return
        End If
        Dim cms As UnitConverterContextMenuStrip
        cms = New UnitConverterContextMenuStrip(Me, Me.m_UnitConverter)
        Me.labUnit.ContextMenuStrip = cms
        AddHandler cms.UnitChange, AddressOf ContextMenuStrip_UnitChange
    End Sub

    ''' <summary>
    ''' Ändert die Unitconverter welche Einheit sie gerade haben.
    ''' Doesn't fire a UnitChanged event
    ''' </summary>
    ''' <param name="p_Unit">Die richtige Displayunit, welche aus dem Klick im Kontextmenue hervorkommt.</param>
    ''' <remarks></remarks>
    Private Sub setCheckedUnit(ByVal p_Unit As Unit)
        Dim cms As UnitConverterContextMenuStrip
        ' Silently does nothing when there is no menu or when the menu is of another type.
        If Me.labUnit.ContextMenuStrip Is Nothing Then Return
        cms = TryCast(Me.labUnit.ContextMenuStrip, UnitConverterContextMenuStrip)
        If cms Is Nothing Then Return
        cms.checkUnit(p_Unit)
    End Sub

    ''' <summary>
    ''' Setzt das Unitsystem auf den Wert, welcher auch die anderen Einheiten im System setzt. 
    ''' Bei VolleLast wäre das beispielsweise das Einheitensystem Leistung.
    ''' </summary>
    ''' <param name="p_ZielEinheitensystem">Das Einheitensystem, welches als Grundlage des DisplayUnits dienen soll.</param>
    ''' <remarks></remarks>
    Public Sub SetDisplayUnitToChosenSystem(ByVal p_ZielEinheitensystem As Einheitensystem) Implements IUnitConvertable.SetDisplayUnitToChosenSystem
        Dim DisplayUnit As Unit

        DisplayUnit = EinheitenSystem.getGleichwertigeEinheitImZielEinheitensystem(getDisplayUnit(), p_ZielEinheitensystem)
        'Umrechnen in die Display Unit.
        If DisplayUnit IsNot Nothing Then
            ' False prevents setDisplayUnit from calling back into this method. If there is no
            ' equivalent unit, the display stays unchanged.
            setDisplayUnit(DisplayUnit, False)
        End If
    End Sub

    'Reset die anzuzeigende Einheit und rechnet in die gleichwertige Einheit im Sielsystem um.
    ''' <summary>
    ''' Ändert die anzuzeigende Einheit
    ''' </summary>
    ''' <param name="p_DisplayUnit">Die Einheit in welcher die Un.</param>
    ''' <remarks></remarks>
    Public Sub setDisplayUnit(ByVal p_DisplayUnit As Unit, ByVal p_setDisplayUnitToZielEinheitensystem As Boolean)
        convertToDisplayUnit(p_DisplayUnit)
        If p_setDisplayUnitToZielEinheitensystem Then
            ' The unit is converted first; only after that is it mapped into the application's
            ' unit system.
            SetDisplayUnitToChosenSystem(g_SettingsApplication.Einheitensystem)
        End If
    End Sub

    ''' <summary>
    ''' Mit dieser Funktion wird die aktuelle Unit abgefragt.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getDisplayUnit() As Unit
        If Me.m_UnitConverter IsNot Nothing Then
            Return m_UnitConverter.DisplayUnit
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Diese Funktion muss verwendet werden, da hier die Grundeinheit angegeben wird.
    ''' Da nicht alle Werte immer in der gleichen Einheit angegeben werden, wird mit der
    ''' Grundeinheit gearbeitet. Grundeinheiten sind beispielsweise: Leistung: W, Volumen: m3,...
    ''' </summary>
    ''' <param name="p_ValueInBaseUnit">Der Wert welcher in der Grundeinheit angezeigt wird.</param>
    ''' <remarks></remarks>
    Public Overloads Sub setValueInBaseUnit(ByVal p_ValueInBaseUnit As String)

        ' Empty input shows an empty box without a converter and 0 with one. Non-numeric input
        ' leaves the text untouched.
        If String.IsNullOrEmpty(p_ValueInBaseUnit) Then
            If Me.m_UnitConverter Is Nothing Then
                MyBase.Text = String.Empty
            Else
                MyBase.Text = CStr(0)
            End If
            Exit Sub
        Else
            If Microsoft.VisualBasic.Information.IsNumeric(p_ValueInBaseUnit) = False Then Exit Sub
        End If

        Me.setValueInBaseUnit(CDec(p_ValueInBaseUnit))

    End Sub



    ''' <summary>
    ''' Diese Funktion muss verwendet werden, da hier die Grundeinheit angegeben wird.
    ''' Da nicht alle Werte immer in der gleichen Einheit angegeben werden, wird mit der
    ''' Grundeinheit gearbeitet. Grundeinheiten sind beispielsweise: Leistung: W, Volumen: m3,...
    ''' </summary>
    ''' <param name="p_ValueInBaseUnit">Der Wert welcher in der Grundeinheit angezeigt wird.</param>
    ''' <remarks></remarks>
    Public Overloads Sub setValueInBaseUnit(ByVal p_ValueInBaseUnit As Decimal)

        Dim newDisplayUnit As Unit

        If Me.m_UnitConverter Is Nothing Then
            MyBase.Text = CStr(p_ValueInBaseUnit)
        Else
            ' Capture the chosen display unit before it is overwritten with the base unit below;
            ' otherwise the final conversion would stay in the base unit.
            newDisplayUnit = Me.m_UnitConverter.DisplayUnit
            ' The factor is reset to 1 and the display unit to the base unit so the raw base value
            ' can be written as text. convertToDisplayUnit then rescales it and derives the real
            ' factor. Example: 5000 W shown in kW gives text 5, factor 5 / 5000 = 0.001, and the
            ' display limits are scaled by it.
            Me.m_FactorFromBaseUnitToDisplyUnit = 1
            MyBase.Text = CStr(p_ValueInBaseUnit)
            'Sprache besitzt andere (Einheiten-)Systeme als das Projekt besitzt (wegen andere Länder).
            'Da die UnitConverter in Unit arbeiten, muss in der Anzeige trotzdem das gleiche Einheitensystem vorhanden sein, damit in die richtige
            'Einheit umgerechnet werden kann.
            Me.setCheckedUnit(Me.m_UnitConverter.BaseUnit)
            Me.m_UnitConverter.DisplayUnit = Me.m_UnitConverter.BaseUnit
            Me.labUnit.Text = Me.m_UnitConverter.DisplayUnit.toString_KurzText()
            m_tt.SetToolTip(Me.labUnit, Me.m_UnitConverter.DisplayUnit.toString_LangText())
            Me.convertToDisplayUnit(newDisplayUnit)
        End If
    End Sub

    ''' <summary>
    ''' Setzt den Wert in die Eingabebox tippen. Dieser Wert wird immer als base_unit angesehen,
    ''' also in W statt in kW beispielsweise.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getValueInBaseUnit() As Decimal
        ' Without a converter the text already is the base value.
        If Me.m_UnitConverter Is Nothing = True Then
            'Wird aufgerufen zum speichern der Datei. Also wird gewährleistet, dass immer mit den richtigen Grundeinheiten gespeichert wird.
            Return Galnelio.Helper.Converter.ToDecimal(Me.txtValue.Text)
        Else
            Return Me.m_UnitConverter.convertValueToBaseUnit(Galnelio.Helper.Converter.ToDecimal(Me.txtValue.Text))
        End If
    End Function

    ''' <summary>
    ''' Konvertiert den Wert in die richtige Einheit. Vorher einen Wert in kW gespeichert und nun möchte der User dies in W umgerechnet haben.
    ''' Die Funktion bezieht sich also auf eine breits berechnete Einheit.
    ''' </summary>
    ''' <param name="p_DisplayUnit">Die Einheit, um welche umgerechnet werden soll.</param>
    ''' <remarks></remarks>
    Private Sub convertToDisplayUnit(ByVal p_DisplayUnit As Unit)
        Dim dValueAnzeige As Decimal
        Dim dValueOld As Decimal
        Dim dValueNew As Decimal
        Dim culture1 As System.Globalization.CultureInfo
        Dim culture2 As System.Globalization.CultureInfo

        If Me.m_UnitConverter Is Nothing Then Return

        'Sprache kann leer sein, beispielsweise wenn zurückgesetzt wird und im Projekt-Forumular noch keine Sprache gewählt wurde.
        If Galnelio.Sprache.Sprache.LastCultureInfo IsNot Nothing Then
            ' True lets user overrides of the culture settings apply to the separators.
            culture1 = New Globalization.CultureInfo(Galnelio.Sprache.Sprache.LastCultureInfo, True)
        Else
            culture1 = New Globalization.CultureInfo(g_SettingsApplication.CultureInfo.Name, True)
        End If
        culture2 = New Globalization.CultureInfo(Galnelio.Sprache.Sprache.CurrentCultureInfo.Name, True)

        'Decimal separator ersetzen
        dValueAnzeige = Galnelio.Helper.Converter.ToDecimal(Me.txtValue.Text.Replace(culture1.NumberFormat.NumberDecimalSeparator, culture2.NumberFormat.NumberDecimalSeparator))

        'Den alten Value zwischen speichern.
        dValueOld = Me.getValueInBaseUnit()

        'Nach dem Zuweisen der Basiswerte kann überall hin umgerechnet werden.

        Me.m_UnitConverter.DisplayUnit = p_DisplayUnit
        'Nun kann in die richtige Einheit umgerechnet werden.
        dValueNew = Me.m_UnitConverter.convertValueToDisplayUnit(dValueOld)

        ' The factor is derived from the two values rather than taken from the converter. A
        ' base value of 0 skips this, so the factor and the base-class limits keep their
        ' previous values.
        If dValueOld <> 0 Then
            Me.m_FactorFromBaseUnitToDisplyUnit = dValueNew / dValueOld

            'Die Min Max Value anpassen
            MyBase.MinValue = Me.m_MinValueInBaseUnit * Me.m_FactorFromBaseUnitToDisplyUnit
            MyBase.MaxValue = Me.m_MaxValueInBaseUnit * Me.m_FactorFromBaseUnitToDisplyUnit
        End If

        MyBase.Text = CStr(dValueNew)
        Me.labUnit.Text = Me.m_UnitConverter.DisplayUnit.toString_KurzText()

        Me.m_tt.SetToolTip(Me.labUnit, Me.m_UnitConverter.DisplayUnit.toString_LangText())
        Me.setCheckedUnit(Me.m_UnitConverter.DisplayUnit)

        ' Fires on every conversion, including the one triggered from setValueInBaseUnit.
        RaiseEvent UnitChanged(Me, Me.m_UnitConverter.DisplayUnit)
    End Sub

    ''' <summary>
    ''' Abfrage, wenn sich das ContextMenu evtl ändert.
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_Unit"></param>
    ''' <remarks></remarks>
    Private Sub ContextMenuStrip_UnitChange(ByVal p_sender As Object, ByVal p_Unit As Unit)
        Me.convertToDisplayUnit(p_Unit)
    End Sub

#End Region

#Region "Handling"
    Private Sub TextboxDescValueUnitConverterLanguage_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Both messages are cleared first so a corrected value removes a previous report.
        StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.txtValue.msg_objZuKlein)
        StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.txtValue.msg_objZuGross)

        'Sicherheitshalber, falls die Überprüfung falsch sein sollte.
        If Me.MinValueInBaseUnit = Me.MaxValueInBaseUnit AndAlso Me.m_FactorFromBaseUnitToDisplyUnit <> 0 Then
            ' When both limits are equal (for example both 0), they are taken over from the
            ' base-class values, converted back into the base unit.
            Me.MinValueInBaseUnit = MyBase.MinValue / Me.m_FactorFromBaseUnitToDisplyUnit
            Me.MaxValueInBaseUnit = MyBase.MaxValue / Me.m_FactorFromBaseUnitToDisplyUnit
        End If

        'Vergleichen des aktuellen Wertes mit Max und Min in base_Unit
        If Me.getValueInBaseUnit() < Me.MinValueInBaseUnit Then
            'Den User auf den Fehler hinweisen
            StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.txtValue.msg_objZuKlein)
            ' MinValue and MaxValue return the base-unit limits through the overrides, so this
            ' comparison and the clamp stay in base units.
            Me.setValueInBaseUnit(Me.MinValue)
        End If

        ' Read again after a possible clamp to the minimum. If the minimum exceeds the maximum,
        ' both messages are set and the value ends at the maximum.
        If Me.getValueInBaseUnit() > Me.MaxValue Then
            'Den User auf den Fehler hinweisen
            StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.txtValue.msg_objZuGross)
            Me.setValueInBaseUnit(Me.MaxValue)
        End If

        ' Only the colour is set here; the error flag itself comes from the inner text box.
        If Me.txtValue.m_Error Then
            Me.txtValue.Backcolor = Style.Color.Textbox.getTextBoxErrorBackColor()
        Else
            Me.txtValue.Backcolor = Style.Color.Textbox.getTextBoxDefaultBackColor()
        End If

    End Sub

#End Region

End Class
End Namespace
