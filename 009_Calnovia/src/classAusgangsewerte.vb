' Holds one AluGrid result behind IErgebnisAluGrid: the Ersatzlasten, the Farbnummern grid and the
' Zonen, each stored and returned as given without checks.
Imports System.Collections.Generic
Imports Calnovia.Montagesysteme.Ausgangswerte

Public Class classAusgangsewerte
    Implements IErgebnisAluGrid

    ''' <summary>
    ''' Both sequences start as empty lists, so they can be enumerated before any setter runs;
    ''' Farbnummern instead stays Nothing until set.
    ''' </summary>
    Private _Ersatzlast As IEnumerable(Of IErsatzlast) = New List(Of classErsatzlast)
    Private _Farbnummern(,) As Integer
    Private _Zonen As IEnumerable(Of IZone) = New List(Of classZonen)

    ''' <summary>
    ''' The getter hands out the live sequence. The setter stores the given sequence as it is.
    ''' Zonen behaves the same.
    ''' </summary>
    Public Property Ersatzlasten() As IEnumerable(Of IErsatzlast) Implements IErgebnisAluGrid.Ersatzlasten
        Get
            Return _Ersatzlast
        End Get
        Set(value As IEnumerable(Of IErsatzlast))
            _Ersatzlast = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored array itself, so writes by callers reach this object.
    ''' </summary>
    Public Property Farbnummern() As Integer(,) Implements IErgebnisAluGrid.Farbnummern
        Get
            Return _Farbnummern
        End Get
        Set(value As Integer(,))
            _Farbnummern = value
        End Set
    End Property

    Public Property Zonen() As IEnumerable(Of IZone) Implements IErgebnisAluGrid.Zonen
        Get
            Return _Zonen
        End Get
        Set(value As IEnumerable(Of IZone))
            _Zonen = value
        End Set
    End Property


End Class
