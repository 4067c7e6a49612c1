' Extends the Windows Forms list view with three things: controls laid over sub-item cells, a row
' height taken from an image list, and sort order and column widths kept through shared delegates.
' Embedded controls are recorded as EmbeddedControl entries and added to the list view's own
' Controls. They are placed again on every message 15 in Details view and taken off through the
' Remove methods or Clear. Column clicks build a comparer and pass the chosen sort to the save
' delegate, while Sort and addColumn ask the get delegates for stored values under the key from
' getFullName. initListViewSorting sets the delegates for all instances at once; while all four
' are Nothing, nothing is stored or fetched.
Imports System.Windows.Forms

Namespace Galnelio.Controls
    <System.ComponentModel.DefaultEvent("Click")> _
    Public Class ListView
        Inherits System.Windows.Forms.ListView

#Region "Variables"
        ''' <summary>
        ''' Declared with Shadows semantics over the base Click, so handlers attached through this
        ''' type bind to this event rather than the base one.
        ''' </summary>
        Public Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ''' <summary>
        ''' Marked obsolete with error set, so code compiled against this type cannot subscribe to
        ''' ColumnClick; consumers use ColumnClickBaseClassEvent, which ListView_ColumnClick raises
        ''' after its own sorting.
        ''' </summary>
        <Obsolete("Wird innerhalb der Klasse selbst behandelt", True)> _
        Public Event ColumnClick(ByVal p_sender As Object, ByVal p_e As ColumnClickEventArgs)

        ''' <summary>
        ''' Weiterleitung des Click Events an die eigentliche Event-Ausführungs-Routine der Basisklasse.
        ''' </summary>
        Public Event ColumnClickBaseClassEvent(ByVal p_sender As Object, ByVal p_e As ColumnClickEventArgs)

        ''' <summary>
        ''' Shared, so one assignment in initListViewSorting serves every ListView instance in the
        ''' process.
        ''' </summary>
        Private Shared m_funcSaveListViewSorting As ListViewSorting.delegateSaveListViewSorting = Nothing 'Funktion (DB) zum Speichern der Sortierung
        Private Shared m_funcGetListViewSorting As ListViewSorting.delegateGetListViewSorting = Nothing 'Funktion (DB) zum Holen der Sortierung

        Private Shared m_funcSaveListViewColumnWidth As ListViewColumnWidth.delegateSaveListViewColumnWidth = Nothing 'Funktion (DB) zum Speichern der Spaltenbreite
        Private Shared m_funcGetListViewColumnWidth As ListViewColumnWidth.delegateGetListViewColumnWidth = Nothing 'Funktion (DB) zum Holen der Spaltenbreite

        ''' <summary>
        ''' Holds boxed EmbeddedControl structures; because the structure is a value type, a loop
        ''' variable is a copy, and only changes made through its Control reference reach the real
        ''' control.
        ''' </summary>
        Private m_embeddedControls As ArrayList
        ''' <summary>
        ''' One flag for the whole list, not per column: it flips on every column click, so clicking
        ''' column 2 and then column 3 gives column 3 the opposite flag value.
        ''' </summary>
        Private m_ascending As Boolean
        ''' <summary>
        ''' Never shown as images; its ImageSize height is what stretches the rows once it is
        ''' attached as SmallImageList.
        ''' </summary>
        Private m_imageListe As System.Windows.Forms.ImageList '<=== Imageliste um hohe Zeilen zu realisieren

#End Region

#Region "PInvoke"

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            ' Uses And, so both sides are evaluated; the layout pass runs before the base handling
            ' on every message 15 while the view is Details, and does nothing in other views.
            If m.Msg = 15 And Me.View = System.Windows.Forms.View.Details Then
                Dim ec As EmbeddedControl
                Dim r As Rectangle
                For Each ec In m_embeddedControls
                    ' The cell rectangle comes from the sub-item the text is written to, not from
                    ' the stored Column and Row.
                    r = GetSubItemBounds(ec)

                    ' A cell whose top lies within one font height of the client top sits under
                    ' the visible header, so its control is hidden to keep it off the header.
                    If Not (HeaderStyle = ColumnHeaderStyle.None) And r.Top < Me.Font.Height Then
                        ec.Control.Visible = False
                    Else
                        ec.Control.Visible = True

                        Select Case ec.Dock
                            Case DockStyle.None
                                ' None keeps the cell's top-left corner but uses the control's own
                                ' size.
                                r.Size = ec.Control.Size
                            Case DockStyle.Fill
                            Case DockStyle.Top
                                r.Height = ec.Control.Height
                            Case DockStyle.Bottom
                                ' Example: cell height 20 and control height 16 move the rectangle
                                ' down by 4, so the control sits on the cell's bottom edge.
                                r.Offset(0, r.Height - ec.Control.Height)
                                r.Height = ec.Control.Height
                            Case DockStyle.Left
                                r.Width = ec.Control.Width
                            Case DockStyle.Right
                                'damit die Zellen neben eingebetteten Controls 
                                'nicht automatisch überschrieben werden
                                r.Offset(r.Width - ec.Control.Width, 0)
                                r.Width = ec.Control.Width
                        End Select
                        ' Fill reaches here with the rectangle unchanged, so the control covers
                        ' the whole cell.
                        ec.Control.Bounds = r
                    End If
                Next
            End If
            MyBase.WndProc(m)
        End Sub

#End Region

#Region "Public methoden"
        ''' <summary>
        ''' Eine Sortierfunktion
        ''' </summary>
        ''' <param name="p_funcSaveListViewSorting">Die Funktion zum Speichern der Sortierung für die entsprechende Input</param>
        ''' <param name="p_funcGetListViewSorting">Die Funktion zum Holen der Sortierung für die entsprechende Input</param>
        Public Shared Sub initListViewSorting(ByVal p_funcSaveListViewSorting As ListViewSorting.delegateSaveListViewSorting, _
                                              ByVal p_funcGetListViewSorting As ListViewSorting.delegateGetListViewSorting, _
                                              ByVal p_funcSaveListViewColumnWidth As ListViewColumnWidth.delegateSaveListViewColumnWidth, _
                                               ByVal p_funcGetListViewColumnWidth As ListViewColumnWidth.delegateGetListViewColumnWidth)
            ' Replaces any earlier delegates for all instances; passing Nothing switches that kind
            ' of storage or lookup off in the code paths that test for it.
            m_funcSaveListViewSorting = p_funcSaveListViewSorting
            m_funcGetListViewSorting = p_funcGetListViewSorting

            m_funcSaveListViewColumnWidth = p_funcSaveListViewColumnWidth
            m_funcGetListViewColumnWidth = p_funcGetListViewColumnWidth
        End Sub

        ''' <summary>
        ''' Konstruktor Standart
        ''' </summary>
        Sub New()
            m_embeddedControls = New ArrayList

            ' The image list is only attached as SmallImageList when RowHeigth is set to a
            ' non-zero value, so a new list keeps the default row height.
            m_imageListe = New System.Windows.Forms.ImageList
            m_imageListe.ColorDepth = Windows.Forms.ColorDepth.Depth8Bit
            m_imageListe.ImageSize = New System.Drawing.Size(16, 16) 'bug 344 sonst jede menge platz in der zeile
            m_imageListe.TransparentColor = Color.Transparent

            MyBase.BackColor = Style.Color.TreeView.getTreeViewBackColor()

            ' In the PVscout20Design branch the font is also replaced; the other branch keeps the
            ' inherited font and only sets black text.
            If ModStyleVerwaltung.PVscout20Design() Then
                MyBase.ForeColor = Style.Color.Allgemein.getDefaultForeColor()
                MyBase.Font = Style.Font.Allgemein.getDefaultLargeRegularFont   'Defaultschrift
            Else
                MyBase.ForeColor = Color.Black
            End If
        End Sub


        ''' <summary>
        ''' Setzt die Vordergrundfarbe für die Inhalte des Listviews
        ''' </summary>
        Public Sub setForecolor(ByVal p_color As Color)
            ' Writes the base property directly because the shadowed Forecolor setter below
            ' discards its value.
            MyBase.ForeColor = p_color
        End Sub

