' Declares three delegate signatures for this form's events, each passing the sender and one
' collection.
Imports Galnelio

Partial Public Class FrmAngebotdaten
    Inherits FrmBase

#Region "Events"

#Region "Delegaten"

    ''' <summary>
    ''' The dictionary maps each string key to its own list of strings.
    ''' </summary>
    Public Delegate Sub SchreibeBenutzerartikelnummernDatenbankEventHandler(ByVal sender As Object, ByVal p_BenutzerartikelnummernListe As Dictionary(Of String, List(Of String)))

    Public Delegate Sub SchreibeDbPreiseDatenbankEventHandler(ByVal sender As Object, ByVal p_DbPreiseListe As List(Of DbPreise))

    ''' <summary>
    ''' Receives the whole list of Verfuegbarkeit items in one call.
    ''' </summary>
    Public Delegate Sub SchreibeNichtVerfuegbarDatenbankEventHandler(ByVal sender As Object, ByVal p_VerfuegbarkeitListe As List(Of Verfuegbarkeit))

#End Region

#End Region

End Class
