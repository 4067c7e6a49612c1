Namespace LANDANEX.Typ
Partial Public Class Schienentyp

    ''' <summary>
    ''' Der Schienentyp dieser Bezeichnung aus der Datenbank des Herstellers (Nothing, wenn es keinen gibt).
    ''' </summary>
    Public Shared Function getByKey(ByVal p_Bezeichnung As String) As Schienentyp
        Return Global.LANDANEX.Datenbank.ModDatenbank.GetDatabase_Schienentyp(p_Bezeichnung)
    End Function
End Class
End Namespace
