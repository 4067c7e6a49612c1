' Shows FixZ parameters in a window held by an owner form: the constructor fills it once through
' setzeParameter, which can be called again later to refresh values. Closing by the user only
' hides the window, so the instance stays reusable.
Imports PVscout.Gestellsystem.Calnovia

Partial Public Class FrmFixZParameter
#Region "Methoden..."
    ''' <summary>
    ''' Das Fenster mit den FixZ-Werten, vom Fenster p_Owner gehalten (FrmBase) und mit den Werten aus
    ''' p_FixZParameter gefüllt.
    ''' </summary>
    Public Sub New(ByVal p_Owner As System.Windows.Forms.Form, ByVal p_FixZParameter As FixZParameter)
        MyBase.New(p_Owner, String.Empty)
        Me.InitializeComponent()
        ' InitializeComponent must run first, since it creates the labels that setzeParameter
        ' writes into.
        Me.setzeParameter(p_FixZParameter)
    End Sub

    Public Sub setzeParameter(ByVal p_FixZParameter As FixZParameter)
        labAbstandModulkante.TextValue = p_FixZParameter.AbstandModulvorderkante
        labEinrueckabstand.TextValue = p_FixZParameter.EinspannpunktRand

        'Bilder anpassen..
        labAbstandSystemprofileBild.Text = p_FixZParameter.Schellenabstand.ToString("0.0") & " mm"
        labAufstellwinkelBild.Text = p_FixZParameter.Aufstellwinkel.ToString("0.0") & " °"
        labDachneigungBild.Text = p_FixZParameter.Dachneigung.ToString("0.0") & " °"
        labEinrueckabstandBild.Text = p_FixZParameter.EinspannpunktRand.ToString("0.0") & " mm"
        labEinrueckabstandMitteBild.Text = p_FixZParameter.EinspannpunktMitte.ToString("0.0") & " mm"
        labModulhoeheBild.Text = p_FixZParameter.Modulhoehe.ToString("0.0") & " mm"
        labModulneigungGesamtBild.Text = p_FixZParameter.EffektiverAufstellwinkel().ToString("0.0") & " °"
        labReihenabstandBild.Text = p_FixZParameter.Reihenabstand.ToString("0.0") & " mm"

        labAbstandSystemprofile.TextValue = p_FixZParameter.Schellenabstand
        labAufstellwinkel.TextValue = p_FixZParameter.Aufstellwinkel
        labModulneigungGesamt.TextValue = p_FixZParameter.EffektiverAufstellwinkel
        labReihenabstand.TextValue = p_FixZParameter.Reihenabstand
    End Sub

    Private Sub FrmFixZParameter_FormClosing(sender As Object, e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any close other than the owner's is cancelled and turned into a hide, while the owner's
        ' own close still goes through.
        If e.CloseReason <> Windows.Forms.CloseReason.FormOwnerClosing Then
            Me.Schliessen()
            e.Cancel = True
        End If
    End Sub

    Public Sub Schliessen()
        ' Hiding keeps the values in place for the next display.
        Me.Hide()
    End Sub
#End Region

End Class
