' Partial DC plan print code: two guards check whether a Modulverteiler or Freischalter entry
' really holds a component, and a helper supplies a dotted black pen.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Galnelio.Auslegung
Imports Galnelio.PVscout

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan 'das eigentliche drucken
    Inherits PrintRange

#Region "Structur"
#Region "Beziehungen"
#End Region 'Beziehungen
#End Region 'Structur

    ''' <summary>
    ''' Returns True only when the entry, its Modulverteiler and a count above zero are all present,
    ''' so a count of 0 or below counts as absent.
    ''' </summary>
    Private Function Modulverteilerexist(ByVal p_obj As Stufe.Modulverteiler) As Boolean
        If p_obj Is Nothing Then Return False
        If p_obj.Modulverteiler Is Nothing Then Return False
        If p_obj.Anzahl <= 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Same rule as Modulverteilerexist, applied to the Freischalter entry.
    ''' </summary>
    Private Function Freischalterexist(ByVal p_obj As Stufe.Freischalter) As Boolean
        If p_obj Is Nothing Then Return False
        If p_obj.Freischalter Is Nothing Then Return False
        If p_obj.Anzahl <= 0 Then Return False
        Return True
    End Function

#Region "Methoden"

#Region "Druck"


#Region "Standard Objekte"
    Function getBlack025Dotedt() As Pen
        Dim l_Pen As Pen
        l_Pen = New Pen(Color.Black, 0.25F)
        l_Pen.DashStyle = DashStyle.Dot
        ' This replaces the width of 0.25 set by the constructor, so the pen draws 4 units wide.
        l_Pen.Width = 4
        Return l_Pen
    End Function
#End Region 'Standard Objekte


#Region "Fonts"

#End Region 'fonts

#End Region

#End Region

End Class
End Namespace
