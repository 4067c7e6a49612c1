Partial Public Class FrmStandortPL

    ''' <summary>Die Textschlüssel der beiden Registerkarten (initRegisterkarte).</summary>
    Private Const STA_LASTZONEN_PL_SCHNEE As String = "Schneelastzone"
    Private Const STA_LASTZONEN_PL_WIND As String = "Windlastzone"

End Class
