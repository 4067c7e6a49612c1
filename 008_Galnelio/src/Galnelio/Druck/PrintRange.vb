Imports System.Drawing

Namespace Galnelio.Druck

  ''' <summary>
  ''' Ein Druckbereich: ein Teil des Ausdrucks, der eine oder mehrere Seiten liefert. Die
  ''' PrintEngine setzt ihn mit reset() zurück, fragt mit hasMorePages() nach weiteren Seiten und
  ''' lässt ihn mit print() je Aufruf eine Seite zeichnen.
  ''' </summary>
  Public MustInherit Class PrintRange

    Protected m_PrintEngine As PrintEngine

    ''' <summary>
    ''' Die PrintEngine, die diesen Bereich druckt (gesetzt von addPrintRage).
    ''' </summary>
    Public ReadOnly Property Engine() As PrintEngine
      Get
        Return m_PrintEngine
      End Get
    End Property

    ''' <summary>
    ''' Zeichenfläche der aktuellen Seite (Einheit mm).
    ''' </summary>
    Public ReadOnly Property Graphics() As Graphics
      Get
        If m_PrintEngine Is Nothing Then Return Nothing
        Return m_PrintEngine.Graphics
      End Get
    End Property

    Friend Sub setPrintEngine(ByVal p_PrintEngine As PrintEngine)
      m_PrintEngine = p_PrintEngine
    End Sub

    Public MustOverride Function hasMorePages() As Boolean

    ''' <summary>
    ''' Druckt die nächste Seite; False, wenn keine Seite gedruckt wurde.
    ''' </summary>
    Public MustOverride Function print() As Boolean

    Public MustOverride Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)

    Public MustOverride Function Landscape() As Boolean

    Public MustOverride Sub reset()

    ''' <summary>
    ''' Ob die Angaben (Programm, Seite) in den linken Rand gedruckt werden.
    ''' </summary>
    Public Overridable Function shouldPrintInformationOnTheLeftBottom() As Boolean
      Return True
    End Function

    ''' <summary>
    ''' True: die eigenen Angaben werden an die Standardangaben angehängt.
    ''' </summary>
    Public Overridable Function addInformationOnTheLeftBottom() As Boolean
      Return True
    End Function

    ''' <summary>
    ''' Name des Bereichs (Klassenname ohne Namensraum).
    ''' </summary>
    Public Overrides Function ToString() As String
      Return Me.GetType().Name
    End Function

    ''' <summary>Ob dieser Bereich der letzte der Druckmaschine ist (von den Bereichen her geschrieben, die es lesen).</summary>
    Public ReadOnly Property IsLastPrintRange As Boolean
      Get
        If m_PrintEngine Is Nothing OrElse m_PrintEngine.ListPageRages.Count = 0 Then Return True
        Return m_PrintEngine.ListPageRages(m_PrintEngine.ListPageRages.Count - 1) Is Me
      End Get
    End Property

  End Class

End Namespace
