Imports Infragistics.UltraChart.Resources.Appearance

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherPraesentation

    ''' <summary>
    ''' Bindet die Reihe an die Tabelle: die Werte aus p_Wertespalte, die Beschriftungen aus
    ''' p_Beschriftungsspalte (wie getErtragData es mit SetDataBinding tut).
    ''' </summary>
    Private Sub BindData(ByVal p_Reihe As NumericSeries, ByVal p_Tabelle As DataTable, ByVal p_Wertespalte As String, ByVal p_Beschriftungsspalte As String)
        p_Reihe.DataBind(p_Tabelle, p_Wertespalte, p_Beschriftungsspalte)
    End Sub

    ''' <summary>Der im Datumsfeld gewählte Tag, den die Tagesansicht zeigt.</summary>
    Private m_Format_DateEnd As Date

    ''' <summary>
    ''' Zeigt die Diagramme neu: p_Jahresuebersicht True für das ganze Jahr, sonst für den im
    ''' Datumsfeld gewählten Tag.
    ''' </summary>
    Private Sub ValueChangedLastgangTag(ByVal p_Jahresuebersicht As Boolean)
        m_Format_DateEnd = Me.dtpLastgangTag.Value
        UpdateLayers(p_Jahresuebersicht)
    End Sub

End Class
End Namespace
