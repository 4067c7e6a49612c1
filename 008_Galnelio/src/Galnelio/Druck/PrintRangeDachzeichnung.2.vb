Namespace Galnelio.Druck

  ''' <summary>
  ''' Grundlage der Druckbereiche einer Dachzeichnung: ein Druckbereich mit der PrintEngine des
  ''' Programms, Texten über die Engine und den Farben, Pinseln und Stiften der Ableitungen.
  ''' </summary>
  Partial Public MustInherit Class PrintRangeDachzeichnung
    Inherits PrintRange

    ''' <summary>
    ''' Die PrintEngine des Programms; Nothing, solange der Bereich keiner Engine hinzugefügt ist.
    ''' </summary>
    Public ReadOnly Property PrintEngine As Galnelio.PVscout.PrintEngine
      Get
        Return TryCast(m_PrintEngine, Galnelio.PVscout.PrintEngine)
      End Get
    End Property

    Protected Overridable Function getText(ByVal p_TextNummer As Integer) As String
      If m_PrintEngine Is Nothing Then Return p_TextNummer.ToString
      Return m_PrintEngine.getText(p_TextNummer)
    End Function

    Protected Overridable Function getText(ByVal p_TextKey As String) As String
      If m_PrintEngine Is Nothing Then Return p_TextKey
      Return m_PrintEngine.getText(p_TextKey)
    End Function

    ''' <summary>Farben der Zeichnungsteile (von den Ableitungen gesetzt).</summary>
    Protected Overridable Sub initFarben()
    End Sub

    ''' <summary>Pinsel der Zeichnungsteile (von den Ableitungen gesetzt).</summary>
    Protected Overridable Sub initPinsel()
    End Sub

    ''' <summary>Stifte der Zeichnungsteile (von den Ableitungen gesetzt).</summary>
    Protected Overridable Sub initStifte()
    End Sub

  End Class

End Namespace
