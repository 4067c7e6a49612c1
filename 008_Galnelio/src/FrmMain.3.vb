' Part of the main form that declares the form's public events and turns files dropped onto the
' banner or its three logo pictures into a project import. prepareEvents attaches the shared
' DragEnter and DragDrop handlers. DragEnter allows a copy only for file drops. DragDrop reads the
' dropped paths and passes them to DragDropProjektData, which checks the first path and the import
' lock before calling ImportDragDrop.
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Velterex.dto
Imports Galnelio.Webservice.PVGIS.data_objects

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Events"
    Public Event eventSetMulitpageAnzahl As eventSetMulitpageAnzahlEventHandler
    Public Event eventStarteErweiterung As eventStarteErweiterungEventHandler
    Public Event eventStarteEigeneSeiten As eventStarteEigeneSeitenEventHandler
    Public Event eventStarteDachNotizen As eventStarteDachNotizenEventHandler
    Public Event eventStarteAngebotstext As eventStarteAngebotstextEventHandler

    Public Event testErweiterungenVorhanden As testErweiterungenVorhandenEventHandler

    Public Event testeWirtschaftlichkeit As testeWirtschaftlichkeitEventHandler
    Public Event testeAuslegung As testeAuslegungEventHandler
    Public Event testeACAnschlussplan As testeACAnschlussplanEventHandler
    Public Event testGeneratorInfo As testGeneratorInfoEventHandler
    Public Event testStueckliste As testStuecklisteEventHandler
    Public Event testeSchatten As testeSchattenEventHandler
    Public Event testeEigeneSeiten As testeEigeneSeitenEventHandler
    Public Event testeIpadImport As testeIpadImportEventHandler
    Public Event testeAkkuDiagramme As testeAkkuDiagrammeEventHandler
    Public Event eventDachauswahlGeandert As eventDachauswahlGeandertEventHandler

    Friend WithEvents Verschaltung As Galnelio.Auslegung.Verschaltung

#End Region

    ''' <summary>
    ''' Call once: AddHandler is not idempotent, so a second call attaches each handler again and
    ''' every drop would import twice.
    ''' </summary>
    Public Sub prepareEvents()
        AddHandler Me.userBanner.picLogo.DragDrop, AddressOf EventDragDrop
        AddHandler Me.userBanner.picLogoMiddle.DragDrop, AddressOf EventDragDrop
        AddHandler Me.userBanner.picLogoRight.DragDrop, AddressOf EventDragDrop

        AddHandler Me.userBanner.picLogo.DragEnter, AddressOf EventDragEnter
        AddHandler Me.userBanner.picLogoMiddle.DragEnter, AddressOf EventDragEnter
        AddHandler Me.userBanner.picLogoRight.DragEnter, AddressOf EventDragEnter

        AddHandler Me.userBanner.DragDrop, AddressOf EventDragDrop
        AddHandler Me.userBanner.DragEnter, AddressOf EventDragEnter
    End Sub

    Public Sub DragDropProjektData(sender As Object, e As System.EventArgs, strArray() As String)
        ' Nothing arrives here when the drop carried no file list; an empty array is rejected the
        ' same way.
        If strArray Is Nothing OrElse strArray.GetLength(0) <= 0 Then Exit Sub
        ' Only the first dropped path is considered, and the extension is matched anywhere in the
        ' path, not only at its end.
        If strArray(0).IndexOf(ApplicationFileInfo.Dateiendung) = -1 Then Exit Sub
        ' While ImportGesperrt() returns True, drops are ignored silently rather than reported.
        If Me.ImportGesperrt() Then Exit Sub

        Me.ImportDragDrop(strArray(0))
    End Sub

    '***************************************************************************************************
    ' EventDragEnter
    '***************************************************************************************************
    Private Sub EventDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' A non-None effect is what lets Windows Forms raise DragDrop afterwards, so non-file data
        ' never reaches the import.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    '***************************************************************************************************
    ' EventDragDrop
    '***************************************************************************************************
    Private Sub EventDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            Dim strArray() As String = Nothing
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                strArray = CType(e.Data.GetData(DataFormats.FileDrop), String())
            End If

            ' strArray stays Nothing for non-file data, which DragDropProjektData treats as an
            ' early exit.
            DragDropProjektData(sender, e, strArray)

        Catch ex As Exception
            ' Any failure while reading or importing the drop is shown with this fixed error
            ' number instead of propagating into the drag-drop loop.
            ModMsgBox.MsgBox("Error 117604" & vbCrLf & ex.ToString)
        End Try
    End Sub

    Private Function getOffsetWithoutBanner() As Integer
        ' Shrinks as the banner grows, e.g. a 100-pixel banner gives 58, and it turns negative
        ' once the banner is taller than 158.
        Return 158 - Me.userBanner.Size.Height
    End Function


#Region "Property"
    Public Event neuesProjektAnlegen As neuesProjektAnlegenEventHandler
    Public Event SelectedIDChanged As SelectedIDChangedEventHandler
    Public Event DoHistoryNextFrmMain As DoHistoryNextFrmMainEventHandler
    Public Event DoHistoryPreFrmMain As DoHistoryPreFrmMainEventHandler

    Public Event eventUserFilterWechselrichterWerteLaden As eventUserFilterWechselrichterWerteLadenEventHandler
    Public Event eventUserFilterWechselrichterWerteSpeichern As eventUserFilterWechselrichterWerteSpeichernEventHandler

#End Region

End Class
