' Turns a semicolon-separated resource table of sheet articles into WindsafeBlech objects. Each
' object holds a weight, a size, the allowed ranges of module length and width, an angle, the
' supported Aufstaenderungswinkel and an availability flag. ListeWindsafeBleche parses the table
' through einlesen on first access and keeps the list in a shared field for all later callers. The
' Artikel property resolves the matching article record from the article number each time it is
' read.
Option Strict On
Option Explicit On

Imports System.Globalization

Namespace Calnovia.Montagesysteme.AluGrid
''' <summary>
''' 
''' Flexblech
''' </summary>
Public Class WindsafeBlech


    
  Public Property Artikelnummer As String
  Public Property Bezeichnung As String
  Public Property Gewicht As Double
  Public Property Hoehe As Double
  Public Property Breite As Double
  Public Property ModullaengeMinimal As Double
  Public Property ModullaengeMaximal As Double
  Public Property ModulbreiteMinimal As Double
  Public Property ModulbreiteMaximal As Double
  Public Property Anstellwinkel As Double
  Public Property MoeglicherAufstaenderungswinkel As Berechnungen.Aufstaenderungswinkel
  Public Property Verfuegbar As Boolean

  ''' <summary>
  ''' Calls ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia with Artikelnummer on every
  ''' read; the result is not stored on the instance.
  ''' </summary>
  Public ReadOnly Property Artikel() As Galnelio.Artikel.Artikel
    Get
      Return ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(Me.Artikelnummer)
    End Get
  End Property

  ''' <summary>
  ''' The constructor is private, so instances are only created by einlesen from resource rows.
  ''' </summary>
  Private Sub New(ByVal p_Artikelnummer As String,
                  ByVal p_Bezeichnung As String,
                  ByVal p_Gewicht As Double,
                  ByVal p_Hoehe As Double,
                  ByVal p_Breite As Double,
                  ByVal p_ModullaengeMinimal As Double,
                  ByVal p_ModullaengeMaximal As Double,
                  ByVal p_ModulbreiteMinimal As Double,
                  ByVal p_ModulbreiteMaximal As Double,
                  ByVal p_Anstellwinkel As Double,
                  ByVal p_MoeglicherAufstaenderungswinkel As Berechnungen.Aufstaenderungswinkel,
                  ByVal p_Verfuegbar As Boolean)

    Me.Artikelnummer = p_Artikelnummer
    Me.Bezeichnung = p_Bezeichnung
    Me.Gewicht = p_Gewicht
    Me.Hoehe = p_Hoehe
    Me.Breite = p_Breite
    Me.ModullaengeMinimal = p_ModullaengeMinimal
    Me.ModullaengeMaximal = p_ModullaengeMaximal
    Me.ModulbreiteMinimal = p_ModulbreiteMinimal
    Me.ModulbreiteMaximal = p_ModulbreiteMaximal
    Me.Anstellwinkel = p_Anstellwinkel
    Me.MoeglicherAufstaenderungswinkel = p_MoeglicherAufstaenderungswinkel
    Me.Verfuegbar = p_Verfuegbar
  End Sub

  Private Shared Function einlesen() As List(Of WindsafeBlech)
    ' Decimals are read in German format, so "1,5" gives 1.5, whereas "1.5" takes the dot as a
    ' group separator and yields 15.
    Dim ci As New CultureInfo("de-DE")

    Dim sr As New System.IO.StringReader(Global.My.Resources.Resources.AluGrid_WindsafeBleche)
    Dim Liste As New List(Of WindsafeBlech)

    Dim zeile As String

    'erste Zeile mit der Spaltenbezeichnung

    zeile = sr.ReadLine()

    ' The header line was skipped above. Reading ends at the end of the resource or at the first
    ' blank line, so a blank line in the middle cuts off every row after it.
    Do
      zeile = sr.ReadLine()

      If Not String.IsNullOrEmpty(zeile) Then

        Dim bestandteile = zeile.Split(";"c)

        Dim MoeglicherAufstaenderungswinkel As Berechnungen.Aufstaenderungswinkel
        ' Column 10 holds a numeric code: 1 gives FUENFZEHN, while 2 and any other integer give
        ' ZEHN. Text that is not an integer throws a FormatException and aborts the whole load.
        Select Case Integer.Parse(bestandteile(10))
          Case 2
            MoeglicherAufstaenderungswinkel = Berechnungen.Aufstaenderungswinkel.ZEHN
          Case 1
            MoeglicherAufstaenderungswinkel = Berechnungen.Aufstaenderungswinkel.FUENFZEHN
          Case Else
            MoeglicherAufstaenderungswinkel = Berechnungen.Aufstaenderungswinkel.ZEHN
        End Select


        ' Columns 0 and 1 are taken as text and columns 2 to 9 as doubles in constructor order.
        ' Column 11 must read True or False, case ignored, for Boolean.Parse.
        Dim win As New WindsafeBlech(bestandteile(0),
                                     bestandteile(1),
                                     Double.Parse(bestandteile(2), ci.NumberFormat),
                                     Double.Parse(bestandteile(3), ci.NumberFormat),
                                     Double.Parse(bestandteile(4), ci.NumberFormat),
                                     Double.Parse(bestandteile(5), ci.NumberFormat),
                                     Double.Parse(bestandteile(6), ci.NumberFormat),
                                     Double.Parse(bestandteile(7), ci.NumberFormat),
                                     Double.Parse(bestandteile(8), ci.NumberFormat),
                                     Double.Parse(bestandteile(9), ci.NumberFormat),
                                     MoeglicherAufstaenderungswinkel,
                                     Boolean.Parse(bestandteile(11)))
        Liste.Add(win)

      End If

    Loop Until String.IsNullOrEmpty(zeile)

    sr.Close()
    sr.Dispose()

    Return Liste
  End Function

  Private Shared m_ListeWindsafeBleche As List(Of WindsafeBlech)

  Public Shared ReadOnly Property ListeWindsafeBleche() As List(Of WindsafeBlech)
    Get
      ' Only Nothing triggers loading, and the field is assigned before einlesen runs. If parsing
      ' throws, or the table has no rows, later reads return the empty list without reading the
      ' table again.
      If m_ListeWindsafeBleche Is Nothing Then
        m_ListeWindsafeBleche = New List(Of WindsafeBlech)

        For Each item In einlesen()
          ' WindsafeBlech does not override Equals, so Contains compares references and every
          ' parsed row is added.
          If Not m_ListeWindsafeBleche.Contains(item) Then
            m_ListeWindsafeBleche.Add(item)
          End If
        Next
      End If

      Return m_ListeWindsafeBleche
    End Get
  End Property

End Class
End Namespace
