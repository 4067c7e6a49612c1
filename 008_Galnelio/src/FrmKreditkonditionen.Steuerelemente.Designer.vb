''' <summary>
''' Designer-Teil des Kreditkonditionen-Editors: die Eingaben der Zinsbindung und der Tilgung, die
''' der Code der Kondition liest und setzt und die kein anderer Designer-Teil deklariert.
''' </summary>
Partial Class FrmKreditkonditionen
    Inherits FrmBase

    Friend WithEvents tbBindungsdauer As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudTilgungsfreieMonate As New Galnelio.Controls.NumericUpDown
    Friend WithEvents CheckBoxTilgungstabelle As New System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTilgungsFreiePeriode As New System.Windows.Forms.CheckBox

    ''' <summary>Eine Zahl aus einem Eingabefeld, wie Galnelio.Text.Parse.TextZuFloat sie liest (0, wenn keine).</summary>
    Private Shared Function ParseNumber(ByVal p_Text As String) As Decimal
        Return CDec(Galnelio.Text.Parse.TextZuFloat(p_Text))
    End Function

End Class
