Partial Public Class FrmYSteckerInfo

    ''' <summary>
    ''' Die Info zum Y-Stecker einer Verschaltung, wie die Auslegungszeile sie öffnet: die Werte
    ''' stehen schon beim Anzeigen; p_Parent ist der Besitzer des Fensters.
    ''' </summary>
    Public Sub New(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_KombinationNummer As Integer, ByVal p_VerschaltungsNummer As Integer, ByVal p_Parent As System.Windows.Forms.Form)
        Me.New()
        Me.Owner = p_Parent
        init(p_Verschaltung)
    End Sub

End Class
