Imports System.Drawing

Namespace Galnelio.Druck

  ''' <summary>
  ''' Antrag an die Bundesnetzagentur (Form 2011): Titel und Untertitel, die Zusatztexte, die
  ''' nummerierten Punkte mit ihren Zeilen, der Standort der Anlage mit ihrer Nennleistung und die
  ''' Angaben zu Rückfragen, untereinander auf einer oder mehreren Seiten.
  ''' </summary>
  Public MustInherit Class PrintRangeAnmeldungBundesnetzagentur2011
    Inherits PrintRange

    ''' <summary>Ein Block des Formulars: Text, Schrift und Einrückung in mm.</summary>
    Private Structure Block
      Public Text As String
      Public Schrift As Font
      Public Einrueckung As Single
      Public Sub New(ByVal p_Text As String, ByVal p_Schrift As Font, ByVal p_Einrueckung As Single)
        Text = p_Text
        Schrift = p_Schrift
        Einrueckung = p_Einrueckung
      End Sub
    End Structure

    Private Const c_Abstand_mm As Single = 2

    Private m_EEGAntrag As Boolean
    Private m_Bloecke As New List(Of Block)
    Private m_naechsterBlock As Integer
    Private m_SeiteDrucken As Boolean

    Public Sub New(ByVal p_EEGAntrag As Boolean, ByVal p_Ueberschrift As List(Of String), ByVal p_Paragraph1 As String, ByVal p_Paragraph2 As String, ByVal p_NummeriertePunkte As Dictionary(Of Integer, List(Of List(Of String))), _
                   ByVal p_Strasse As String, ByVal p_Flurstueck As String, ByVal p_PLZ As String, ByVal p_Ort As String, ByVal p_NennleistungModule As Decimal, ByVal p_Rueckfragen As String, _
                   ByVal p_Email As String, ByVal p_Telefonisch As String, ByVal p_TelefonischZeit As String, ByVal p_Fax As String, ByVal p_FaxKosten As String, ByVal p_Schriftlich As String)
      Dim titel As New Font(FontFamily.GenericSansSerif, 14, FontStyle.Bold)
      Dim untertitel As New Font(FontFamily.GenericSansSerif, 11, FontStyle.Bold)
      Dim normal As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Regular)
      Dim fett As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold)
      Dim schluessel As List(Of Integer)

      m_EEGAntrag = p_EEGAntrag

      fuegeHinzu(p_Paragraph1, titel, 0)
      fuegeHinzu(p_Paragraph2, untertitel, 0)
      If p_Ueberschrift IsNot Nothing Then
        For Each text As String In p_Ueberschrift
          fuegeHinzu(text, normal, 0)
        Next
      End If

      ' Die Punkte in der Reihenfolge ihrer Nummern; jede Zeile eines Punktes ist ein Absatz.
      If p_NummeriertePunkte IsNot Nothing Then
        schluessel = New List(Of Integer)(p_NummeriertePunkte.Keys)
        schluessel.Sort()
        For Each nummer As Integer In schluessel
          fuegeHinzu(nummer.ToString & ".", fett, 0)
          If p_NummeriertePunkte(nummer) IsNot Nothing Then
            For Each zeile As List(Of String) In p_NummeriertePunkte(nummer)
              If zeile IsNot Nothing Then fuegeHinzu(String.Join(Environment.NewLine, zeile.ToArray()), normal, 8)
            Next
          End If
        Next
      End If

      ' Standort der Anlage und ihre Nennleistung
      fuegeHinzu(Trim(p_Strasse & " " & p_Flurstueck) & Environment.NewLine & Trim(p_PLZ & " " & p_Ort), fett, 0)
      fuegeHinzu(p_NennleistungModule.ToString("N2") & " kWp", fett, 0)

      For Each text As String In New String() {p_Rueckfragen, p_Email, p_Telefonisch, p_TelefonischZeit, p_Fax, p_FaxKosten, p_Schriftlich}
        fuegeHinzu(text, normal, 0)
      Next
    End Sub

    Private Sub fuegeHinzu(ByVal p_Text As String, ByVal p_Schrift As Font, ByVal p_Einrueckung As Single)
      If String.IsNullOrEmpty(Trim(p_Text)) Then Return
      m_Bloecke.Add(New Block(p_Text, p_Schrift, p_Einrueckung))
    End Sub

    ''' <summary>
    ''' Antrag nach dem EEG (wie beim Anlegen angegeben).
    ''' </summary>
    Public ReadOnly Property EEGAntrag() As Boolean
      Get
        Return m_EEGAntrag
      End Get
    End Property

    Public Overrides Function hasMorePages() As Boolean
      Return m_SeiteDrucken
    End Function

    ''' <summary>
    ''' Druckt die Blöcke, die noch auf die Seite passen; der Rest folgt auf der nächsten Seite.
    ''' Ein Block, der allein größer als die Seite ist, wird trotzdem gedruckt.
    ''' </summary>
    Public Overrides Function print() As Boolean
      Dim bereich As RectangleF
      Dim y As Single
      Dim block As Block
      Dim hoehe As Single
      Dim breite As Single

      If Not m_SeiteDrucken Then Return False

      bereich = Engine.doPrintFrame(True, Engine.isCurrentPageFirstPageInRage())
      y = bereich.Top
      Do While m_naechsterBlock < m_Bloecke.Count
        block = m_Bloecke(m_naechsterBlock)
        breite = bereich.Width - block.Einrueckung
        hoehe = Engine.MeasureString(block.Text, block.Schrift, breite).Height
        If y + hoehe > bereich.Bottom AndAlso y > bereich.Top Then Exit Do
        Engine.doPrintText(block.Text, block.Schrift, New RectangleF(bereich.Left + block.Einrueckung, y, breite, hoehe), PrintEngine.Alignment.LinksOben)
        y = y + hoehe + c_Abstand_mm
        m_naechsterBlock = m_naechsterBlock + 1
      Loop

      m_SeiteDrucken = m_naechsterBlock < m_Bloecke.Count
      Return True
    End Function

    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
      Engine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    Public Overrides Function Landscape() As Boolean
      Return False
    End Function

    Public Overrides Sub reset()
      m_naechsterBlock = 0
      m_SeiteDrucken = m_Bloecke.Count > 0
    End Sub

  End Class

End Namespace
