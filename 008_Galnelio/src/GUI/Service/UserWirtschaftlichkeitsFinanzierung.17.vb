' Two event handlers copy the UmsatzsteuerZzgl controls into m_Projekt.Wirtschaftlichkeit and then
' run Calculate, so results follow each change.
Imports Galnelio.Navigation
Imports Galnelio.Controls

#Region "Namespaces"

#Region "System"
Imports System
Imports System.Drawing
Imports System.Windows.Forms

#End Region

#Region "Galnelio"
Imports Galnelio
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Bilanzierung
Imports Galnelio.Typ.Anlage
Imports Galnelio.Serialisation

#End Region

#End Region

Namespace GUI.Service
    Partial Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl

#Region "Ereignismethoden"

        Private Sub NumericUpDownUmsatzsteuerZzgl_Prozent_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            m_Projekt.Wirtschaftlichkeit.UmsatzsteuerZzgl.Prozent = NumericUpDownUmsatzsteuerZzgl_Prozent.Value
            ' GetInputValues runs before Calculate, so a percentage change also re-reads the other
            ' form inputs first.
            GetInputValues()
            Calculate()
        End Sub

        Private Sub CheckBoxUmsatzsteuerZzglBeachten_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' The checkbox handler writes only the Beachten flag and goes straight to Calculate
            ' without GetInputValues.
            m_Projekt.Wirtschaftlichkeit.UmsatzsteuerZzgl.Beachten = CheckBoxUmsatzsteuerZzglBeachten.Checked
            Calculate()
        End Sub

#End Region

    End Class

End Namespace
