' Declares the update form's delegate signatures: a public handler receiving a sender and a path
' string, private callbacks for two counts and a stop query, and a public progress-percentage
' callback.
Partial Public Class FrmInternetUpdate
    Inherits FrmBase


#Region "Events"

    Public Delegate Sub StarteDasSetupUndBeendeDasProgrammEventHandler(ByVal p_sender As Object, ByVal p_pathUndName As String)
    Private Delegate Sub delegateSchreibeAnzahl(ByVal p_local As Integer, ByVal p_web As Integer)

#End Region

    Private Delegate Function delegateShouldStopp() As Boolean

    Public Delegate Sub delegateProgressbarPerform(ByVal percentages As Integer)

End Class
