Public Class FrmFilterWechselrichter

    Private FrameOffsetToUserModulfeld As Point

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie alle Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Galnelio.Sprache.Sprache.setLanguage(Me.Controls)
        init()
    End Sub

    ''' <summary>
    ''' Passes filter requests to the main window for pre-sorting.
    ''' </summary>
    Private Sub UserFilterWechselrichter_FilterWechselrichterVorsotieren(sender As Object, p_FilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter, p_name As String, func As GUI.Auslegung.UserFilterWechselrichter.setzeWechselrichter) Handles UserFilterWechselrichter.FilterWechselrichterVorsortieren
        ' Requires a FrmMain owner; any other owner makes TryCast return Nothing here.
        TryCast(Owner, FrmMain).userFilterWechselrichterAuswerten(sender, p_FilterWechselrichter, p_name, func)
    End Sub


End Class
