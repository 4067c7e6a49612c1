Namespace Galnelio.Gebaeudehuelle.GUI
Partial Public Class FrmWechselrichter

    ' Aus den Prüfungen der Maske (FrmWechselrichter.vb) geschrieben: die Felder, die sie prüft und
    ' markieren, in ihrer schlichtesten Form (kein Designer legt sie an).

    ''' <summary>Kleinster Ausgangsquerschnitt (checkMin/MaxAusgangsQuerschnitt).</summary>
    Friend WithEvents nudMinAusgangsQuerschnitt As New System.Windows.Forms.NumericUpDown
    ''' <summary>Größter Ausgangsquerschnitt (checkMin/MaxAusgangsQuerschnitt).</summary>
    Friend WithEvents nudMaxAusgangsQuerschnitt As New System.Windows.Forms.NumericUpDown
    ''' <summary>Hersteller, Typnummer und Bezeichnung des Wechselrichters (checkName).</summary>
    Friend WithEvents tb_Hersteller As New System.Windows.Forms.TextBox
    Friend WithEvents tb_TypNr As New System.Windows.Forms.TextBox
    Friend WithEvents tb_Bezeichnung As New System.Windows.Forms.TextBox

    ''' <summary>
    ''' Die Textschlüssel der Hinweise, die die Prüfungen über m_toString an setStatus geben
    ''' (ID.FrmMain.Warngrenze, ID.FrmMain.Pflichtangabe).
    ''' </summary>
    Private NotInheritable Class ID
        Public NotInheritable Class FrmMain
            Public Const Warngrenze As String = "FrmMain.Warngrenze"
            Public Const Pflichtangabe As String = "FrmMain.Pflichtangabe"
        End Class
    End Class

End Class
End Namespace
