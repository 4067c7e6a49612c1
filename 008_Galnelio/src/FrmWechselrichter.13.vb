' Declares delegate types for handlers receiving a sender plus Wechselrichter data.
Imports PVscout.Artikel

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase


#Region "Delegaten"

    Public Delegate Sub schreibeWRInBenutzerDatenbankEventHandler(sender As Object, p_WR As Wechselrichter)
    ''' <summary>
    ''' Passes the whole list in one call rather than one item.
    ''' </summary>
    Public Delegate Sub schreibeWRListeInBenutzerDatenbankEventHandler(sender As Object, p_WR As List(Of Wechselrichter))
#End Region

End Class
