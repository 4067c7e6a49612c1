Partial Public Class FrmStandortCH

    ''' <summary>Die Textschlüssel der beiden Registerkarten (initRegisterkarte).</summary>
    Private Const REG_TEXTKEY_SLZ As String = "Schneelastzone"
    Private Const REG_TEXTKEY_WLZ As String = "Windlastzone"

    ''' <summary>Die IDs der beiden Registerkarten: die Namen der Karten, die userRegisterkarten_Click zeigt.</summary>
    Private Const REG_NAME_SLZ As String = "pSchneelastzonenKarteCH"
    Private Const REG_NAME_WLZ As String = "pWindlastzonenKarteCH"

End Class
