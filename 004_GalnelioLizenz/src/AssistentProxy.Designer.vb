<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentProxy
    Inherits AssistentBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpProxyServerLogin = New System.Windows.Forms.GroupBox()
        Me.tbProxyServerLoginPassort = New System.Windows.Forms.TextBox()
        Me.labProxyServerLoginPassort = New System.Windows.Forms.Label()
        Me.tbProxyServerLoginBenutzername = New System.Windows.Forms.TextBox()
        Me.labProxyServerLoginBenutzername = New System.Windows.Forms.Label()
        Me.tbProxyServer = New System.Windows.Forms.TextBox()
        Me.tbProxyPort = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.labProxyAdresse = New System.Windows.Forms.Label()
        Me.radioProxyEigener = New System.Windows.Forms.RadioButton()
        Me.radioProxyKeiner = New System.Windows.Forms.RadioButton()
        Me.grpProxyServerLogin.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpProxyServerLogin
        '
        Me.grpProxyServerLogin.Controls.Add(Me.tbProxyServerLoginPassort)
        Me.grpProxyServerLogin.Controls.Add(Me.labProxyServerLoginPassort)
        Me.grpProxyServerLogin.Controls.Add(Me.tbProxyServerLoginBenutzername)
        Me.grpProxyServerLogin.Controls.Add(Me.labProxyServerLoginBenutzername)
        Me.grpProxyServerLogin.Enabled = False
        Me.grpProxyServerLogin.Location = New System.Drawing.Point(8, 116)
        Me.grpProxyServerLogin.Name = "grpProxyServerLogin"
        Me.grpProxyServerLogin.Size = New System.Drawing.Size(413, 71)
        Me.grpProxyServerLogin.TabIndex = 15
        Me.grpProxyServerLogin.TabStop = False
        '
        'tbProxyServerLoginPassort
        '
        Me.tbProxyServerLoginPassort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProxyServerLoginPassort.Location = New System.Drawing.Point(214, 46)
        Me.tbProxyServerLoginPassort.Name = "tbProxyServerLoginPassort"
        Me.tbProxyServerLoginPassort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbProxyServerLoginPassort.Size = New System.Drawing.Size(189, 20)
        Me.tbProxyServerLoginPassort.TabIndex = 11
        '
        'labProxyServerLoginPassort
        '
        Me.labProxyServerLoginPassort.Location = New System.Drawing.Point(8, 46)
        Me.labProxyServerLoginPassort.Name = "labProxyServerLoginPassort"
        Me.labProxyServerLoginPassort.Size = New System.Drawing.Size(202, 20)
        Me.labProxyServerLoginPassort.TabIndex = 10
        Me.labProxyServerLoginPassort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbProxyServerLoginBenutzername
        '
        Me.tbProxyServerLoginBenutzername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProxyServerLoginBenutzername.Location = New System.Drawing.Point(214, 20)
        Me.tbProxyServerLoginBenutzername.Name = "tbProxyServerLoginBenutzername"
        Me.tbProxyServerLoginBenutzername.Size = New System.Drawing.Size(189, 20)
        Me.tbProxyServerLoginBenutzername.TabIndex = 9
        '
        'labProxyServerLoginBenutzername
        '
        Me.labProxyServerLoginBenutzername.Location = New System.Drawing.Point(8, 20)
        Me.labProxyServerLoginBenutzername.Name = "labProxyServerLoginBenutzername"
        Me.labProxyServerLoginBenutzername.Size = New System.Drawing.Size(202, 20)
        Me.labProxyServerLoginBenutzername.TabIndex = 8
        Me.labProxyServerLoginBenutzername.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbProxyServer
        '
        Me.tbProxyServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProxyServer.Location = New System.Drawing.Point(128, 90)
        Me.tbProxyServer.Name = "tbProxyServer"
        Me.tbProxyServer.Size = New System.Drawing.Size(154, 20)
        Me.tbProxyServer.TabIndex = 13
        '
        'tbProxyPort
        '
        Me.tbProxyPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProxyPort.Location = New System.Drawing.Point(354, 90)
        Me.tbProxyPort.Name = "tbProxyPort"
        Me.tbProxyPort.Size = New System.Drawing.Size(57, 20)
        Me.tbProxyPort.TabIndex = 14
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(288, 90)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(70, 20)
        Me.lblPort.TabIndex = 12
        Me.lblPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labProxyAdresse
        '
        Me.labProxyAdresse.Location = New System.Drawing.Point(19, 90)
        Me.labProxyAdresse.Name = "labProxyAdresse"
        Me.labProxyAdresse.Size = New System.Drawing.Size(103, 20)
        Me.labProxyAdresse.TabIndex = 11
        Me.labProxyAdresse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radioProxyEigener
        '
        Me.radioProxyEigener.Location = New System.Drawing.Point(8, 68)
        Me.radioProxyEigener.Name = "radioProxyEigener"
        Me.radioProxyEigener.Size = New System.Drawing.Size(413, 20)
        Me.radioProxyEigener.TabIndex = 10
        Me.radioProxyEigener.UseVisualStyleBackColor = True
        '
        'radioProxyKeiner
        '
        Me.radioProxyKeiner.Checked = True
        Me.radioProxyKeiner.Location = New System.Drawing.Point(8, 46)
        Me.radioProxyKeiner.Name = "radioProxyKeiner"
        Me.radioProxyKeiner.Size = New System.Drawing.Size(413, 20)
        Me.radioProxyKeiner.TabIndex = 8
        Me.radioProxyKeiner.TabStop = True
        Me.radioProxyKeiner.UseVisualStyleBackColor = True
        '
        'AssistentProxy
        '
        Me.Controls.Add(Me.grpProxyServerLogin)
        Me.Controls.Add(Me.tbProxyServer)
        Me.Controls.Add(Me.tbProxyPort)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.labProxyAdresse)
        Me.Controls.Add(Me.radioProxyEigener)
        Me.Controls.Add(Me.radioProxyKeiner)
        Me.Name = "AssistentProxy"
        Me.Size = New System.Drawing.Size(430, 190)
        Me.Controls.SetChildIndex(Me.radioProxyKeiner, 0)
        Me.Controls.SetChildIndex(Me.radioProxyEigener, 0)
        Me.Controls.SetChildIndex(Me.labProxyAdresse, 0)
        Me.Controls.SetChildIndex(Me.lblPort, 0)
        Me.Controls.SetChildIndex(Me.tbProxyPort, 0)
        Me.Controls.SetChildIndex(Me.tbProxyServer, 0)
        Me.Controls.SetChildIndex(Me.grpProxyServerLogin, 0)
        Me.grpProxyServerLogin.ResumeLayout(False)
        Me.grpProxyServerLogin.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpProxyServerLogin As System.Windows.Forms.GroupBox
    Friend WithEvents tbProxyServerLoginPassort As System.Windows.Forms.TextBox
    Friend WithEvents labProxyServerLoginPassort As System.Windows.Forms.Label
    Friend WithEvents tbProxyServerLoginBenutzername As System.Windows.Forms.TextBox
    Friend WithEvents labProxyServerLoginBenutzername As System.Windows.Forms.Label
    Friend WithEvents tbProxyServer As System.Windows.Forms.TextBox
    Friend WithEvents tbProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents labProxyAdresse As System.Windows.Forms.Label
    Friend WithEvents radioProxyEigener As System.Windows.Forms.RadioButton
    Friend WithEvents radioProxyKeiner As System.Windows.Forms.RadioButton

End Class
