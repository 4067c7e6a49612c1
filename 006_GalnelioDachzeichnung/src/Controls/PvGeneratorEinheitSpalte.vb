' Builds a column of generator units from one starting unit and keeps it sorted by top edge,
' smallest Top_cm first. Subclasses decide which units join the column by overriding
' erweitereSpalte, which the constructor calls before sorting. The outer edges and size of the
' column are recomputed on each property read from every PV module of every unit, converting
' centimetres to millimetres. Only copies of the unit list leave the class.
Imports System.Collections.Generic
Imports Galnelio.Dachzeichnung.Interface
Imports Galnelio.Mathematik

Namespace Controls
  Public MustInherit Class PvGeneratorEinheitSpalte

#Region "Members"

    Protected m_Einheiten As List(Of IGeneratorEinheit)

#End Region

#Region "Constructors"

    Public Sub New(ByVal p_einheit As IGeneratorEinheit)
      MyBase.New()
      ' The override runs inside the base constructor, so the subclass's own field initializers
      ' and constructor body have not run yet.
      m_Einheiten = bildeSpalteAusgehendVonModul(p_einheit)
      sortiereModuleVonObenNachUnten()
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Einheiten As List(Of IGeneratorEinheit)
      Get
        Dim Result As List(Of IGeneratorEinheit) = Nothing
        ' Callers get a new list, so adding or removing items never changes the column, though the
        ' unit objects are shared.
        Result = New List(Of IGeneratorEinheit)(m_Einheiten)
        Return Result
      End Get
    End Property

    Public ReadOnly Property X_Links_mm As Double
      Get
        Return getX_Links_mm()
      End Get
    End Property

    Public ReadOnly Property X_Rechts_mm As Double
      Get
        Return getX_Rechts_mm()
      End Get
    End Property

    Public ReadOnly Property Y_Oben_mm As Double
      Get
        Return getY_Oben_mm()
      End Get
    End Property

    Public ReadOnly Property Y_Unten_mm As Double
      Get
        Return getY_Unten_mm()
      End Get
    End Property

    Public ReadOnly Property Laenge_mm As Double
      Get
        ' Example: an uppermost Top_cm of 100 and a lowest Bottom_cm of 270 give 1000 mm and 2700
        ' mm, so the length is 1700 mm.
        Return Math.Abs(Y_Unten_mm - Y_Oben_mm)
      End Get
    End Property

    Public ReadOnly Property Breite_mm As Double
      Get
        Return Math.Abs(X_Rechts_mm - X_Links_mm)
      End Get
    End Property

    Public ReadOnly Property AnzahlElemente As Integer
      Get
        Return m_Einheiten.Count
      End Get
    End Property

#End Region

#Region "Methods"

    Private Function getX_Links_mm() As Double
      ' With no modules the result stays Double.MaxValue, and Breite_mm then evaluates to positive
      ' infinity.
      Dim Result As Double = [Double].MaxValue
      For Each einheit As IGeneratorEinheit In m_Einheiten
        For Each modul As PVModul In einheit.PV_Module
          ' Multiplying by 10 turns centimetres into millimetres, e.g. Left_cm 12.5 becomes 125
          ' mm.
          Result = Math.Min(Result, modul.Left_cm * 10)
        Next
      Next
      Return Result
    End Function

    Private Function getX_Rechts_mm() As Double
      Dim Result As Double = [Double].MinValue
      For Each einheit As IGeneratorEinheit In m_Einheiten
        For Each modul As PVModul In einheit.PV_Module
          Result = Math.Max(Result, modul.Right_cm * 10)
        Next
      Next
      Return Result
    End Function

    Private Function getY_Oben_mm() As Double
      Dim Result As Double = [Double].MaxValue
      For Each einheit As IGeneratorEinheit In m_Einheiten
        For Each modul As PVModul In einheit.PV_Module
          Result = Math.Min(Result, modul.Top_cm * 10)
        Next
      Next
      Return Result
    End Function

    Private Function getY_Unten_mm() As Double
      Dim Result As Double = [Double].MinValue
      For Each einheit As IGeneratorEinheit In m_Einheiten
        For Each modul As PVModul In einheit.PV_Module
          Result = Math.Max(Result, modul.Bottom_cm * 10)
        Next
      Next
      Return Result
    End Function

    ''' <summary>
    ''' Receives the starting unit and the list collected so far; the base always passes an empty
    ''' list and uses whatever list comes back as the column.
    ''' </summary>
    Protected MustOverride Function erweitereSpalte(ByVal p_Einheit As IGeneratorEinheit,
                                            ByVal p_Einheiten As List(Of IGeneratorEinheit)
                                            ) As List(Of IGeneratorEinheit)


    Protected Overridable Function bildeSpalteAusgehendVonModul(ByVal p_Einheit As IGeneratorEinheit) As List(Of IGeneratorEinheit)
      Return erweitereSpalte(p_Einheit, New List(Of IGeneratorEinheit))
    End Function

    Private Sub sortiereModuleVonObenNachUnten()
      ' List.Sort is not stable, so units with equal Top_cm may end up in any order.
      m_Einheiten.Sort(New PvGeneratorEinheitenVergleicherVonObenNachUnten)
    End Sub

#End Region

#Region "Nested Classes"

    Private Class PvGeneratorEinheitenVergleicherVonObenNachUnten
      Implements IComparer(Of IGeneratorEinheit)

      Public Function Compare(x As IGeneratorEinheit, y As IGeneratorEinheit) As Integer Implements IComparer(Of IGeneratorEinheit).Compare
        ' Compares the unit's own Top_cm, not its modules; the final Else is reached only when no
        ' comparison holds, such as with NaN.
        If x.Top_cm = y.Top_cm Then
          Return 0
        ElseIf x.Top_cm < y.Top_cm Then
          Return -1
        ElseIf x.Top_cm > y.Top_cm Then
          Return 1
        Else
          Return -1
        End If
      End Function
    End Class

#End Region

  End Class
End Namespace