#Region "Properties"

        ''' <summary>
        ''' Hier keine Implementierung. Wurde in die Basisklasse verlagert.
        ''' </summary> 
        Public Shadows Property Font() As Font
            Get
                Return MyBase.Font
            End Get
            Set(ByVal Value As Font)
            End Set
        End Property

        ''' <summary>
        ''' Hier keine Implementierung. Wurde in die Basisklasse verlagert.
        ''' </summary> 
        Public Shadows Property Forecolor() As Color
            Get
                Return MyBase.ForeColor
            End Get
            Set(ByVal Value As Color)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as Forecolor: reads the base value, and assignment through this type is
        ''' ignored.
        ''' </summary>
        Public Shadows Property Backcolor() As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(ByVal Value As Color)
            End Set
        End Property
        Public Shadows ReadOnly Property Columns() As ColumnHeaderCollection
            Get
                Return MyBase.Columns
            End Get
        End Property


        ''' <summary>
        ''' The getter reports the image list height even after a set to 0 detached the list, so it
        ''' returns the last non-zero height.
        ''' </summary>
        Public Property RowHeigth() As Integer
            Get
                Return m_imageListe.ImageSize.Height
            End Get
            Set(ByVal Value As Integer)
                'bug 344 weniger masse verschwenden
                If Value = 0 Then
                    ' Detaching the image list lets rows fall back to their natural height; the
                    ' stored image height is left as it was.
                    MyBase.SmallImageList = Nothing
                    Exit Property
                End If
                'Bei eigenen Stylings in der Typdatei
                m_imageListe.ImageSize = New System.Drawing.Size(m_imageListe.ImageSize.Width, Value)
                MyBase.SmallImageList = m_imageListe
            End Set
        End Property

        ''' <summary>
        ''' Plain flag read only by EndUpdate; setting it does not sort by itself.
        ''' </summary>
        Public Property Sorted() As Boolean
            Get
                Return m_Sorted
            End Get
            Set(ByVal Value As Boolean)
                m_Sorted = Value
            End Set
        End Property
        Private m_Sorted As Boolean

        Public Shadows Property View() As View
            Get
                Return MyBase.View
            End Get
            Set(ByVal Value As System.Windows.Forms.View)
                Dim ec As EmbeddedControl
                ' Hides every embedded control when leaving Details and shows all of them when
                ' entering it, because the paint layout in WndProc only runs in Details view.
                For Each ec In m_embeddedControls
                    '0010078 Grafik wird nicht ausgeblendet 
                    ec.Control.Visible = CBool(IIf(Value = Windows.Forms.View.Details, True, False))
                Next

                MyBase.View = Value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Protected so derived lists can return a different rectangle to the WndProc layout.
        ''' </summary>
        Protected Function GetSubItemBounds(ByVal ec As EmbeddedControl) As Rectangle
            Return ec.ItemToWriteText.Bounds
        End Function

