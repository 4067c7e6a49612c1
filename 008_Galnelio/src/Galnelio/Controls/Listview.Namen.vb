Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class ListView

        <System.ComponentModel.Browsable(False)> _
        Public Property RowHeight As Integer
            Get
                Return Me.RowHeigth
            End Get
            Set(ByVal value As Integer)
                Me.RowHeigth = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property buttonHeight As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property Sortable As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property SortOnColumnClick As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property AnzahlEintraege As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property ToolBarPaddings As System.Windows.Forms.Padding

        <System.ComponentModel.Browsable(False)> _
        Public Property ToolBarButtonSpacing As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property ToolBarButtonSize As Integer

        <System.ComponentModel.Browsable(False)> _
        Public Property ToolBarBackColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property StripedRows As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ShowToolbar As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ShowCheckboxes As Boolean
            Get
                Return Me.CheckBoxes
            End Get
            Set(ByVal value As Boolean)
                Me.CheckBoxes = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MultiLanguageSupportEnabled As Boolean

        ''' <summary>
        ''' Fügt eine Spalte an, wie addColumn.
        ''' </summary>
        Public Function Add(ByVal p_ColumnHeader As ColumnHeader) As ColumnHeader
            Return Me.addColumn(p_ColumnHeader)
        End Function

        ''' <summary>
        ''' Das eingebettete Steuerelement dieses Namens, wie GetEmbeddedControl.
        ''' </summary>
        Public Function EmbeddedControlByName(ByVal p_name As String) As EmbeddedControl
            Return Me.GetEmbeddedControl(p_name)
        End Function

        Public Function GET_WITH_DATA(ByVal p_name As String) As EmbeddedControl
            Return Me.GetEmbeddedControl(p_name)
        End Function

        ''' <summary>Das eingebettete Steuerelement dieses Namens, wie GetEmbeddedControl.</summary>
        Public Function getControlFromName(ByVal p_name As String) As EmbeddedControl
            Return Me.GetEmbeddedControl(p_name)
        End Function

        ''' <summary>
        ''' Leert die Liste, wie Clear.
        ''' </summary>
        Public Sub clearListView()
            Me.Clear()
        End Sub


        ''' <summary>Das eingebettete Steuerelement dieses Namens, wie GetEmbeddedControl.</summary>
        Public Function FindControlName(ByVal p_name As String) As EmbeddedControl
            Return Me.GetEmbeddedControl(p_name)
        End Function

        <System.ComponentModel.Browsable(False)> _
        Public Property SortColumn As Integer

        ''' <summary>Die Spalte, nach der sortiert wird, wie SortColumn.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property SortCol As Integer
            Get
                Return Me.SortColumn
            End Get
            Set(ByVal value As Integer)
                Me.SortColumn = value
            End Set
        End Property


        ''' <summary>Das eingebettete Steuerelement dieses Namens, wie GetEmbeddedControl.</summary>
        Public Function getContainingEmbeddedControl(ByVal p_name As String) As EmbeddedControl
            Return Me.GetEmbeddedControl(p_name)
        End Function

        ''' <summary>Der Eintrag der Liste, in den p_ctrl eingebettet ist (nach seinem Namen).</summary>
        Public Function EmbeddedControls(ByVal p_ctrl As System.Windows.Forms.Control) As EmbeddedControl
            Return Me.GetEmbeddedControl(p_ctrl.Name)
        End Function


        ''' <summary>Entfernt alle eingebetteten Steuerelemente, wie RemoveAllEmbeddedControls.</summary>
        Public Sub ClearEmbeddedControls()
            Me.RemoveAllEmbeddedControls()
        End Sub

        ''' <summary>Schaltet die Liste ein oder aus; mit p_neuZeichnen wird sie gleich neu gezeichnet (wie ButtonLanguage.setEnabled).</summary>
        Public Sub setEnabled(ByVal p_enabled As Boolean, ByVal p_neuZeichnen As Boolean)
            Me.Enabled = p_enabled
            If p_neuZeichnen Then
                Me.Invalidate()
            End If
        End Sub

    End Class

End Namespace
