' Dialog for choosing an article's country release: the constructor hands the available countries
' and an optional existing release to the embedded UserLaenderfreigabe control, and the caller
' reads Freigabe after the dialog closes.
Option Strict On

Imports Galnelio.Artikel
Imports Galnelio.Artikel.Laenderfreigabe

''' <summary>
''' Maske zur Auswahl der Länderfreigabe für die weitergehende Beschreibung eines Artikels
''' </summary>
Public Class FrmLaenderFreigabe

    Inherits FrmBase

    Sub New(ByVal p_parent As Form, _
            ByVal p_title As String, _
         ByVal verfuegbare_Laender As List(Of Galnelio.Artikel.Laenderfreigabe.Land), _
         ByVal freigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe)

        MyBase.New(p_parent, p_title)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Initialisierungen nach dem InitializeComponent-Aufruf hinzufügen.
        Me.UserLaenderfreigabe.setze_Verfuegbare_Laender(verfuegbare_Laender)
        ' A Nothing release is skipped, so the control keeps its own initial selection.
        If Not freigabe Is Nothing Then
            Me.UserLaenderfreigabe.setze_Freigabe(freigabe)
        End If

    End Sub

    ReadOnly Property Freigabe() As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
        Get
            ' Read from the control on every access, whatever the DialogResult is.
            Return UserLaenderfreigabe.Freigabe()
        End Get
    End Property

    ''' <summary>
    ''' Runs on the base form's Uebernehmen event, not on a button's Click event.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Uebernehmen
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
