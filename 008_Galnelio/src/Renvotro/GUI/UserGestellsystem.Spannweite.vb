Namespace Renvotro.GUI
    Partial Public Class UserGestellsystem
        ' Written from its caller getSpannweiteSchienenTyp (.4.vb(237)); nothing reaches it: no span table of the rail
        ' profile is known here, so it gives 0, the screen's value for "no span".
        Private Function getSchienentypSpannweite(ByVal p_Profil As Object, ByVal p_SchneeLast_Tag As Decimal, ByVal p_Spannweite_Tag As Decimal, ByVal p_WindLast As Decimal, ByVal p_SchneeLast As Decimal) As Decimal
            Return 0
        End Function
    End Class
End Namespace
