Partial Public Class FrmPVGeneratorInfo

    ''' <summary>
    ''' Die Info zum PV-Generator einer Verschaltung, wie die Auslegungszeile sie öffnet; p_Parent ist
    ''' der Besitzer des Fensters.
    ''' </summary>
    Public Sub New(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_KombinationNummer As Integer, ByVal p_VerschaltungsNummer As Integer, ByVal p_Parent As System.Windows.Forms.Form)

        InitializeComponent()
        Me.Owner = p_Parent

    End Sub

End Class
