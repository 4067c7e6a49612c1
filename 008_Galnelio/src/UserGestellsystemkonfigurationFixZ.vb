' A user control that takes module height, roof pitch, sun angle and the chosen rail, and picks
' the FixZ7 or FixZ15 system from the rail. It builds a FixZParameter from these values and the
' edge inset, and rebuilds it whenever the inset changes. Call setzeParameter first to supply the
' values. A trackbar and a text box stay in step for the inset. Each recompute refreshes three
' result labels and passes the new object to a detail dialog that is created on first use.
Imports Galnelio
Imports Galnelio.Globals.Enums
Imports Galnelio.Globals.Constants
Imports Galnelio.UserControl

Public Class UserGestellsystemkonfigurationFixZ


    Public Sub setzeParameter(ByVal p_Modulhoehe As Double, ByVal p_Dachneigung As Double, ByVal p_Sonneneinfallswinkel As Double, ByVal p_GewaehlteSchiene As Calnovia.Typ.TraegerProfilArt)
        Modulhoehe = p_Modulhoehe
        Dachneigung = p_Dachneigung
        Sonneneinfallswinkel = p_Sonneneinfallswinkel

        ' Any rail other than FIXZ7_OBEN falls back to FixZ15.
        If p_GewaehlteSchiene = Calnovia.Typ.TraegerProfilArt.FIXZ7_OBEN Then
            GewaehltesSystem = PVscout.Gestellsystem.Calnovia.FixZParameter.System.FixZ7
        Else
            GewaehltesSystem = PVscout.Gestellsystem.Calnovia.FixZParameter.System.FixZ15
        End If
        ParameterBerechnen()
    End Sub

    Public Property FixZParameter As PVscout.Gestellsystem.Calnovia.FixZParameter

    Public Property Modulhoehe As Double
    Public Property Dachneigung As Double
    Public Property Sonneneinfallswinkel As Double
    Public Property GewaehltesSystem As PVscout.Gestellsystem.Calnovia.FixZParameter.System
    ''' <summary>Modulbreite und Sparrenabstand, wie der Designer der Auslastungsmaske sie setzt.</summary>
    Public Property Modulbreite As Double
    Public Property Sparrenabstand As Double

    'Parameter FixZ
    Public ReadOnly Property DialogFixZInfos As FrmFixZParameter
        Get
            ' Built once on first access and reused afterwards; later recomputes only pass it new
            ' parameters.
            If m_DialogFixZInfos Is Nothing Then m_DialogFixZInfos = New FrmFixZParameter(ParentForm, FixZParameter)
            Return m_DialogFixZInfos
        End Get
    End Property
    Private m_DialogFixZInfos As FrmFixZParameter

    Private Sub trackEinrueckabstand_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trackEinrueckabstand.ValueChanged
        ' Trackbar units are tenths above a base of 20, so a value of 55 shows 25.5.
        textEinrueckabstand.Text = (20 + (trackEinrueckabstand.Value / 10)).ToString
        ParameterBerechnen()
    End Sub

    Private Sub ParameterBerechnen()
        FixZParameter = New PVscout.Gestellsystem.Calnovia.FixZParameter( _
            GewaehltesSystem, Modulhoehe, Dachneigung, CDbl(textEinrueckabstand.Text), Sonneneinfallswinkel)
        labelEinrueckabstand.TextValue = FixZParameter.EinspannpunktRand.ToString
        labelAufstellwinkel.TextValue = FixZParameter.Aufstellwinkel.ToString
        labelModulneigungGesamt.TextValue = FixZParameter.EffektiverAufstellwinkel.ToString

        DialogFixZInfos.setzeParameter(FixZParameter)
    End Sub

    Private Sub textEinrueckabstand_LostFocus(ByVal p_sender As Object, ByVal e As EventArgs) Handles textEinrueckabstand.LostFocus
        ParameterBerechnen()
        ' Inverse of the trackbar mapping: 25.5 becomes 55. If the value changes, ValueChanged
        ' fires, recomputes again and rewrites the text.
        trackEinrueckabstand.Value = CInt((CDbl(textEinrueckabstand.Text) - 20) * 10)
    End Sub

    Private Sub buMehrInfos_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buMehrInfos.Click
        DialogFixZInfos.Show()
    End Sub
End Class
