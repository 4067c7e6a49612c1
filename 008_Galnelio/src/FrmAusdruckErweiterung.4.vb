' Declares a delegate type in this partial form class for handlers that start printing.
Partial Public Class FrmAusdruckErweiterung
    Inherits FrmBase

#Region "Member und Properties"

    ''' <summary>
    ''' Standard sender and EventArgs pair, plus one extra Boolean argument.
    ''' </summary>
    Public Delegate Sub StartPrintingEventHandler(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_preview As Boolean)

#End Region

End Class