#End Region


#Region "Public methods"

        ''' <summary>
        ''' Clears items, then column headers, then embedded controls, so the list ends empty of all
        ''' three.
        ''' </summary>
        Public Shadows Sub Clear()
            Items.Clear()
            Me.clearColumns()
            RemoveAllEmbeddedControls()
        End Sub


        Public Sub AddEmbeddedControl(ByRef p_c As Control, _
                                      ByVal p_item As ListViewItem, _
                                      ByVal p_subItemToWriteText As ListViewItem.ListViewSubItem, _
                                      ByRef p_col As Integer, _
                                      ByRef p_row As Integer)
            ' Always uses Fill; its ByRef column and row are passed on by value, so they are never
            ' changed.
            AddEmbeddedControl(p_c, p_item, p_subItemToWriteText, p_col, p_row, DockStyle.Fill)
        End Sub
        Public Sub AddEmbeddedControl(ByRef p_c As Control, _
                                      ByVal p_item As ListViewItem, _
                                      ByVal p_subItemToWriteText As ListViewItem.ListViewSubItem, _
                                      ByVal p_col As Integer, _
                                      ByVal p_row As Integer, _
                                      ByVal p_dock As System.Windows.Forms.DockStyle)
            Dim ec As New EmbeddedControl
            If p_c Is Nothing Then
                Throw New ArgumentNullException
            Else
                ' Rows only grow: example, with RowHeigth 16 a 22-high control sets it to 22, and
                ' a later 18-high control leaves 22. An equal height also passes and attaches the
                ' image list.
                If RowHeigth <= p_c.Height Then
                    RowHeigth = p_c.Height
                End If
            End If
            ec.Control = p_c
            ec.Column = p_col
            ec.Row = p_row
            ec.Dock = p_dock
            ec.Item = p_item
            ec.ItemToWriteText = p_subItemToWriteText
            ' Stores a copy of the filled structure; later changes to ec do not affect the stored
            ' entry.
            m_embeddedControls.Add(ec)

            AddHandler p_c.Click, AddressOf Me._embeddedControl_Click
            ' Added as a child of the list view, so it is drawn over the cell and its bounds are
            ' in the list view's client coordinates.
            Me.Controls.Add(p_c)
        End Sub

        ''' <summary>
        ''' Matches by control Name and removes only the first match; an empty name or a name not
        ''' found returns without error.
        ''' </summary>
        Public Sub RemoveEmbeddedControl(ByVal cName As String)
            If String.IsNullOrEmpty(cName) Then
                Return
            End If

            Dim ct As Control = Nothing
            Dim i As Integer = -1
            Dim ec As EmbeddedControl
            For n As Integer = 0 To m_embeddedControls.Count - 1
                ec = CType(m_embeddedControls.Item(n), EmbeddedControl)
                If ec.Control.Name = cName Then
                    i = n
                    ct = ec.Control
                    Exit For
                End If
            Next

            If Not i = -1 Then
                If Not ct Is Nothing Then
                    RemoveHandler ct.Click, AddressOf Me._embeddedControl_Click
                    Me.Controls.Remove(ct)
                    m_embeddedControls.RemoveAt(i)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Matches by reference and throws if the control is not among the embedded ones, unlike
        ''' the name overload.
        ''' </summary>
        Public Sub RemoveEmbeddedControl(ByRef c As Control)
            If c Is Nothing Then
                Throw New ArgumentNullException
            End If

            For n As Integer = 0 To m_embeddedControls.Count - 1
                Dim ec As EmbeddedControl = CType(m_embeddedControls.Item(n), EmbeddedControl)
                If ec.Control Is c Then
                    RemoveHandler c.Click, AddressOf Me._embeddedControl_Click
                    Me.Controls.Remove(c)
                    ' Returning right after RemoveAt keeps the loop from going on over the shifted
                    ' indexes.
                    m_embeddedControls.RemoveAt(n)
                    Return
                End If
            Next

            Throw New Exception("Property c is not defined!")
        End Sub

        ''' <summary>
        ''' Detaches each control and its click handler but does not dispose it; the caller keeps
        ''' ownership.
        ''' </summary>
        Public Sub RemoveAllEmbeddedControls()
            If m_embeddedControls Is Nothing Then
                Return
            End If

            For i As Integer = 0 To m_embeddedControls.Count - 1
                Dim ctl As Control = CType(m_embeddedControls.Item(i), EmbeddedControl).Control
                RemoveHandler ctl.Click, AddressOf Me._embeddedControl_Click
                Me.Controls.Remove(ctl)
            Next

            m_embeddedControls.Clear()
        End Sub

        ''' <summary>
        ''' Liefert eine Referenz auf eine eingebettete Control
        ''' </summary>
        ''' <param name="name">Control-Name</param>
        Public Function GetEmbeddedControl(ByVal name As String) As EmbeddedControl
            ' When no name matches, the default structure comes back with Control set to Nothing,
            ' so callers test that instead of catching an exception.
            Dim ec As New EmbeddedControl
            If m_embeddedControls Is Nothing Then
                Return ec
            End If

            For Each ret As EmbeddedControl In m_embeddedControls
                If ret.Control.Name = name Then
                    ec = ret
                    Exit For
                End If
            Next

            Return ec
        End Function

        ''' <summary>
        ''' Returns the type of the first control registered for that column, or Nothing when the
        ''' column has none.
        ''' </summary>
        Public Function GetEmbeddedControlType(ByVal p_col As Integer) As Type
            If m_embeddedControls Is Nothing Then
                Return Nothing
            End If

            For Each ret As EmbeddedControl In m_embeddedControls
                If ret.Column = p_col Then
                    Return ret.Control.GetType
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Shadows, so a call through a base-typed reference skips the stored sort lookup. In
        ''' virtual mode nothing is sorted at all.
        ''' </summary>
        Public Shadows Sub Sort()
            Dim xLvwSorting As ListViewSorting = Nothing
            If Me.VirtualMode = False Then
                If Not m_funcGetListViewSorting Is Nothing Then
                    xLvwSorting = m_funcGetListViewSorting.Invoke(Me.getFullName)
                End If
                If Not xLvwSorting Is Nothing Then
                    ' Without a stored sorting, the sorter already set, for example by the last
                    ' column click, stays in use.
                    ListViewItemSorter = xLvwSorting.createIComparer
                End If

                MyBase.Sort()
            End If
        End Sub
        ''' <summary>
        ''' Ermittelt anhand des Parents je nach Bindestrich den vollen Namen (KTO-DRINV-LIN = Drucklinien)
        ''' </summary>
        Public Function getFullName() As String
            ' Collects names from this control up to the top parent, then reverses them so the top
            ' ancestor comes first: a list named lvw in panel Top on form Main gives Main-Top-lvw.
            ' Unnamed ancestors give empty parts, such as Main--lvw.
            Dim retour As New List(Of String)
            Dim c As Control = Me
            retour.Add(c.Name)
            While Not c.Parent Is Nothing
                c = c.Parent
                retour.Add(c.Name)
            End While
            retour.Reverse()
            Return String.Join("-", retour.ToArray())
        End Function
#End Region
        ''' <summary>
        ''' Sorting before the base EndUpdate lets the reordering happen while updates are still
        ''' suspended.
        ''' </summary>
        Public Shadows Sub EndUpdate()
            If Me.Sorted Then
                Me.Sort()
            End If
            MyBase.EndUpdate()
        End Sub

        ''' <summary>
        ''' Löscht die Columns bzw. die Header
        ''' </summary>
        Public Sub clearColumns()
            MyBase.Columns.Clear()
        End Sub

        ''' <summary>
        ''' Bestimmt die Anzahl vorhandener Columns
        ''' </summary>
        Public Function countColumns() As Integer
            Return MyBase.Columns.Count
        End Function

        ''' <summary>
        ''' Einen neuen Spaltenkopf einfügen.
        ''' </summary>
        ''' <param name="p_text">Kopftext</param>
        ''' <param name="p_width">Breite</param>
        ''' <param name="p_textAlign">Textausrichtung (Default = Links)</param>
        <Obsolete("Wegen Mehrsprachlichkeit icht mehr verwenden - addColumn mit Galnelio.Controls.ColumnHeader verwenden", True)> _
        Public Function addColumn(ByVal p_text As String, _
                                 ByVal p_width As Integer, _
                                 Optional ByVal p_textAlign As System.Windows.Forms.HorizontalAlignment = Windows.Forms.HorizontalAlignment.Left) As System.Windows.Forms.ColumnHeader
            Dim retour As System.Windows.Forms.ColumnHeader
            Dim lvwl As ListViewColumnWidth

            ' The width passed in applies unless a stored width that differs from its default is
            ' found.
            retour = MyBase.Columns.Add(p_text, p_width, p_textAlign)

            'Gespeicherte Spaltenbreite vorhanden ?
            If Not m_funcGetListViewColumnWidth Is Nothing Then
                If Not retour Is Nothing Then
                    ' The key uses the parent chain at call time, so columns added before the list
                    ' is placed in its form look up a different name.
                    lvwl = m_funcGetListViewColumnWidth.Invoke(Me.getFullName, retour.Index) 'DB behavior
                    If Not lvwl Is Nothing Then
                        ' A stored width equal to its default keeps the width passed in, for
                        ' example saved 100 with default 100; saved 120 with default 100 sets 120.
                        If lvwl.Width = lvwl.DefaultWidth Then
                            Return retour
                        End If
                        retour.Width = lvwl.Width
                    End If
                End If
            End If

            Return retour
        End Function

        ''' <summary>
        ''' Einen neuen Spaltenkopf einfügen.
        ''' </summary>
        ''' <param name="p_ColumnHeader">Columnheader der eingefügt werden soll</param>
        Public Function addColumn(ByVal p_ColumnHeader As ColumnHeader) As ColumnHeader
            Dim xColumnHeader As System.Windows.Forms.ColumnHeader
            Dim index As Integer
            Dim lvwl As ListViewColumnWidth

            ' The base Add overload taking a header returns the new index, which is the key for
            ' the stored width.
            index = MyBase.Columns.Add(p_ColumnHeader)
            xColumnHeader = p_ColumnHeader

            'Gespeicherte Spaltenbreite vorhanden ?
            If Not m_funcGetListViewColumnWidth Is Nothing Then
                If Not xColumnHeader Is Nothing Then
                    lvwl = m_funcGetListViewColumnWidth.Invoke(Me.getFullName, index) 'DB behavior
                    If Not lvwl Is Nothing Then
                        If lvwl.Width = lvwl.DefaultWidth Then
                            ' The cast back is on the same object that was passed in, so it
                            ' returns the caller's header.
                            Return DirectCast(xColumnHeader, ColumnHeader)
                        End If
                        xColumnHeader.Width = lvwl.Width
                    End If
                End If
            End If

            Return DirectCast(xColumnHeader, ColumnHeader)
        End Function

#Region "EventHandles"
        Private Sub _embeddedControl_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim ec As EmbeddedControl
            For Each ec In m_embeddedControls
                ' Finds the entry owning the clicked control and makes its row the only selected
                ' item, so clicking a cell control selects the row under it.
                If ec.Control Is CType(sender, Control) Then
                    Me.SelectedItems.Clear()
                    ec.Item.Selected = True
                    Exit For
                End If
            Next
        End Sub
        Private Sub ListView_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles MyBase.ColumnClick
            If Me.VirtualMode = False Then
                ' Builds the comparer from the clicked column and the current flag, so the value
                ' saved next is the one used for this sort.
                Me.ListViewItemSorter = New Galnelio.Helper.Compare.ListViewItemComparer(e.Column, m_ascending)
                If Not m_funcSaveListViewSorting Is Nothing Then
                    m_funcSaveListViewSorting.Invoke(New ListViewSorting(Me.getFullName, e.Column, m_ascending))
                End If
                m_ascending = Not m_ascending
                MyBase.Sort()
            End If
            ' Raised in virtual mode too, even though sorting is skipped there.
            RaiseEvent ColumnClickBaseClassEvent(sender, e)
        End Sub

        Private Sub ListView_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles MyBase.ColumnWidthChanged
            Dim lvwl As ListViewColumnWidth

            If m_funcSaveListViewColumnWidth Is Nothing Then
                Return
            End If

            lvwl = m_funcGetListViewColumnWidth.Invoke(Me.getFullName, e.ColumnIndex) 'DB behavior

            If Not lvwl Is Nothing Then
                ' A width equal to the stored default is not written, so resizing a column back to
                ' its default leaves the stored record alone.
                If Me.Columns(e.ColumnIndex).Width = lvwl.DefaultWidth Then
                    Return 'Nothing passiert
                End If
            End If

            ' Stores the current width under the list's full name and column index, with -1 as the
            ' last argument.
            m_funcSaveListViewColumnWidth.Invoke(New ListViewColumnWidth(Me.getFullName, e.ColumnIndex, Me.Columns(e.ColumnIndex).Width, -1))
        End Sub
#End Region

        ''' <summary>
        ''' A value type: copies returned by GetEmbeddedControl or loop variables are separate from
        ''' the stored entries, but all copies share the same Control, Item and sub-item references.
        ''' Row and Column are stored only; placement uses ItemToWriteText.
        ''' </summary>
        Public Structure EmbeddedControl
            Public Control As System.Windows.Forms.Control
            Public Column As Integer
            Public Row As Integer
            Public Dock As System.Windows.Forms.DockStyle
            Public Item As System.Windows.Forms.ListViewItem
            Public ItemToWriteText As System.Windows.Forms.ListViewItem.ListViewSubItem
        End Structure

    End Class 'ListView

End Namespace 'Galnelio.Controls
