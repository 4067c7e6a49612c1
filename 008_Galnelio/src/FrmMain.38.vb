' Part of the main window that vetoes a user-initiated close when checkDatabaseReset returns True,
' declares an export-start event, and forwards two private helpers to project creation and the
' database-reset module.
Imports Galnelio
Imports Galnelio.Dachzeichnung

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Events"

    ''' <summary>
    ''' Handlers receive the usual sender and EventArgs pair.
    ''' </summary>
    Public Event eventPVModuleExportStart(ByVal sender As Object, ByVal e As EventArgs)

#End Region

    Private Sub FrmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only user-initiated closes are checked; closes caused by Windows shutdown,
        ' Application.Exit or the task manager skip the check and proceed.
        If (e.CloseReason = CloseReason.UserClosing) Then
            If checkDatabaseReset() Then
                ' A changed product database keeps the main window open.
                e.Cancel = True
            End If
        End If
    End Sub


    Private Sub aktiviereDachzeichnenToogleneu()
        NeuesProjektAnlegenAufFrmMain()
    End Sub


    Private Sub Button7_Click()
        MsgBox("")
    End Sub

#Region "Datenbank neu aufbauen, falls noetig"


    Private Sub resetDatenbanken()
        ' Delegates to the module-level routine of the same name; the form adds no logic of its
        ' own here.
        ModDatenbankCalnovia.resetDatenbanken()
    End Sub

#End Region


#Region "Export eines Wirtschaftlich ladungsfaehigen Wechselrichters"


#End Region


#Region "ControlNavigationEvent"

#End Region

#Region "Export Pospromotion"

    Private Sub pictureExportPVPosPromo(dateinamePV As String, sender As Object, e As EventArgs)

    End Sub


#End Region

#Region "Quavitec Start"


#End Region

#Region "Verknuepfung mit Stückliste"

#End Region




#Region "Export"


#End Region



#Region "Velterex Export"

#End Region

#Region "Obrotor Export"

#End Region

#Region "Webtool aufruf aus FrmMain entfernt 12.3.2009"


#End Region

#Region "Projekt Ordner oeffnen"

#End Region


#Region "StatusMonitor Events (ModLang.vb)"
#End Region

End Class
