' Hidden-string lookup that the resource designer (My/Resources/Resources.Designer.vb) calls for its
' resource names: it decodes nothing and gives the number back as text.
Friend NotInheritable Class StringTable

    Friend NotInheritable Class Strings

        Friend Shared Function Lookup(ByVal id As Integer) As String
            Return id.ToString()
        End Function

    End Class

End Class
