Namespace Data

Partial Class Dehnungsfuge

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fuge in X und/oder Y: Breite und Abstand, nach dem sie beginnt, je in mm (wie die Gestelle sie vorgeben, z. B. 50 mm nach 12000 mm).
    ''' </summary>
    Public Sub New(ByVal p_istXAktiv As Boolean, ByVal p_istYAktiv As Boolean, ByVal p_xBreite_mm As Decimal, ByVal p_yBreite_mm As Decimal, ByVal p_XAbstandBeginnNach_mm As Decimal, ByVal p_YAbstandBeginnNach_mm As Decimal)
        istXAktiv = p_istXAktiv
        istYAktiv = p_istYAktiv
        xBreite_mm = p_xBreite_mm
        yBreite_mm = p_yBreite_mm
        XAbstandBeginnNach_mm = p_XAbstandBeginnNach_mm
        YAbstandBeginnNach_mm = p_YAbstandBeginnNach_mm
    End Sub

    ''' <summary>
    ''' All values are Boolean or Decimal, so the copy shares no state with the original.
    ''' </summary>
    Public Function Copy() As Dehnungsfuge
        Dim neu As New Dehnungsfuge
        neu.istXAktiv = Me.istXAktiv
        neu.istYAktiv = Me.istYAktiv
        neu.xBreite_mm = Me.xBreite_mm
        neu.yBreite_mm = Me.yBreite_mm
        neu.XAbstandBeginnNach_mm = Me.XAbstandBeginnNach_mm
        neu.YAbstandBeginnNach_mm = Me.YAbstandBeginnNach_mm
        Return neu
    End Function

    Public Overloads Shared Function Equals(ByVal p_objA As Dehnungsfuge, ByVal p_objB As Dehnungsfuge) As Boolean
        If p_objA Is Nothing OrElse p_objB Is Nothing Then Return p_objA Is p_objB
        Return p_objA.istXAktiv = p_objB.istXAktiv AndAlso p_objA.istYAktiv = p_objB.istYAktiv _
            AndAlso p_objA.xBreite_mm = p_objB.xBreite_mm AndAlso p_objA.yBreite_mm = p_objB.yBreite_mm _
            AndAlso p_objA.XAbstandBeginnNach_mm = p_objB.XAbstandBeginnNach_mm _
            AndAlso p_objA.YAbstandBeginnNach_mm = p_objB.YAbstandBeginnNach_mm
    End Function

    Public Overloads Shared Operator =(ByVal p_objA As Dehnungsfuge, ByVal p_objB As Dehnungsfuge) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Dehnungsfuge, ByVal p_objB As Dehnungsfuge) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

End Class

End Namespace
