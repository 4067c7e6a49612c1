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
    ''' The obstruction dialog of p_parent for the main roof whose values ModPVscout.FrmStoerobjekt_HauptdachWerteHolen gives.
    ''' </summary>
    Public Sub New(ByVal p_parent As System.Windows.Forms.Form, ByVal p_HauptdachFirsthoehe_m As Decimal, ByVal p_HauptdachBreite_m As Decimal, ByVal p_HauptdachTiefe_m As Decimal, ByVal p_HauptdachNeigung_grad As Decimal)
        MyBase.New()
        InitializeComponent()
        Me.Owner = p_parent
        m_HauptdachFirsthoehe_m = p_HauptdachFirsthoehe_m
        m_HauptdachBreite_m = p_HauptdachBreite_m
        m_HauptdachTiefe_m = p_HauptdachTiefe_m
        m_HauptdachNeigung_grad = p_HauptdachNeigung_grad
        Me.userStoerObjekt = New UserStoerobjekt(p_parent, p_HauptdachFirsthoehe_m, p_HauptdachBreite_m, p_HauptdachTiefe_m, p_HauptdachNeigung_grad)
        Me.Controls.Add(Me.userStoerObjekt)
    End Sub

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
