Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Lizenz
Namespace Global

Partial Public Class FrmStoerobjekt
    Inherits FrmBase

#Region "Fields"

    Private m_HauptdachFirsthoehe_m As Decimal
    Private m_HauptdachBreite_m As Decimal
    Private m_HauptdachTiefe_m As Decimal
    Private m_HauptdachNeigung_grad As Decimal
    Private m_DisturbObj As Dachobjekt

#End Region 'Fields

#Region "Methods"

    ''' <summary>
    ''' Reloads the stored obstruction into the editor whenever the dialog is activated.
    ''' </summary>
    Public Sub setAktiv()
        init(m_DisturbObj)
    End Sub

#End Region 'Methods

#Region "events"

    ''' <summary>
    ''' Hides any open quick tips when the dialog closes.
    ''' </summary>
    Private Sub FrmStoerobjekt_Closing(ByVal p_sender As Object, ByVal p_e As System.ComponentModel.CancelEventArgs)
        Galnelio.Controls.Quicktip.EventHandling.hideSub(Me, p_e)
    End Sub

#End Region

End Class
End Namespace
