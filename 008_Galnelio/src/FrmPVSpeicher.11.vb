' Declares delegate signatures, all taking a sender, for handlers that write PV storage units or
' inverters, singly or as lists, to the user database or to MelvaTo.
Imports Galnelio.Artikel

Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase


#Region "Delegaten"


    Delegate Sub schreibePVSpeicherListeInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_PVSpeicher As List(Of PvSpeicher))
    Delegate Sub schreibePVSpeicherInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_PVSpeicher As PvSpeicher)

#Region "Wechselrichter"

    ''' <summary>
    ''' Takes the fully qualified PVscout.Artikel inverter type, not the unqualified Wechselrichter
    ''' used below.
    ''' </summary>
    Delegate Sub schreibeWechselrichterInMelvaToEventHandler(ByVal sender As Object, ByVal p_WrL As List(Of PVscout.Artikel.Wechselrichter))
    Delegate Sub schreibeWechselrichterInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_WrL As List(Of Wechselrichter))

#End Region

#End Region

#Region "Private Mitglieder (46xx)"


#End Region

End Class
