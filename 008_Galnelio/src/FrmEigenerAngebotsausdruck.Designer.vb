<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEigenerAngebotsausdruck
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEigenerAngebotsausdruck))
        Me.rpfDesignerControl = New ReportPrintingFramework.RPFDesignerControl
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject(Global.My.Resources.String.FrmEigenerAngebotsausdruck_String4), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(991, 610)
        Me.buFrmBaseOk.Size = New System.Drawing.Size(140, 23)
        Me.buFrmBaseOk.TextKey = Global.My.Resources.String.FrmEigenerAngebotsausdruck_String1
        '
        'rpfDesignerControl
        '
        Me.rpfDesignerControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or _
                        System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rpfDesignerControl.Font = New System.Drawing.Font(Global.My.Resources.String.FrmEigenerAngebotsausdruck_String9, 8.25!)
        Me.rpfDesignerControl.Location = New System.Drawing.Point(0, 0)
        Me.rpfDesignerControl.Name = Global.My.Resources.String.FrmEigenerAngebotsausdruck_String2
        Me.rpfDesignerControl.Size = New System.Drawing.Size(1254, 605)
        Me.rpfDesignerControl.TabIndex = 0
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject(Global.My.Resources.String.FrmEigenerAngebotsausdruck_String5), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(1137, 610)
        Me.buFrmBaseClose.TextKey = Global.My.Resources.String.FrmEigenerAngebotsausdruck_String6
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject(Global.My.Resources.String.FrmEigenerAngebotsausdruck_String7), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(12, 610)
        Me.buFrmBaseApply.TextKey = Global.My.Resources.String.FrmEigenerAngebotsausdruck_String8
        '
        'FrmEigenerAngebotsausdruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1254, 650)
        Me.CloseByOK = False
        Me.Controls.Add(Me.rpfDesignerControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "FrmEigenerAngebotsausdruck"
        Me.ShowOkButton = True
        Me.ShowUebernehmenButton = True
        Me.Controls.SetChildIndex(Me.rpfDesignerControl, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rpfDesignerControl As ReportPrintingFramework.RPFDesignerControl
End Class
