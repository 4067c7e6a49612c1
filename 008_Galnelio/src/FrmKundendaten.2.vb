' Sets up a customer list window: the constructor builds the base form and its controls, keeps the
' text delegate, gives three list views the same six columns and fills each of them from one
' customer list. The buttons that need a selected customer start disabled, and
' enableOverviewButtons switches those same four together. A duplicate check compares customer
' names and, only while the edit panel is visible, shows a status text and red labels.
Option Explicit On
Option Strict On

Imports Galnelio.Kontakt
Imports System.Windows.Forms

Partial Public Class FrmKundendaten
    Inherits FrmDatabase

#Region "Member"

#End Region

#Region "Events"

#End Region

#Region "Constructor"

    ''' <param name="p_listOfKundendaten">wenn die Liste Nothing ist, dann wird eine neue Liste mit Kundendaten aufgemacht</param>
    Public Sub New(ByVal p_parent As System.Windows.Forms.Form, ByVal p_title As String, _
                   ByVal p_listOfKundendaten As List(Of Kundendaten), _
                   ByVal p_toString As FrmMain.delegateLanguageString)
        MyBase.New(p_parent, p_title, True, True, True, False)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        initSteuerelemente()

        m_toString = p_toString

        ' Columns have to exist before fillListViews runs, because each item carries one subitem
        ' per column defined here.
        initListViews()

        If (p_listOfKundendaten Is Nothing) Then
            m_kundendatenListe = New List(Of Kundendaten)()
        Else
            ' The caller's list object is kept, not a copy, so later changes to it are seen by the
            ' caller too.
            m_kundendatenListe = p_listOfKundendaten
        End If

        fillListViews()

        ' These four depend on a selection and are the same set that enableOverviewButtons later
        ' switches on or off.
        buEdit.Enabled = False
        buUebernehmeKundendaten.Enabled = False
        buLoeschen.Enabled = False
        buCopy.Enabled = False

        buSave.Enabled = False
        buSave.Visible = False
        buImport.Enabled = True
        buExport.Enabled = True

        ' With no AcceptButton, pressing Enter does not trigger any default button on this form.
        Me.AcceptButton = Nothing

        Me.labKundenNr.TextKeyDescription = "kd.nr"

        Me.userRegisterkarten.setAktive("kd.alleKunden")

    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Ladet die Modul-Listen in die ListViews
    ''' </summary>
    Private Sub fillListViews()
        fillListView(lvListeOverview)
        fillListView(lvListeImportExport)
        fillListView(lvListeCopy)
    End Sub

    ''' <summary>
    ''' initialisiert die Modullisten
    ''' </summary>
    Private Sub initListViews()
        initListView(lvListeOverview)
        initListView(lvListeImportExport)
        initListView(lvListeCopy)
    End Sub

    ''' <summary>
    ''' initialisiert die Anzeige des ListViews
    ''' </summary>
    Private Sub initListView(ByVal p_listView As Galnelio.Controls.ListView)

        With p_listView

            .AllowColumnReorder = True
            .Padding = New Windows.Forms.Padding(20, 5, 20, 0)
            .FullRowSelect = True
            ' Storing the control's own name in Tag lets shared handlers tell the three lists
            ' apart.
            .Tag = p_listView.Name
            .Top = 16
            .Left = 0
            .GridLines = True
            .HeaderStyle = ColumnHeaderStyle.Clickable
            .MultiLanguageSupportEnabled = False
            .View = View.Details
            .Font = Drawing.SystemFonts.DefaultFont
            ' Clearing first means a repeated call does not add the six columns a second time.
            .Clear()

            Dim colWidth As Integer
            ' All three lists take their width from lvListeOverview. The column factors add
            ' up to 34 units, so a width of 700 gives a unit of 20 and 680 pixels of columns,
            ' which leaves a margin.
            colWidth = CInt(Me.lvListeOverview.Width / 35)

            ' The column order must match the subitem order in fillListView: number, Title, Name,
            ' PLZ, Ort, Strasse.
            .addColumn(New Galnelio.Controls.ColumnHeader("kd.nr", 2 * colWidth, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader("kd.kundenName", 7 * colWidth, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader("kd.name", 7 * colWidth, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader("kd.postleitzahl", 4 * colWidth, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader("kd.ort", 8 * colWidth, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader("kd.strasse", 6 * colWidth, HorizontalAlignment.Right))
        End With

    End Sub

    ''' <summary>
    ''' Einfüllen der Liste mit Kontakten in den Pamalemodulliste
    ''' </summary>
    Private Sub fillListView(ByVal p_listView As Galnelio.Controls.ListView)

        Dim i As Integer = 0

        p_listView.Items.Clear()

        ' The first column shows the running position, so the first customer reads "1" and the
        ' third "3", whatever data the customer holds.
        i = 1

        ' A list of Nothing leaves the view empty without an error.
        If (m_kundendatenListe Is Nothing) Then

        Else
            For Each kunde As Kundendaten In m_kundendatenListe
                Dim lvi As System.Windows.Forms.ListViewItem = _
                    New System.Windows.Forms.ListViewItem(CStr(i))
                With lvi.SubItems

                    .Add(kunde.Title)
                    .Add(kunde.Name)
                    .Add(kunde.PLZ)
                    .Add(kunde.Ort)
                    .Add(kunde.Strasse)

                End With
                i += 1
                p_listView.Items.Add(lvi)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Only Name is compared, so two customers with different titles but the same name still count
    ''' as already present.
    ''' </summary>
    Private Function testeObKundendatenSchonVorhandenIst(ByVal p_Kundendaten As Kundendaten) As Boolean

        Dim result As Boolean = False
        If (m_kundendatenListe Is Nothing) Then

        ElseIf (m_kundendatenListe.Count > 0) Then
            For Each kunde As Kundendaten In m_kundendatenListe
                If (kunde.Name = p_Kundendaten.Name) Then
                    'gefunden
                    result = True
                    Exit For
                End If

            Next
        End If

        ' The status and label colours change only while the edit panel is visible, but the result
        ' is returned in every case.
        If result Then
            If (Me.pEdit IsNot Nothing) AndAlso Me.pEdit.Visible Then
                setStatus(m_toString("fehler.kd.PostdatenModuleBereitsVorhanden"))
                setErrorModulBereitsVorhanden()
            End If
        Else
            If (Me.pEdit IsNot Nothing) AndAlso Me.pEdit.Visible Then
                resetStatus()
                resetErrorModulBereitsVorhanden()
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' anzeige, dass die Modul schon vorhanden sind
    ''' </summary>
    Private Sub setErrorModulBereitsVorhanden()
        Me.labTitel.ErrorBackColor = Drawing.Color.Red
        Me.labAnrede.ErrorBackColor = Drawing.Color.Red
    End Sub

    ''' <summary>
    ''' reset der Modulanzeige
    ''' </summary>
    Private Sub resetErrorModulBereitsVorhanden()
        ' Setting the error colour to the normal back colour makes the error marking disappear.
        Me.labTitel.ErrorBackColor = Me.labTitel.BackColor
        Me.labAnrede.ErrorBackColor = Me.labAnrede.BackColor
    End Sub

    ''' <summary>
    ''' CBool turns Nothing into False, while a value it cannot convert, such as "abc", throws an
    ''' InvalidCastException.
    ''' </summary>
    Private Sub enableOverviewButtons(ByVal p_enabled As Object)
        buEdit.Enabled = CBool(p_enabled)
        buUebernehmeKundendaten.Enabled = CBool(p_enabled)
        buLoeschen.Enabled = CBool(p_enabled)
        buCopy.Enabled = CBool(p_enabled)
    End Sub

#End Region

End Class
