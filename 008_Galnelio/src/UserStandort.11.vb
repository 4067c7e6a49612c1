' Handles part of a location input control: changes in the wind and snow load zone combos are
' raised as events that carry the chosen zone and a callback bound to schreibeZonenWerte, so the
' receiver can write its results back here. The labHNN value is cached when the field gets focus.
' schreibeBenutzHNN restores that cached value if the field is read-only and otherwise reports the
' value through StandortSchreibeBenutzerHNN. Focus on pEinstrahlungskarte toggles the control's
' border, and the zeige...An methods switch which country panel and picture sit on top.
Imports System.ComponentModel
Imports Galnelio.Controls
Imports Galnelio.Standort.Typ

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Galnelio.Controls.IReloadable
    Implements Galnelio.Navigation.IControlUserMainFrame

    ''' <summary>
    ''' Last labHNN value captured by labHNN_GotFocus while the field was editable. It stays 0 until
    ''' the first capture, so a read-only restore before any capture writes 0.
    ''' </summary>
    Private m_HNN_m As Decimal

    Public Sub setLabels()
    End Sub


    Private Sub comboWindlastzone_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' CType throws if the selected item is not a Windlastzone, while an empty selection is
        ' passed on as Nothing.
        RaiseEvent WindlastzoneChanged(sender, CType(comboWindlastzone.SelectedItem, Windlastzone), New delegateSchreibeWerte(AddressOf schreibeZonenWerte))

    End Sub

    Public Sub FrmSchneelastzone_SchneelastzoneChanged(ByVal sender As Object, p_Schneelastzone As Schneelastzone)
        ' Changes arriving here are forwarded only while the snow combo is enabled, so a disabled
        ' combo also blocks this path.
        If comboSchneelastzone.Enabled Then
            RaiseEvent SchneelastzoneChanged(sender, p_Schneelastzone, New delegateSchreibeWerte(AddressOf schreibeZonenWerte))
        End If
    End Sub

    Private Sub comboSchneelastzone_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent SchneelastzoneChanged(sender, CType(comboSchneelastzone.SelectedItem, Schneelastzone), New delegateSchreibeWerte(AddressOf schreibeZonenWerte))
    End Sub

    Private Sub FrmStandorteinstrahlung_OrtChanged(sender As Object, kompletteStandortID As String)
    End Sub


    Private Sub labHNN_GotFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        ' The value is captured only while the field is editable, so a read-only field never
        ' overwrites the cached value.
        If Not labHNN.ReadOnly Then
            m_HNN_m = labHNN.Value
        End If
    End Sub

    Private Sub schreibeBenutzHNN(ByVal sender As Object, ByVal e As EventArgs)
        ' A read-only field gets the cached value written back instead of raising an event, which
        ' undoes any change made to it meanwhile.
        If labHNN.ReadOnly Then
            labHNN.Value = m_HNN_m
        Else
            RaiseEvent StandortSchreibeBenutzerHNN(Me, labHNN.Value)
        End If
    End Sub

    Private Sub pEinstrahlungskarte_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This changes the border of the whole control, not of pEinstrahlungskarte; the LostFocus
        ' handler below removes it again.
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub pEinstrahlungskarte_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
    End Sub

    Public Sub zeigeItalienAn()
        ' The panel comes first and the picture second, so the picture ends up above the panel.
        ' The country shown is whichever zeige...An method ran last, since each one brings its own
        ' pair to the front.
        pItalien.BringToFront()
        pItalien.BackColor = Color.Transparent
        picItalien.BringToFront()
        picItalien.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeDeutschlandAn()
        pDeutschland.BringToFront()
        pDeutschland.BackColor = Color.Transparent
        picDeutschland.BringToFront()
        picDeutschland.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeEnglandAn()
        pGreatBritain.BringToFront()
        pGreatBritain.BackColor = Color.Transparent
        picGreatBritain.BringToFront()
        picGreatBritain.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeFrankreichAn()
        pFrankreich.BringToFront()
        pFrankreich.BackColor = Color.Transparent
        picFrankreich.BringToFront()
        picFrankreich.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeTuerkeiAn()
        pTurkey.BringToFront()
        pTurkey.BackColor = Color.Transparent
        picTurkey.BringToFront()
        picTurkey.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeOesterreichAn()
        pAustria.BringToFront()
        pAustria.BackColor = Color.Transparent
        picAustria.BringToFront()
        picAustria.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeBelgienAn()
        pBelgien.BringToFront()
        pBelgien.BackColor = Color.Transparent
        picBelgien.BringToFront()
        picBelgien.BackColor = Color.Transparent
    End Sub
    ''' <summary>
    ''' The method name spells Lichtenstein while its controls are pLiechtenstein and
    ''' picLiechtenstein, so callers must use the method name exactly as written.
    ''' </summary>
    Public Sub zeigeLichtensteinAn()
        pLiechtenstein.BringToFront()
        pLiechtenstein.BackColor = Color.Transparent
        picLiechtenstein.BringToFront()
        picLiechtenstein.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeNiederlandeAn()
        pNiederlande.BringToFront()
        pNiederlande.BackColor = Color.Transparent
        picNiederlande.BringToFront()
        picNiederlande.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeSlowakeiAn()
        pSlovakia.BringToFront()
        pSlovakia.BackColor = Color.Transparent
        picSlovakia.BringToFront()
        picSlovakia.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeGriechenlandAn()
        pGriechenland.BringToFront()
        pGriechenland.BackColor = Color.Transparent
        picGriechenland.BringToFront()
        picGriechenland.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeSchweizAn()
        pSchweiz.BringToFront()
        pSchweiz.BackColor = Color.Transparent
        picSchweiz.BringToFront()
        picSchweiz.BackColor = Color.Transparent
    End Sub
    Public Sub zeigeSpanienAn()
        pSpanien.BringToFront()
        pSpanien.BackColor = Color.Transparent
        picSpanien.BringToFront()
        picSpanien.BackColor = Color.Transparent
    End Sub
    Public Sub zeigePolenAn()
        pPolen.BringToFront()
        pPolen.BackColor = Color.Transparent
        picPolen.BringToFront()
        picPolen.BackColor = Color.Transparent
    End Sub
End Class
