' Keeps the hook, rail and Gt list views and the hook and rail combo boxes in step with given
' article and rail types, then builds an elmenia rack system from the current roof drawing data
' and the frame's project and module. The schreibeWerte methods each take a list view: they check
' and select the matching item, fall back to the first item, and then copy that choice into the
' matching combo box. The read-only properties read those choices back.
' erstelleGestellsystemVonGUI needs Parent to be set first, because it reads the project and
' module from it.
Imports Galnelio
Imports PVscout.Dachzeichnung

Namespace elmenia.GUI

Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    ''' <summary>
    ''' Items are matched by Bezeichnung text rather than by reference, so every item with the same
    ''' Bezeichnung is checked and selected, and all others are cleared. With no hook given, the
    ''' code only sets a choice when nothing is checked yet.
    ''' </summary>
    Private Sub schreibeWerteSchienenBFM(Dachhaken As Artikel.Haken)
        If Dachhaken IsNot Nothing Then
            If Me.lvwHaken.Items.Count > 0 Then
                For Each item As ListViewItem In Me.lvwHaken.Items
                    If CType(item.Tag, Galnelio.Artikel.Artikel).Bezeichnung = Dachhaken.Bezeichnung Then
                        item.Checked = True
                        item.Selected = True
                    Else
                        item.Checked = False
                        item.Selected = False
                    End If
                Next
            End If
        Else
            If Me.lvwHaken.Items.Count > 0 Then
                ' Any existing check is kept. Only an empty check state is replaced by the item
                ' whose Bezeichnung equals the fixed value in the code.
                If Me.lvwHaken.CheckedIndices.Count = 0 Then
                    For Each item As ListViewItem In Me.lvwHaken.Items
                        If CType(item.Tag, Galnelio.Artikel.Artikel).Bezeichnung = "2235" Then
                            item.Checked = True
                            item.Selected = True
                        Else
                            item.Checked = False
                            item.Selected = False
                        End If
                    Next
                End If
            End If
        End If
        ' If nothing is selected after the steps above, for example because no Bezeichnung
        ' matched, the first item becomes both selected and checked.
        If Me.lvwHaken.Items.Count > 0 Then
            If Me.lvwHaken.SelectedItems.Count = 0 Then
                Me.lvwHaken.Items(0).Selected = True
                Me.lvwHaken.Items(0).Checked = True
            End If
        End If
        If Me.cboHaken.Items.Count > 0 Then
            For index As Integer = 0 To Me.cboHaken.Items.Count - 1
                ' The combo is compared against the first selected list item, so the combo follows
                ' the list view's choice, not the Dachhaken argument.
                If CType(Me.lvwHaken.SelectedItems(0).Tag, Artikel.Haken) = CType(Me.cboHaken.Items(index), Artikel.Haken) Then
                    Me.cboHaken.SelectedIndex = index
                    Exit For
                End If
            Next
        End If
        ' Reached when no combo entry equals the selected hook; the first entry is taken instead.
        If Me.cboHaken.SelectedIndex = -1 Then
            If Me.cboHaken.Items.Count > 0 Then
                Me.cboHaken.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Schienentyp drives lvwSchiene and cboSchiene, while SchienentypGt drives only lvwGt. The
    ''' fallbacks differ by case: with a type given but not found, the first item is checked and
    ''' selected; with Nothing, the first item is only selected and existing checks stay as they
    ''' are.
    ''' </summary>
    Private Sub schreibeWerteSchienen(Schienentyp As Typ.Schienentyp, SchienentypGt As Typ.Schienentyp)
        If Schienentyp IsNot Nothing Then
            If Me.lvwSchiene.Items.Count > 0 Then
                For Each item As ListViewItem In Me.lvwSchiene.Items
                    If CType(item.Tag, Typ.Schienentyp) = Schienentyp Then
                        item.Checked = True
                        item.Selected = True
                    Else
                        item.Checked = False
                        item.Selected = False
                    End If
                Next
            End If
            If Me.lvwSchiene.Items.Count > 0 Then
                If Me.lvwSchiene.SelectedItems.Count = 0 Then
                    Me.lvwSchiene.Items(0).Checked = True
                    Me.lvwSchiene.Items(0).Selected = True
                End If
            End If
        Else
            If Me.lvwSchiene.Items.Count > 0 Then
                If Me.lvwSchiene.SelectedItems.Count = 0 Then
                    Me.lvwSchiene.Items(0).Selected = True
                End If
            End If
        End If

        ' If a type is given but not in the combo, SelectedIndex keeps whatever value it had
        ' before. Only the check below replaces an index of -1.
        If Schienentyp IsNot Nothing Then
            If Me.cboSchiene.Items.Count > 0 Then
                For index As Integer = 0 To Me.cboSchiene.Items.Count - 1
                    If CType(Me.cboSchiene.Items(index), Typ.Schienentyp) = Schienentyp Then
                        Me.cboSchiene.SelectedIndex = index
                        Exit For
                    End If
                Next
            End If
        Else
            If Me.cboSchiene.SelectedIndex = -1 Then
                If Me.cboSchiene.Items.Count > 0 Then
                    Me.cboSchiene.SelectedIndex = 0
                End If
            End If
        End If
        If Me.cboSchiene.SelectedIndex = -1 Then
            If Me.cboSchiene.Items.Count > 0 Then
                Me.cboSchiene.SelectedIndex = 0
            End If
        End If

        ' Uses the same pattern as lvwSchiene, but no combo box is synchronised for the Gt type.
        If SchienentypGt IsNot Nothing Then
            If Me.lvwGt.Items.Count > 0 Then
                For Each item As ListViewItem In Me.lvwGt.Items
                    If CType(item.Tag, Typ.Schienentyp) = SchienentypGt Then
                        item.Checked = True
                        item.Selected = True
                    Else
                        item.Checked = False
                        item.Selected = False
                    End If
                Next
            End If
            If Me.lvwGt.Items.Count > 0 Then
                If Me.lvwGt.SelectedItems.Count = 0 Then
                    Me.lvwGt.Items(0).Checked = True
                    Me.lvwGt.Items(0).Selected = True
                End If
            End If
        Else
            If Me.lvwGt.Items.Count > 0 Then
                If Me.lvwGt.SelectedItems.Count = 0 Then
                    Me.lvwGt.Items(0).Selected = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each call creates a new elmenia system from the drawing data currently active, so the result
    ''' reflects the GUI and drawing state at the time of the call.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(p_DatenVonOberflaecheUbernehmen As Boolean) As BaseGestellsystem Implements IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        Dim m_DatenDachzeichnung As DatenDachzeichnung = CType(DatenDachzeichnung.getAktuelleDaten(), DatenDachzeichnung)
        Dim m_Gestellsystem As New PVscout.BaseGestellsystem.elmenia()

        Dim lasten = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(Me.Parent.Projekt, m_DatenDachzeichnung)
        ' The tuple order follows the converter's name: Item1 holds the snow load and Item2 the
        ' wind load, so the two are swapped when passed on.
        Dim m_WindLasten As Decimal = lasten.Item2 '' here: in kN pro m²
        Dim m_SchneeLasten As Decimal = lasten.Item1   '' here: in kN pro m²
        Dim m_Modul As Galnelio.Artikel.PVModul = Me.Parent.PVModul
        Dim m_Gebaeudehoehe As Decimal = CDec(m_DatenDachzeichnung.Gebaeudehoehe)
        ' erzeugeVariante fills m_Gestellsystem in place; the instance returned is the one built
        ' here.
        Me.erzeugeVariante(m_Gestellsystem, m_Modul, m_WindLasten, m_SchneeLasten, m_DatenDachzeichnung)

        Return m_Gestellsystem
    End Function

    ''' <summary>
    ''' Shadows hides the inherited Parent so the interface can use the typed form; this is a stored
    ''' field and not the control's real container; the frame sets it before it asks for the system.
    ''' </summary>
    Public Shadows Property Parent As FrmGestellsystem Implements IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    Public ReadOnly Property MainControl As Galnelio.UserControl Implements IUserGestellsystemTyp.MainControl
        Get
            ' Hands the frame this control itself, so the frame can host it through the interface.
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the combo has no selection, so callers must handle a missing rail type.
    ''' </summary>
    Public ReadOnly Property SchienentypCombo As Typ.Schienentyp
        Get
            If Me.cboSchiene IsNot Nothing AndAlso Me.cboSchiene.SelectedItem IsNot Nothing Then
                Return CType(Me.cboSchiene.SelectedItem, Typ.Schienentyp)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Reads the check state, not the selection, so it can differ from the selected item. If
    ''' several items are checked, the first in CheckedItems wins.
    ''' </summary>
    Public ReadOnly Property SchienentypLv As Typ.Schienentyp
        Get
            If Me.lvwSchiene IsNot Nothing AndAlso Me.lvwSchiene.CheckedItems.Count > 0 AndAlso Me.lvwSchiene.CheckedItems(0).Tag IsNot Nothing Then
                Return CType(Me.lvwSchiene.CheckedItems(0).Tag, Typ.Schienentyp)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Follows the same rule as SchienentypLv, applied to lvwGt; it returns Nothing when nothing is
    ''' checked or the tag is empty.
    ''' </summary>
    Public ReadOnly Property SchienentypGtLv As Typ.Schienentyp
        Get
            If Me.lvwGt IsNot Nothing AndAlso Me.lvwGt.CheckedItems.Count > 0 AndAlso Me.lvwGt.CheckedItems(0).Tag IsNot Nothing Then
                Return CType(Me.lvwGt.CheckedItems(0).Tag, Typ.Schienentyp)
            End If
            Return Nothing
        End Get
    End Property

End Class
End Namespace
