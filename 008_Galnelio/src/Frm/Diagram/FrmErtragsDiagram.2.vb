Namespace Frm.Diagram
Partial Public Class FrmErtragsDiagram

    ''' <summary>
    ''' Der Dialog über dem Fenster p_Parent mit dem Titel p_Title; das Diagramm setzt der Aufrufer
    ''' danach in pbDiagram.BackgroundImage.
    ''' </summary>
    Public Sub New(ByVal p_Parent As System.Windows.Forms.Form, ByVal p_Title As String)
        MyBase.New(p_Parent, p_Title)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

End Class
End Namespace
