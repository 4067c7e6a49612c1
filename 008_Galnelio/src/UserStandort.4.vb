' Forwards events from an inner location picker as this control's own events, handing along
' callbacks such as schreibeWerteAufGUI so that handlers can write results back into the GUI. A
' supplier change also passes the coast checkbox state and, when m_raiseBenutzerHnn is set, raises
' a BenutzerHNN reset followed by a fetch. A place change sets the place type first, then raises
' OrtChanged with ModPVscout.SchneeWindlastNeuLaden held True around it. setLocKuestenabstand
' shows or hides the coast-distance label and positions it.
Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Private m_raiseBenutzerHnn As Boolean

    Private Sub userStandort1_LieferantChanged(ByVal sender As Object, ByVal p_kompletteID As String, ByVal p_land As String, ByVal p_lieferant As Galnelio.Standort.Typ.Lieferant)
        RaiseEvent LieferantChanged(Me, p_kompletteID, p_land, p_lieferant, AddressOf schreibeWerteAufGUI, chkUZKueste.Checked)

        If m_raiseBenutzerHnn Then
            ' RaiseEvent runs handlers synchronously, so the reset handlers finish before the
            ' fetch is raised.
            RaiseEvent StandortSetzeZurueckBenutzerHNN(Me)
            RaiseEvent StandortHoleBenutzerHNN(Me, AddressOf schreibeBenutzerHNNAufGUI)
        End If
    End Sub

    Private Sub userStandort1_OrtChanged(ByVal sender As Object, ByVal kompletteStandortID As String, ByVal land As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
        setOrtstyp(kompletteStandortID)

        ' Handlers of OrtChanged see this flag as True, and it is False again once they return.
        ModPVscout.SchneeWindlastNeuLaden = True

        RaiseEvent OrtChanged(Me, kompletteStandortID, AddressOf schreibeWerteAufGUI, land, p_func)

        ModPVscout.SchneeWindlastNeuLaden = False
    End Sub

    Private Sub userStandort1_HoleLieferantVonStandort(ByVal sender As Object, ByVal p_kompletteID As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
        RaiseEvent HoleLieferantVonStandort(Me, p_kompletteID, p_func)
    End Sub

    Private Sub setLocKuestenabstand(ByVal p_Unten As Boolean, ByVal p_kontinentID As String, ByVal p_landID As String)
        ' The label shows only for "Amerika" or "de", with an unchecked coast box. Any other case
        ' hides it.
        If p_kontinentID <> "Amerika" AndAlso p_landID <> "de" Then GoTo Ausblenden
        ' For example, "Europa" with "de" and the box checked still jumps to Ausblenden.
        If chkUZKueste.Checked Then GoTo Ausblenden

        LBL_KM_Kueste.Visible = True
        GoTo Position

Ausblenden:
        LBL_KM_Kueste.Visible = False

Position:
        If p_Unten Then
            LBL_KM_Kueste.Location = New System.Drawing.Point(20, 60)
        Else
            LBL_KM_Kueste.Location = New System.Drawing.Point(330, 0)
        End If
    End Sub

End Class
