Partial Public Class FrmStandortAT

    ''' <summary>Die Textschlüssel der beiden Registerkarten (initRegisterkarte), ihre Titel.</summary>
    Private NotInheritable Class TranslationsKey
        Public Const SCHNEELASTZONE As String = "Schneelastzone"
        Public Const WINDLASTZONE As String = "Windlastzone"
    End Class

End Class
