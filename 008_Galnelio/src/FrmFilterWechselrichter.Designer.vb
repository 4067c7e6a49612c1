<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmFilterWechselrichter
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFilterWechselrichter))
        Me.buFilterAnwenden = New Galnelio.Controls.ButtonLanguage()
        Me.buFilterSpeichern = New Galnelio.Controls.ButtonLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(433, 419)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(546, 419)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(305, 417)
        '
        'buFilterAnwenden
        '
        Me.buFilterAnwenden.AllowDrop = True
        Me.buFilterAnwenden.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buFilterAnwenden.BackgroundImage = CType(resources.GetObject("buFilterAnwenden.BackgroundImage"), System.Drawing.Image)
        Me.buFilterAnwenden.Cursor = System.Windows.Forms.Cursors.Default
        Me.buFilterAnwenden.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buFilterAnwenden.Location = New System.Drawing.Point(12, 417)
        Me.buFilterAnwenden.Name = "buFilterAnwenden"
        Me.buFilterAnwenden.Size = New System.Drawing.Size(140, 23)
        Me.buFilterAnwenden.TabIndex = 6
        Me.buFilterAnwenden.TextKey = "Filter anwenden"
        Me.buFilterAnwenden.ToolTipTextNummer = Nothing
        '
        'buFilterSpeichern
        '
        Me.buFilterSpeichern.AllowDrop = True
        Me.buFilterSpeichern.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buFilterSpeichern.BackgroundImage = CType(resources.GetObject("buFilterSpeichern.BackgroundImage"), System.Drawing.Image)
        Me.buFilterSpeichern.Cursor = System.Windows.Forms.Cursors.Default
        Me.buFilterSpeichern.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buFilterSpeichern.Location = New System.Drawing.Point(158, 417)
        Me.buFilterSpeichern.Name = "buFilterSpeichern"
        Me.buFilterSpeichern.Size = New System.Drawing.Size(140, 23)
        Me.buFilterSpeichern.TabIndex = 7
        Me.buFilterSpeichern.TextKey = "Filter speichern"
        Me.buFilterSpeichern.ToolTipTextNummer = Nothing
        '
        'FrmFilterWechselrichter
        '
        Me.ClientSize = New System.Drawing.Size(661, 452)
        Me.Controls.Add(Me.buFilterSpeichern)
        Me.Controls.Add(Me.buFilterAnwenden)
        Me.Name = "FrmFilterWechselrichter"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.buFilterAnwenden, 0)
        Me.Controls.SetChildIndex(Me.buFilterSpeichern, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents buFilterAnwenden As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buFilterSpeichern As Galnelio.Controls.ButtonLanguage
    Friend WithEvents UserFilterWechselrichter As GUI.Auslegung.UserFilterWechselrichter

End Class
