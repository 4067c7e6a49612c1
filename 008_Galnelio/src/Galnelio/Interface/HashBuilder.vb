Namespace Galnelio.Interface

    ''' <summary>
    ''' Builds one key from several parts, as Verschaltung.GetHashCode folds its terminals, stages
    ''' and inverter into one string. Equal parts in equal order give equal keys.
    ''' </summary>
    Public NotInheritable Class HashBuilder

        Private Sub New()
        End Sub

        ''' <summary>
        ''' MD5 of the parts joined with a separator (a missing part counts as empty), as 32 hex
        ''' digits.
        ''' </summary>
        Public Shared Function getHashCode(ByVal p_Teile As String()) As String
            Dim l_Text As String = String.Join(ChrW(31), If(p_Teile, New String() {}).Select(Function(t) If(t, String.Empty)))
            Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
                Dim l_Hash As Byte() = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(l_Text))
                Return BitConverter.ToString(l_Hash).Replace("-", String.Empty)
            End Using
        End Function

    End Class

End Namespace
