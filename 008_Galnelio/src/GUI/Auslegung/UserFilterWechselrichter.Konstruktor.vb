Namespace GUI.Auslegung
    Partial Public Class UserFilterWechselrichter

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Der Filter im Reiter des Hauptfensters (FrmMain.ansichtWechselrichterFilterAendern).
        ''' </summary>
        Public Sub New(ByVal p_FrmMain As FrmMain)
            Me.New()
        End Sub

        ''' <summary>
        ''' Füllt die Auswahllisten (die der DC-Optimierer, Teil 5, vor den übrigen, da init die Einstellungen
        ''' schon in sie schreibt) und lädt die Einstellungen; läuft, nachdem der Filter seinen Platz im
        ''' Hauptfenster hat.
        ''' </summary>
        Public Sub SimpleInit()
            initDCOptimizer()
            init()
        End Sub

    End Class
End Namespace
