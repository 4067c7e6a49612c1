' Declares two delegate signatures on this form: one passes a list of Ansprechpartner, the other a
' single Ansprechpartner.
#Region "Imports"
Imports Galnelio.Kontakt
#End Region

Partial Public Class FrmAnsprechpartner
    Inherits FrmDatabase

    ''' <summary>
    ''' A handler gets the whole list in one call, not one Ansprechpartner per call.
    ''' </summary>
    Public Delegate Sub SchreibeAnsprechpartnerListeInBenutzerDatenbankEventHandler(p_sender As Object, p_Ansprechpartner As List(Of Ansprechpartner))
    Public Delegate Sub uebernehmeAnsprechpartnerEventHandler(sender As Object, p_Ansprechpartner As Ansprechpartner)

End Class
