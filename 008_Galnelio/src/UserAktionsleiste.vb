''' <summary>
''' Die Aktionsleiste der Generatordaten: Schaltflächen für Berechnen, Statik, Ballast und die
''' Hinweise zu Lizenz und Demoversion; welche sichtbar sind, setzt schreibeWerteAufGui nach der
''' Lizenz.
''' </summary>
Public Class UserAktionsleiste
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents btnLizenzHinweis As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnBerechnen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnStatik As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnBallast As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDemoHinweis As Galnelio.Controls.ButtonLanguage

    Public Sub New()
        Me.btnLizenzHinweis = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnLizenzHinweis"}
        Me.btnBerechnen = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnBerechnen"}
        Me.btnStatik = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnStatik"}
        Me.btnBallast = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnBallast"}
        Me.btnDemoHinweis = New Galnelio.Controls.ButtonLanguage() With {.Name = "btnDemoHinweis"}
        ' Running left edge for the next button; the buttons sit in one row at top 0.
        Dim x As Integer = 0
        ' The array order fixes the left-to-right order on the bar.
        For Each bu As Galnelio.Controls.ButtonLanguage In New Galnelio.Controls.ButtonLanguage() {btnLizenzHinweis, btnBerechnen, btnStatik, btnBallast, btnDemoHinweis}
            bu.Location = New System.Drawing.Point(x, 0)
            ' Each step adds the button's width plus a 4-pixel gap; with five 75-wide buttons they
            ' land at 0, 79, 158, 237 and 316, and x ends at 395.
            x += bu.Width + 4
            Me.Controls.Add(bu)
        Next
        ' The width keeps the last 4-pixel gap; the height takes btnBerechnen's height.
        Me.Size = New System.Drawing.Size(x, btnBerechnen.Height)
    End Sub

End Class
