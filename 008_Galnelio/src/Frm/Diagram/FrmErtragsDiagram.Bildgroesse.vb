Namespace Frm.Diagram
Partial Public Class FrmErtragsDiagram

    ''' <summary>Breite des Diagrammbilds (pbDiagram) in Pixeln.</summary>
    Public ReadOnly Property picWidth As Integer
        Get
            Return pbDiagram.Width
        End Get
    End Property

    ''' <summary>Höhe des Diagrammbilds (pbDiagram) in Pixeln.</summary>
    Public ReadOnly Property picHeight As Integer
        Get
            Return pbDiagram.Height
        End Get
    End Property

    ''' <summary>
    ''' Gibt dem Diagrammbild die Größe p_Size; das Fenster wächst oder schrumpft um denselben
    ''' Betrag, die Ränder um das Bild bleiben (pbDiagram ist an allen Seiten verankert).
    ''' </summary>
    Public Sub SetPicSize(ByVal p_Size As Size)
        Me.ClientSize = New Size(Me.ClientSize.Width + p_Size.Width - pbDiagram.Width, Me.ClientSize.Height + p_Size.Height - pbDiagram.Height)
    End Sub

    ''' <summary>Ein quadratisches Diagrammbild der Kantenlänge p_Kante (z. B. für ein Kreisdiagramm).</summary>
    Public Sub SetPicSize(ByVal p_Kante As Integer)
        SetPicSize(New Size(p_Kante, p_Kante))
    End Sub

End Class
End Namespace
