' Loads a semicolon-separated resource table of load safety factors into a shared list and looks
' up rows by ISO code. The private parser einlesen builds one object per data line.
' ListeSicherheitsbeiwerte fills its cache from einlesen on first use. getSicherheitsbeiwerte
' searches that cache and falls back to a row whose code is empty.
Option Strict On
Option Explicit On

Imports System.Globalization

Namespace Calnovia.Montagesysteme.AluGrid
''' <summary>
''' 
''' DIN EN 1990/NA:2016-08 Nationaler Anhang - National festgelegte Parameter - Eurocode: Grundlagen der Tragwerksplanung
''' Tabelle A1.1—NA Sicherheitsbeiwerte für die Lasten 
''' 
''' </summary>
Public Class Sicherheitsbeiwerte



  Public Property ISO_Code() As String
  Public Property gamma_g_guenstig() As Double
  Public Property gamma_g() As Double
  Public Property gamma_q() As Double
  Public Property psi_w() As Double
  Public Property psi_s() As Double
  Public Property Grenzhoehe() As Integer
  Public Property psi_s2() As Double

  ''' <summary>
  ''' The constructor is private, so rows only come from einlesen. Arguments are positional, so the
  ''' seventh lands in Grenzhoehe and the eighth in psi_s2.
  ''' </summary>
  Private Sub New(ByVal p_ISO_Code As String,
                  ByVal p_gamma_g_guenstig As Double,
                  ByVal p_gamma_g As Double,
                  ByVal p_gamma_q As Double,
                  ByVal p_psi_w As Double,
                  ByVal p_psi_s As Double,
                  ByVal p_Grenzhoehe As Integer,
                  ByVal p_psi_s2 As Double)

    Me.ISO_Code = p_ISO_Code
    Me.gamma_g_guenstig = p_gamma_g_guenstig
    Me.gamma_g = p_gamma_g
    Me.gamma_q = p_gamma_q
    Me.psi_w = p_psi_w
    Me.psi_s = p_psi_s
    Me.Grenzhoehe = p_Grenzhoehe
    Me.psi_s2 = p_psi_s2

  End Sub

  Private Shared Function einlesen() As List(Of Sicherheitsbeiwerte)
    ' Numbers are read in German format, so "1,35" gives 1.35, while "1.35" treats the dot as a
    ' group separator and gives 135.
    Dim ci As New CultureInfo("de-DE")

    Dim sr As New System.IO.StringReader(Global.My.Resources.Resources.Sicherheitsbeiwerte)
    Dim Liste As New List(Of Sicherheitsbeiwerte)

    Dim zeile As String

    'erste Zeile mit der Spaltenbezeichnung

    zeile = sr.ReadLine()

    ' The header line was read above. The loop stops at the end of the resource or at the first
    ' empty line, so rows after a blank line are never read.
    Do
      zeile = sr.ReadLine()

      If Not String.IsNullOrEmpty(zeile) Then

        Dim bestandteile = zeile.Split(";"c)

        Dim id As Integer = 999999
        If bestandteile(6) IsNot String.Empty Then
          id = Integer.Parse(bestandteile(6))
        End If

        Dim Grenzhoehe As Double = 999999
        If bestandteile(7) IsNot String.Empty Then
          Grenzhoehe = Double.Parse(bestandteile(7), ci.NumberFormat)
        End If

        ' Columns 0 to 5 fill ISO_Code through psi_s. The integer from column 6 becomes Grenzhoehe
        ' and the double from column 7 becomes psi_s2. Each stays 999999 when its branch does not
        ' parse.
        Dim s As New Sicherheitsbeiwerte(bestandteile(0),
                                         Double.Parse(bestandteile(1), ci.NumberFormat),
                                         Double.Parse(bestandteile(2), ci.NumberFormat),
                                         Double.Parse(bestandteile(3), ci.NumberFormat),
                                         Double.Parse(bestandteile(4), ci.NumberFormat),
                                         Double.Parse(bestandteile(5), ci.NumberFormat),
                                         id,
                                         Grenzhoehe)
        Liste.Add(s)

      End If

    Loop Until String.IsNullOrEmpty(zeile)

    sr.Close()
    sr.Dispose()

    Return Liste
  End Function

  Private Shared m_ListeSicherheitsbeiwerte As List(Of Sicherheitsbeiwerte)

  Public Shared ReadOnly Property ListeSicherheitsbeiwerte() As List(Of Sicherheitsbeiwerte)
    Get
      ' An empty list counts as not loaded, so a resource without data rows is parsed again on
      ' every access. If einlesen throws, the field is left as an empty list, so the next access
      ' tries again.
      If m_ListeSicherheitsbeiwerte Is Nothing OrElse m_ListeSicherheitsbeiwerte.Count = 0 Then
        m_ListeSicherheitsbeiwerte = New List(Of Sicherheitsbeiwerte)

        For Each item In einlesen()
          ' The class does not override Equals, so Contains compares references and every parsed
          ' row is kept.
          If Not m_ListeSicherheitsbeiwerte.Contains(item) Then
            m_ListeSicherheitsbeiwerte.Add(item)
          End If
        Next
      End If

      Return m_ListeSicherheitsbeiwerte
    End Get
  End Property

  ''' <summary>
  ''' Sucht den Sicherheitsbeiwert für einen gegeben Ort.
  ''' </summary>
  Public Shared Function getSicherheitsbeiwerte(ByVal p_Iso_Code As String) As Sicherheitsbeiwerte

    ' The match is exact and case-sensitive. A Nothing argument matches no row and goes on to the
    ' fallback.
    For Each item In ListeSicherheitsbeiwerte
      If item.ISO_Code.Equals(p_Iso_Code) Then
        Return item
      End If
    Next

    ' A row with an empty ISO code serves as the default. Without one, the caller gets Nothing.
    For Each item In ListeSicherheitsbeiwerte
      If item.ISO_Code.Equals("") Then
        Return item
      End If
    Next

    Return Nothing
  End Function

End Class
End Namespace
