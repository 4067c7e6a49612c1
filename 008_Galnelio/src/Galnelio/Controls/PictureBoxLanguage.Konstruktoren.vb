Namespace Galnelio.Controls

    Partial Public Class PictureBoxLanguage

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        ''' <summary>Wie die Designer das Bild anlegen: es gehört zu den Komponenten p_container.</summary>
        Public Sub New(ByVal p_container As System.ComponentModel.IContainer)
            Me.New()
            p_container.Add(Me)
        End Sub

        ''' <summary>Der Schlüssel des Tooltips, wie die Designer ihn setzen: gehaltener Wert.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TooltipLanguage As String

    End Class

End Namespace
