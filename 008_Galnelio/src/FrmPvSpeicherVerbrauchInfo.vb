' Fills a read-only info form with the consumption results and, optionally, the storage details of
' one design combination. The constructor sets the owner and then calls schreibeWerte once, which
' fills the storage labels first and then the consumption labels. All values come from the
' Kombination.Data passed in, and none are refreshed afterwards.
Imports Galnelio.Auslegung

Public Class FrmPvSpeicherVerbrauchInfo

    ''' <summary>
    ''' Zeigt Verbrauch und (mit p_Akku) Speicher der Auslegung p_Kombination über dem Fenster p_Parent.
    ''' </summary>
    Public Sub New(ByVal p_Kombination As Kombination.Data, ByVal p_Akku As Boolean, ByVal p_Parent As Form)
        InitializeComponent()
        ' The owner is set before the labels are filled, so the form belongs to p_Parent even if
        ' filling fails part way.
        Me.Owner = p_Parent
        schreibeWerte(p_Kombination, p_Akku)
    End Sub

#Region "Methoden"

    ''' <summary>
    ''' Storage labels are filled only when p_Akku is set. Consumption labels are filled whenever
    ''' data is present. A Nothing combination leaves every label at its designer value.
    ''' </summary>
    Private Sub schreibeWerte(ByVal p_Kombinationen As Kombination.Data, ByVal p_Akku As Boolean)
        Dim currKombination As Kombination.Data
        currKombination = geturnCurrKombinationData(p_Kombinationen)

        If p_Akku AndAlso p_Kombinationen IsNot Nothing Then
            schreibeWerteSpeicher(currKombination)
        End If
        If p_Kombinationen IsNot Nothing Then
            schreibeWerteVerbrauch(currKombination, p_Akku)
        End If
    End Sub

    ''' <summary>
    ''' Returns the given data unchanged, so Nothing in gives Nothing out.
    ''' </summary>
    Private Function geturnCurrKombinationData(ByVal p_Kombinationen As Kombination.Data) As Kombination.Data
        Dim returnValue As Kombination.Data = Nothing
        Try
            returnValue = p_Kombinationen
        Catch ex As Exception

        End Try
        Return returnValue
    End Function

    Private Sub schreibeWerteVerbrauch(ByVal p_Kombinationen As Kombination.Data, ByVal p_Akku As Boolean)
        If p_Kombinationen Is Nothing Then Exit Sub
        ' An exception stops the remaining assignments. Labels already set keep their new text,
        ' and the caller sees no error.
        Try
            ' Without storage, the OhnePVSpeicher values are shown and labPVSpeicherVerbrauch
            ' keeps its designer text. Ratios are scaled to percent, so 0.35 shows as "35".
            If Not p_Akku Then
                labEigenverbrauchquote.TextValue = CStr(p_Kombinationen.EigenverbrauchsQuoteOhnePVSpeicher_Absolut * 100)
                labAutarkiegrad.TextValue = CStr(p_Kombinationen.AutakieGradOhnePVSpeicher_Absolut * 100)
                labDirektverbrauch.TextValue = CStr(p_Kombinationen.DirektVerbrauchOhnePVSpeicher_kWh)
                labEingespeist.TextValue = CStr(p_Kombinationen.EingespeisstNetzOhnePVSpeicher_kWh)
                labBezogen.TextValue = CStr(p_Kombinationen.BezogenNetzOhnePVSpeicher_kWh)
                Exit Sub
            End If
            labEigenverbrauchquote.TextValue = CStr(p_Kombinationen.EigenverbrauchsQuote_Absolut * 100)
            labAutarkiegrad.TextValue = CStr(p_Kombinationen.AutakieGrad_Absolut * 100)
            labDirektverbrauch.TextValue = CStr(p_Kombinationen.DirektVerbrauch_kWh)
            labEingespeist.TextValue = CStr(p_Kombinationen.EingespeistNetz_kWh)
            labBezogen.TextValue = CStr(p_Kombinationen.BezogenNetz_kWh)
            labPVSpeicherVerbrauch.TextValue = CStr(p_Kombinationen.SpeicherVerluste_kWh)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub schreibeWerteSpeicher(ByVal p_Kombination As Kombination.Data)
        If p_Kombination Is Nothing Then Exit Sub
        Try
            Dim txt As String = If(p_Kombination.PVSpeicher.Typbezeichnung, String.Empty)
            ' Names longer than 30 characters are cut to their first 29. A 30-character name stays
            ' whole.
            If txt.Length > 30 Then
                txt = txt.Substring(0, 29)
            End If
            labSpeicherTypWert.Text = txt
            txt = If(p_Kombination.PVSpeicher.Hersteller, String.Empty)
            If txt.Length > 30 Then
                txt = txt.Substring(0, 29)
            End If
            labSpeicherHerstellerWert.Text = txt
            ' Capacity is stored in Wh and shown in kWh, so 5000 shows as "5".
            labSpeichergroese_kWh.TextValue = CStr(p_Kombination.PVSpeicher.Kapatzitaet_Wh / 1000)

            ' Object is late-bound here. The rating is shown rounded to two decimals, so 0.853
            ' appears as "0.85".
            Dim BewertungsZahl As Object = ModPVscout.getBewertungsZahl(p_Kombination)
            labBewertungszahl.TextKeyValue = CStr(Math.Round(BewertungsZahl, 2))
            ' Values outside 0.4 to 0.8 get the error color only when
            ' ZeigeFehlerBeiBewertungszahlAn allows it.
            If BewertungsZahl < 0.4D OrElse BewertungsZahl > 0.8D Then
                If ZeigeFehlerBeiBewertungszahlAn() Then
                    labBewertungszahl.ForeColor = Style.Color.Allgemein.getDefaultErrorForeColor
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each click shows or hides a quicktip with the language text for the rating.
    ''' </summary>
    Private Sub btnBewertungszahlInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBewertungszahlInfo.Click
        Dim txt As String = Global.PVscout.Sprache.Sprache.U8IPZoo1I(67998)
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, e, txt, False, True)
    End Sub

#End Region
End Class
