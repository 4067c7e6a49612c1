Namespace RALLATIX.Typ
Partial Public Class Schienentyp

    ''' <summary>
    ''' Der Schienentyp dieser Bezeichnung aus der Datenbank des Herstellers (Nothing, wenn es keinen gibt).
    ''' </summary>
    Public Shared Function getSchienentyp(ByVal p_Bezeichnung As String) As Schienentyp
        Return Global.ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(p_Bezeichnung)
    End Function
End Class
End Namespace
