' Nested helper classes for the control: a list entry that wraps a Schiene article for display and
' equality, and two comparers that test a reference Rail against other rails or rafter points
' using their centimetre rectangles. Each comparer holds one public reference rail, Bezugsschiene,
' which its properties read on every call. The copy constructors take that rail from another
' comparer.
Option Explicit On
Option Strict On
Option Infer On

Imports Calnovia.Artikel
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Klasse SchienenlaengenAuswahl"
    ''' <summary>
    ''' List entry for a Schiene whose text is its length in metres, e.g. 2.4 becomes "2.4 m"; CStr
    ''' follows the current culture, so the separator may be a comma.
    ''' </summary>
    Private Class SchienenlaengenAuswahl
        Private m_Schiene As Object
        Public ReadOnly Property Schiene As Schiene
            Get
                Return CType(m_Schiene, Schiene)
            End Get
        End Property
        Sub New(ByVal p_Schiene As Schiene)
            m_Schiene = p_Schiene
        End Sub

        Public Overrides Function ToString() As String
            Return CStr(CType(m_Schiene, Schiene).Laenge_m) & " m"
        End Function
        Public Overrides Function Equals(obj As Object) As Boolean
            If obj Is Nothing Then Return False
            ' Equality defers to the shared Schiene.Equals on both wrapped rails; Nothing or any
            ' other type gives False.
            If TypeOf obj Is SchienenlaengenAuswahl Then Return Calnovia.Artikel.Schiene.Equals(CType(m_Schiene, Schiene), CType(CType(obj, SchienenlaengenAuswahl).m_Schiene, Schiene))
            Return False
        End Function
        Public Overrides Function GetHashCode() As Integer
            ' A constant hash keeps hashing consistent with Equals for every pair of entries.
            Return 42
        End Function
    End Class
#End Region

#Region "Klasse SchienenVergleich"

    Friend Class SchienenVergleich
        Public Bezugsschiene As Rail

        <DebuggerNonUserCode()>
        Sub New(ByVal other As SchienenVergleich)
            ' Without a source, Bezugsschiene stays Nothing and must be assigned before any
            ' property is read.
            If other Is Nothing Then Exit Sub
            Me.Bezugsschiene = other.Bezugsschiene
        End Sub

        ''' <summary>
        ''' True only for overlap with positive area; edges that merely touch, e.g. gt.Right_cm
        ''' equal to Bezugsschiene.Left_cm, give False.
        ''' </summary>
        Public ReadOnly Property Ueberschneidet(ByVal gt As Rail) As Boolean
            Get
                If gt.Right_cm > Bezugsschiene.Left_cm AndAlso gt.Left_cm < Bezugsschiene.Right_cm AndAlso
                   Bezugsschiene.Bottom_cm > gt.Top_cm AndAlso Bezugsschiene.Top_cm < gt.Bottom_cm Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Checks the same four strict conditions as Ueberschneidet in another order, so both
        ''' return the same result for any gt.
        ''' </summary>
        Public ReadOnly Property WirdUeberschnitten(ByVal gt As Rail) As Boolean
            Get
                If gt.Bottom_cm > Bezugsschiene.Top_cm AndAlso gt.Top_cm < Bezugsschiene.Bottom_cm AndAlso
                   Bezugsschiene.Right_cm > gt.Left_cm AndAlso Bezugsschiene.Left_cm < gt.Right_cm Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

    End Class

#End Region

#Region "Klasse BfmSchienenVergleich"
    Friend Class BfmSchienenVergleich
        Public Bezugsschiene As Rail

        <DebuggerNonUserCode()>
        Sub New(ByVal other As BfmSchienenVergleich)
            If other Is Nothing Then Exit Sub
            Me.Bezugsschiene = other.Bezugsschiene
        End Sub

        ''' <summary>
        ''' Unselected points give False; otherwise top edges must differ by under 10 cm (point top
        ''' 105 against rail top 100 passes) and the horizontal spans must overlap.
        ''' </summary>
        Public ReadOnly Property LiegtAufWaagerechterSchiene(ByVal bfm As RafterPoint) As Boolean
            Get
                If bfm.Selected AndAlso Math.Abs(bfm.Top_cm - Bezugsschiene.Top_cm) < 10 AndAlso
                   bfm.Right_cm > Bezugsschiene.Left_cm AndAlso bfm.Left_cm < Bezugsschiene.Right_cm Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Vertical counterpart: left edges within 10 cm and vertical spans overlapping.
        ''' </summary>
        Public ReadOnly Property LiegtAufSenkrechterSchiene(ByVal bfm As RafterPoint) As Boolean
            Get
                If bfm.Selected AndAlso Math.Abs(bfm.Left_cm - Bezugsschiene.Left_cm) < 10 AndAlso
                   bfm.Bottom_cm > Bezugsschiene.Top_cm AndAlso bfm.Top_cm < Bezugsschiene.Bottom_cm Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
    End Class
#End Region

End Class
