' Builds a context menu that lists the units of a unit converter and lets the user pick the
' display unit, reporting the choice through the UnitChange event. One shared menu type, set
' through init, is read while each menu is constructed, so init must run before a menu is created
' to affect it. Every constructed menu also registers its control in a shared list, and
' reloadContextMenu walks that list to switch each control implementing IUnitConvertable to
' another unit system. Clicking a unit button checks only that button and raises the event, while
' checkUnit lets the owner sync the check marks from outside.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Galnelio.Typ
Imports Galnelio.Typ.UnitConverter
Imports System.Windows.Forms

Namespace Galnelio.Controls
<DefaultEvent("UnitChange")> _
Public Class UnitConverterContextMenuStrip
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Raised only for a clicked button whose Tag holds a Unit, after the check mark has moved to
    ''' that button.
    ''' </summary>
    Public Event UnitChange(ByVal p_sender As Object, ByVal p_Unit As Galnelio.Typ.Unit)

    ''' <summary>
    ''' Holds every control a menu was created for, across all instances. Entries are removed
    ''' when their control is disposed.
    ''' </summary>
    Private Shared ListControls As List(Of Control)
    ''' <summary>
    ''' Read only while a menu is being built, so changing it later leaves existing menus as they
    ''' were.
    ''' </summary>
    Protected Shared s_ContextMenuType As ContextMenuTypeOfUnitConverter = ContextMenuTypeOfUnitConverter.NoContextMenu

    Private m_UnitConverter As Galnelio.Controls.UnitConverter

    ''' <summary>
    ''' p_control must be a Control or Nothing; any other object makes the cast throw
    ''' InvalidCastException after the menu items were already built.
    ''' </summary>
    Public Sub New(ByVal p_control As Object, ByVal p_UnitConverter As Galnelio.Controls.UnitConverter)
        MyBase.New()
        m_UnitConverter = p_UnitConverter

        buildContextMenue()
        addControlToList(CType(p_control, Control))
    End Sub

    ''' <summary>
    ''' A Nothing control is still added to the list, but only a non-null control gets the Disposed
    ''' handler that later removes it.
    ''' </summary>
    Private Shared Sub addControlToList(ByVal p_ctrl As Object)
        If (ListControls Is Nothing) Then
            ListControls = New List(Of Control)
        End If

        If (ListControls IsNot Nothing) Then
            Dim l_ctrl As Control = CType(p_ctrl, Control)
            ListControls.Add(l_ctrl)
            If (l_ctrl IsNot Nothing) Then
                AddHandler l_ctrl.Disposed, AddressOf handleControlDisposed
            End If
        End If
    End Sub

    ''' <summary>
    ''' The handler is shared, so it removes the sender whichever menu registered it; List.Remove
    ''' drops only the first occurrence, so a control registered twice stays in the list once.
    ''' </summary>
    Private Shared Sub handleControlDisposed(ByVal sender As Object, ByVal e As EventArgs)
        If (ListControls IsNot Nothing) Then
            ListControls.Remove(TryCast(sender, Control))
        End If
    End Sub

    ''' <summary>
    ''' Sets the menu type for all menus constructed afterwards.
    ''' </summary>
    Public Shared Sub init(ByVal p_ContextMenuType As ContextMenuTypeOfUnitConverter)
        ContextMenuType = p_ContextMenuType
    End Sub

    Protected Shared Property ContextMenuType() As ContextMenuTypeOfUnitConverter
        Get
            Return s_ContextMenuType
        End Get
        Set(ByVal value As ContextMenuTypeOfUnitConverter)
            s_ContextMenuType = value
        End Set
    End Property


    ''' <summary>
    ''' Leaves menu items untouched; it only asks each registered control that implements
    ''' IUnitConvertable to switch its display unit to the target system and skips all other
    ''' controls.
    ''' </summary>
    Public Shared Sub reloadContextMenu(ByVal p_ZielEinheitensystem As Einheitensystem)
        If (ListControls Is Nothing) Then
            Return
        End If

        If (ListControls.Count <= 0) Then
            Return
        End If

        For Each l_ctrl As Control In ListControls
            Dim l_ctrlUnitConv As IUnitConvertable = TryCast(l_ctrl, IUnitConvertable)
            If l_ctrlUnitConv IsNot Nothing Then
                l_ctrlUnitConv.SetDisplayUnitToChosenSystem(p_ZielEinheitensystem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' NoContextMenu clears the items, and a missing converter or Units leaves the menu empty. Only
    ''' a type containing the OnlyUnits bit gets far enough to add entries.
    ''' </summary>
    Private Sub buildContextMenue()
        If (ContextMenuType = ContextMenuTypeOfUnitConverter.NoContextMenu) Then
            Me.Items.Clear()
            Return
        End If

        If (Me.m_UnitConverter Is Nothing) Then
            Return
        End If

        If ((Me.m_UnitConverter.Units Is Nothing)) Then
            Return
        End If

        Me.Name = "No Units"
        Me.ShowCheckMargin = False
        Me.ShowImageMargin = False

        ' Bit test: SchemsAndUnits passes (3 And 2 = 2), while OnlySchems returns with no items (1
        ' And 2 = 0).
        If ((ContextMenuType And ContextMenuTypeOfUnitConverter.OnlyUnits) <> ContextMenuTypeOfUnitConverter.OnlyUnits) Then
            Return
        End If

        Dim l_nameMenue As String()
        Dim l_Menue As System.Windows.Forms.ToolStripButton
        Dim ctrlItem As Object = False
        ' Units is walked in its own enumeration order, and a value of -1 marks a separator
        ' position.
        For Each p_unit As KeyValuePair(Of Typ.Unit, Decimal) In Me.m_UnitConverter.Units

            l_nameMenue = New String(3) {}
            l_nameMenue(0) = p_unit.Key.toString_KurzText
            l_nameMenue(1) = " ("
            l_nameMenue(2) = p_unit.Key.toString_LangText
            l_nameMenue(3) = ")"
            Dim l_NameMenueStrip As String = String.Concat(l_nameMenue)

            Dim l_ToolStripStatusLabel As New ToolStripStatusLabel
            ' The first pair in Units only triggers the header line and never becomes a button.
            ' The header shows the base unit of this converter.
            If (Not ctrlItem) Then
                l_nameMenue = New String(5) {}
                l_nameMenue(0) = Global.PVscout.Sprache.Sprache.getText("UnitsContextMenuStrip")
                l_nameMenue(1) = " "
                l_nameMenue(2) = Me.m_UnitConverter.BaseUnit.toString_KurzText
                l_nameMenue(3) = " ("
                l_nameMenue(4) = Me.m_UnitConverter.BaseUnit.toString_LangText
                l_nameMenue(5) = ")"
                l_ToolStripStatusLabel.Text = String.Concat(l_nameMenue)
                Me.Items.Add(l_ToolStripStatusLabel)
                ctrlItem = True
            Else
                ' Example: the pairs (m,1), (km,-1), (cm,0.01) give the header, a separator and
                ' then a cm button; the key of a -1 pair never appears as text.
                If (p_unit.Value <> -1) Then
                    l_Menue = New System.Windows.Forms.ToolStripButton(l_NameMenueStrip)
                    ' The initial check mark goes to the unit equal to the converter's current
                    ' DisplayUnit.
                    l_Menue.Checked = Unit.Equals(p_unit.Key, Me.m_UnitConverter.DisplayUnit)
                    l_Menue.Tag = p_unit.Key
                    AddHandler l_Menue.Click, AddressOf handleUnitChangeClick
                    Me.Items.Add(l_Menue)
                Else
                    Me.Items.Add(New ToolStripSeparator())
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ignores Nothing; non-button items and buttons without a Tag are left unchanged.
    ''' </summary>
    Public Sub checkUnit(ByVal p_Unit As Galnelio.Typ.Unit)
        If (p_Unit Is Nothing) Then
            Return
        End If

        Dim l_EnumeratorOfToolStripItem As System.Collections.IEnumerator = Me.Items.GetEnumerator()

        Dim l_currentUnit As Unit
        Dim l_btn As System.Windows.Forms.ToolStripButton
        Dim l_TSI As ToolStripItem
        While l_EnumeratorOfToolStripItem.MoveNext()
            l_TSI = CType(l_EnumeratorOfToolStripItem.Current, ToolStripItem)
            l_btn = TryCast(l_TSI, System.Windows.Forms.ToolStripButton)

            If (l_btn IsNot Nothing) Then
                If (l_btn.Tag IsNot Nothing) Then
                    l_currentUnit = TryCast(l_btn.Tag, Unit)

                    If l_currentUnit IsNot Nothing Then
                        l_btn.Checked = Unit.Equals(l_currentUnit, p_Unit)
                    Else
                        ' A Tag that is not a Unit is cast to Einheitensystem and compared with
                        ' the application setting; a Tag of an unconvertible type makes this cast
                        ' throw.
                        If (Global.ModPVscout.g_SettingsApplication.Einheitensystem = CType(l_btn.Tag, Einheitensystem)) Then
                            l_btn.Checked = True
                        Else
                            l_btn.Checked = False
                        End If
                    End If
                End If
            End If
        End While
    End Sub


    ''' <summary>
    ''' Gives radio-button behaviour by comparing references: only the passed button ends up
    ''' checked, and if it is not in Items every button ends up unchecked.
    ''' </summary>
    Private Sub checkButton(ByRef r_btn As System.Windows.Forms.ToolStripButton)
        If (r_btn Is Nothing) Then
            Return
        End If

        Dim l_EnumeratorOfToolStripItem As System.Collections.IEnumerator = Me.Items.GetEnumerator()

        Dim l_btn As System.Windows.Forms.ToolStripButton
        Dim l_TSI As ToolStripItem
        While l_EnumeratorOfToolStripItem.MoveNext()
            l_TSI = CType(l_EnumeratorOfToolStripItem.Current, ToolStripItem)
            l_btn = TryCast(l_TSI, System.Windows.Forms.ToolStripButton)

            If (l_btn IsNot Nothing) Then
                l_btn.Checked = (r_btn Is l_TSI)
            End If
        End While
    End Sub

    ''' <summary>
    ''' Clicks on buttons whose Tag is missing or is not a Unit do nothing.
    ''' </summary>
    Private Sub handleUnitChangeClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_btn As System.Windows.Forms.ToolStripButton = TryCast(sender, System.Windows.Forms.ToolStripButton)

        If (l_btn IsNot Nothing) Then
            Dim l_unit As Unit

            If (l_btn.Tag Is Nothing) Then
                Return
            Else
                l_unit = TryCast(l_btn.Tag, Unit)
            End If
            If (l_unit IsNot Nothing) Then
                checkButton(l_btn)
                RaiseEvent UnitChange(Me, l_unit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The values combine as bit flags: SchemsAndUnits equals OnlySchems Or OnlyUnits.
    ''' </summary>
    Public Enum ContextMenuTypeOfUnitConverter As Integer
        NoContextMenu = 0
        OnlySchems = 1
        OnlyUnits = 2
        SchemsAndUnits = 3
    End Enum
End Class
End Namespace
