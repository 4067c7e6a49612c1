Partial Public Class FrmStandortAT

    ''' <summary>
    ''' Die Textschlüssel der beiden Registerkarten (initRegisterkarte); userRegisterkarten_Click
    ''' vergleicht die gewählte Karte mit denselben Schlüsseln.
    ''' </summary>
    Private NotInheritable Class TranslationsKey
        Public Const SCHNEELASTZONE As String = "Schneelastzone"
        Public Const WINDLASTZONE As String = "Windlastzone"
    End Class

End Class
