' Fills three detail-view lists of PV modules (overview, import/export and copy) with the same six
' columns: running number, Hersteller, first description, Pmpp, Umpp and Impp. The overview and
' import/export lists both read the form's user module list, while the copy list gets its modules
' from the caller. Each init method clears a list and rebuilds its columns. It should run before
' the matching fill method, since each row adds its subitems in that column order. The form also
' reacts to closing and to the state of the chkKurzeSeiteKlemmen check box.
Imports Galnelio.Berechnung
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Lizenz
Imports Galnelio.Forms.Templates
Namespace Galnelio.Forms
Partial Public Class FrmPVModule
    Inherits FrmDatabase

    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView

    Dim m_toString As FrmMain.delegateLanguageString

    ''' <summary>
    ''' This is the shared source for the overview and import/export lists; when it is Nothing, both
    ''' lists end up empty.
    ''' </summary>
    Dim m_PVModuleListBenutzer As List(Of PVModul)

    Private Sub fillListViewImportExport()
        lvListeImportExport.Items.Clear()

        ' Clearing comes before this check, so a missing list leaves an empty view rather than
        ' stale rows.
        If m_PVModuleListBenutzer Is Nothing Then
            Exit Sub
        End If
        ' Row numbers start at 1 and follow list order, so they are display positions, not module
        ' identifiers.
        Dim i As Integer = 1
        For Each o_PVModul As PVModul In m_PVModuleListBenutzer
            Dim lvItem As ListViewItem = New ListViewItem(CStr(i))

            With lvItem.SubItems
                .Add(o_PVModul.Hersteller)
                .Add(o_PVModul.getBeschreibung1.ToString)
                .Add(o_PVModul.Pmpp_W.ToString(""))
                .Add(o_PVModul.Umpp_V.ToString(""))
                .Add(o_PVModul.Impp_A.ToString(""))
            End With
            i += 1
            lvListeImportExport.Items.Add(lvItem)
        Next
    End Sub

    ''' <summary>
    ''' The copy list is filled only from this argument and never from the form's field, so the
    ''' caller decides which modules appear.
    ''' </summary>
    Private Sub fillListViewCopy(ByVal p_PVModuleListMelvaTo As List(Of PVModul))
        lvListeCopy.Items.Clear()

        If p_PVModuleListMelvaTo Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer = 1
        For Each o_PVModul As PVModul In p_PVModuleListMelvaTo
            Dim lvItem As ListViewItem = New ListViewItem(CStr(i))

            With lvItem.SubItems
                .Add(o_PVModul.Hersteller)
                .Add(o_PVModul.getBeschreibung1.ToString)
                .Add(o_PVModul.Pmpp_W.ToString(""))
                .Add(o_PVModul.Umpp_V.ToString(""))
                .Add(o_PVModul.Impp_A.ToString(""))
            End With
            i += 1
            lvListeCopy.Items.Add(lvItem)
        Next
    End Sub

    Private Sub fillListViewOverview()
        lvListe.Items.Clear()

        If m_PVModuleListBenutzer Is Nothing Then
            Exit Sub
        End If
        Dim i As Integer = 1
        For Each o_PVModul As PVModul In m_PVModuleListBenutzer
            Dim lvItem As ListViewItem = New ListViewItem(CStr(i))
            ' Only overview rows carry their PVModul in Tag, so code reading a selection can get
            ' the module back; rows in the other two lists hold text only.
            lvItem.Tag = o_PVModul

            With lvItem.SubItems
                .Add(o_PVModul.Hersteller)
                .Add(o_PVModul.getBeschreibung1.ToString)
                .Add(o_PVModul.Pmpp_W.ToString(""))
                .Add(o_PVModul.Umpp_V.ToString(""))
                .Add(o_PVModul.Impp_A.ToString(""))
            End With
            i += 1
            lvListe.Items.Add(lvItem)
        Next
    End Sub

    Private Sub initListViewImportExport()
        With Me.lvListeImportExport
            .FullRowSelect = True
            .Margin = New Padding(20, 5, 20, 0)
            .GridLines = True
            .Tag = ""
            .RowHeight = 16
            .TabIndex = 0
            .HideSelection = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .AllowColumnReorder = False
            .View = View.Details
            .Font = SystemFonts.DefaultFont
            ' ListView.Clear removes columns as well as items, which is why every column is added
            ' again below and why repeated calls do not duplicate headers.
            .Clear()
            ' Widths are shares of the overview list's width, not this list's own. The columns
            ' take 2+7+9+5+5+5 = 33 of 35 parts, so a 700-pixel lvListe gives index 20 and columns
            ' of 40, 140, 180, 100, 100 and 100 pixels.
            Dim index As Integer = CInt(Me.lvListe.Width / 35.0)

            .Columns.Add(New Galnelio.Controls.ColumnHeader("Nr", 2 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Ad", 7 * index, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Beschreibung", 9 * index, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Pmpp [W]", 5 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Umpp [V]", 5 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Impp [A]", 5 * index, HorizontalAlignment.Right))
        End With
    End Sub

    Private Sub initListViewCopy()
        With Me.lvListeCopy
            .FullRowSelect = True
            .Margin = New Padding(20, 5, 20, 0)
            ' Unlike the import/export list, the copy list draws no grid lines.
            .GridLines = False
            .Tag = ""
            .RowHeight = 16
            .TabIndex = 0
            .HideSelection = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .AllowColumnReorder = False
            .View = View.Details
            .Font = SystemFonts.DefaultFont
            .Clear()
            Dim index As Integer = CInt(Me.lvListe.Width / 35.0)

            .Columns.Add(New Galnelio.Controls.ColumnHeader("Nr", 2 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Ad", 7 * index, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Beschreibung", 9 * index, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Pmpp [W]", 5 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Umpp [V]", 5 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Impp [A]", 5 * index, HorizontalAlignment.Right))
        End With
    End Sub

    Private Sub initListViewOverview()
        With Me.lvListe
            .FullRowSelect = True
            .Margin = New Padding(20, 5, 20, 0)
            .GridLines = False
            .Tag = ""
            .RowHeight = 16
            .TabIndex = 0
            .HideSelection = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .AllowColumnReorder = False
            .View = View.Details
            .Font = SystemFonts.DefaultFont
            .Clear()
            ' Here the width comes from the list itself, which is the same reference the other two
            ' lists use for their columns.
            Dim index As Integer = CInt(.Width / 35.0)

            .Columns.Add(New Galnelio.Controls.ColumnHeader("Nr", 2 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Ad", 7 * index, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Beschreibung", 9 * index, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Pmpp [W]", 5 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Umpp [V]", 5 * index, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader("Impp [A]", 5 * index, HorizontalAlignment.Right))
        End With
    End Sub

    Private Sub FrmPVModule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Closing only calls Unload and does not cancel the close.
        Call Unload()
    End Sub

    Private Sub chkKurzeSeiteKlemmen_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The indeterminate state sets a title built by m_toString from the text with an asterisk,
        ' while both checked and unchecked call resetStatus.
        Select Case chkKurzeSeiteKlemmen.CheckState
            Case CheckState.Indeterminate
                Me.Title = m_toString("Referenzanlagen ( * )")
            Case Else
                resetStatus()
        End Select
    End Sub

End Class
End Namespace
