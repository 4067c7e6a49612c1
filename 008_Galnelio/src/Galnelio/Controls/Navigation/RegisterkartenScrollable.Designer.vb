Namespace Galnelio.Controls.Navigation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegisterkartenScrollable
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Tabs As Registerkarten
    Friend WithEvents PanScroller As TableLayoutPanel
    Friend WithEvents ScrollUnten As PictureBox
    Friend WithEvents ScrollOben As PictureBox
    Friend WithEvents tplAll As TableLayoutPanel

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tabs = New Galnelio.Controls.Navigation.Registerkarten()
        Me.PanScroller = New System.Windows.Forms.TableLayoutPanel()
        Me.ScrollUnten = New PictureBox()
        Me.ScrollOben = New PictureBox()
        Me.tplAll = New System.Windows.Forms.TableLayoutPanel()
        Me.PanScroller.SuspendLayout()
        CType(Me.ScrollUnten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScrollOben, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tplAll.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tabs
        '
        Me.Tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tabs.Location = New System.Drawing.Point(0, 0)
        Me.Tabs.Margin = New System.Windows.Forms.Padding(0)
        Me.Tabs.Name = "Tabs"
        Me.Tabs.Padding = New System.Windows.Forms.Padding(1)
        Me.Tabs.SelectedID = Nothing
        Me.Tabs.Size = New System.Drawing.Size(530, 37)
        Me.Tabs.TabIndex = 0
        Me.Tabs.TextKey = Nothing
        Me.Tabs.WithoutTextBG = System.Drawing.Color.Empty
        '
        'PanScroller
        '
        Me.PanScroller.ColumnCount = 1
        Me.PanScroller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanScroller.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanScroller.Controls.Add(Me.ScrollUnten, 0, 1)
        Me.PanScroller.Controls.Add(Me.ScrollOben, 0, 0)
        Me.PanScroller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanScroller.Location = New System.Drawing.Point(530, 0)
        Me.PanScroller.Margin = New System.Windows.Forms.Padding(0)
        Me.PanScroller.Name = "PanScroller"
        Me.PanScroller.RowCount = 2
        Me.PanScroller.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanScroller.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.PanScroller.Size = New System.Drawing.Size(18, 37)
        Me.PanScroller.TabIndex = 1
        '
        'ScrollUnten
        '
        Me.ScrollUnten.BackColor = System.Drawing.Color.Transparent
        Me.ScrollUnten.Cursor = System.Windows.Forms.Cursors.Default
        Me.ScrollUnten.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScrollUnten.Location = New System.Drawing.Point(0, 19)
        Me.ScrollUnten.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ScrollUnten.Name = "ScrollUnten"
        Me.ScrollUnten.Size = New System.Drawing.Size(18, 18)
        Me.ScrollUnten.TabIndex = 1
        Me.ScrollUnten.TabStop = False
        '
        'ScrollOben
        '
        Me.ScrollOben.BackColor = System.Drawing.Color.Transparent
        Me.ScrollOben.Cursor = System.Windows.Forms.Cursors.Default
        Me.ScrollOben.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScrollOben.Location = New System.Drawing.Point(0, 0)
        Me.ScrollOben.Margin = New System.Windows.Forms.Padding(0)
        Me.ScrollOben.Name = "ScrollOben"
        Me.ScrollOben.Size = New System.Drawing.Size(18, 18)
        Me.ScrollOben.TabIndex = 0
        Me.ScrollOben.TabStop = False
        '
        'tplAll
        '
        Me.tplAll.ColumnCount = 2
        Me.tplAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tplAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.tplAll.Controls.Add(Me.Tabs, 0, 0)
        Me.tplAll.Controls.Add(Me.PanScroller, 1, 0)
        Me.tplAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tplAll.Location = New System.Drawing.Point(0, 0)
        Me.tplAll.Name = "tplAll"
        Me.tplAll.RowCount = 1
        Me.tplAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tplAll.Size = New System.Drawing.Size(548, 37)
        Me.tplAll.TabIndex = 2
        '
        'RegisterkartenScrollable
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.tplAll)
        Me.Margin = New System.Windows.Forms.Padding(1)
        Me.Name = "RegisterkartenScrollable"
        Me.Size = New System.Drawing.Size(548, 37)
        Me.PanScroller.ResumeLayout(False)
        CType(Me.ScrollUnten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScrollOben, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tplAll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
