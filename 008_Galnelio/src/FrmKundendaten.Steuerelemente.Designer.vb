''' <summary>
''' Designer-Teil der Kundendatenmaske: die Felder, die schreibeWerte/leseWerte und der Export lesen
''' und setzen, schlicht als Spalte aus Name und Feld im Bearbeitungsbereich angelegt.
''' </summary>
Partial Public Class FrmKundendaten

    Friend WithEvents tbFirma As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbNamePerson As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbNachname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbVorname As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents TextBoxStrasseHausnummer As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbOrtFirma As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents TextBoxLaenderKurzel As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbTelefon1 As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbTelefon2 As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbIban As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbBic As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents mbKundennummer As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents lvKunden As New Galnelio.Controls.ListView()

    ''' <summary>
    ''' Legt die Felder nach InitializeComponent im Bearbeitungsbereich (pEdit) ab.
    ''' </summary>
    Private Sub initSteuerelemente()
        Dim felder As System.Windows.Forms.Control() = {tbFirma, tbNamePerson, tbNachname, tbVorname, TextBoxStrasseHausnummer, tbOrtFirma,
            TextBoxLaenderKurzel, mbTelefon1, mbTelefon2, mbIban, mbBic, mbKundennummer, lvKunden}
        Dim namen As String() = {"tbFirma", "tbNamePerson", "tbNachname", "tbVorname", "TextBoxStrasseHausnummer", "tbOrtFirma",
            "TextBoxLaenderKurzel", "mbTelefon1", "mbTelefon2", "mbIban", "mbBic", "mbKundennummer", "lvKunden"}
        Dim flow As New System.Windows.Forms.FlowLayoutPanel()
        flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow.WrapContents = False
        flow.AutoScroll = True
        flow.Dock = System.Windows.Forms.DockStyle.Fill
        For i As Integer = 0 To felder.Length - 1
            felder(i).Name = namen(i)
            flow.Controls.Add(felder(i))
        Next
        Me.pEdit.Controls.Add(flow)
    End Sub

End Class
