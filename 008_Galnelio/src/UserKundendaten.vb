' Shows and edits one customer's contact data in a hosted panel that never loads or stores data
' itself and instead raises events, most of them carrying a callback. When the panel is activated
' it requests the current customer values, which arrive through schreibeWerteAufGui, and the full
' customer list, which arrives through holeUndSchreibeDieKundendatenListe and fills the
' autocomplete suggestions. Deactivation and the buttons read the text fields back through
' getKundendaten and pass the resulting object out in an event. The text fields are the only state
' that these steps share.
Imports System.Globalization

Public Class UserKundendaten
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)

    End Sub

#Region "Delegates"

    ''' <summary>
    ''' Callback signatures passed along with the events, so that whatever handles an event can push
    ''' its result back into this control later.
    ''' </summary>
    Public Delegate Sub schreibeAlleKundendaten(ByVal p_kundendatenListe As List(Of Galnelio.Kontakt.Kundendaten))
    Public Delegate Sub schreibeWerte(ByVal obj As Galnelio.Kontakt.Kundendaten)
    Public Delegate Sub setzeFarbenNameundVorname(ByVal p_color As Color)

#End Region

#Region "Interface Funktionen"

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Me.Visible = True

        ' The control is made visible before anything is requested, because Focus has no effect on
        ' a hidden control.
        RaiseEvent KundenDatenHolen(Me, AddressOf schreibeWerteAufGui)

        ' The value request and the list request are raised separately, so the fields and the
        ' autocomplete lists can be filled at different times or not at all.
        RaiseEvent holeAlleKundendaten(Me, New System.EventArgs, AddressOf holeUndSchreibeDieKundendatenListe)

        Me.labName.Focus()

    End Sub

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False

        ' Hiding the panel always raises KundenDatenSchreiben with the current field contents, so
        ' edits are passed out even without pressing a button.
        Me.SaveMe()
    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCKUNDENDATEN
    End Function

    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        ' Only the field values are requested again; the autocomplete lists from the last
        ' activation stay as they are.
        RaiseEvent KundenDatenHolen(Me, AddressOf schreibeWerteAufGui)
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' The write and copy events carry a new Kundendaten object built from the fields, while the
    ''' request events carry only a callback.
    ''' </summary>
    Public Event KundenDatenSchreiben(ByVal sender As Object, ByVal obj As Galnelio.Kontakt.Kundendaten)
    Public Event KundenDatenHolen(ByVal sender As Object, ByVal func As schreibeWerte)
    Public Event KundenDatenZuProjektDaten(ByVal p_sender As Object, ByVal p_kundenDaten As Galnelio.Kontakt.Kontakt)

    ''' <summary>
    ''' Together with the data this passes setNameUndVornameBackcolor, so a handler can mark the
    ''' name and first-name fields with a colour as the save result.
    ''' </summary>
    Public Event kundendatenSpeichernInBenutzerDB(ByVal sender As Object, ByVal e As EventArgs, ByVal p_kundendaten As Galnelio.Kontakt.Kundendaten, ByVal p_func As setzeFarbenNameundVorname)
    Public Event oeffneKundendatenDBVerwatung(ByVal sender As Object, ByVal e As EventArgs)
    Public Event holeAlleKundendaten(ByVal sender As Object, ByVal e As EventArgs, ByVal p_func As schreibeAlleKundendaten)

#End Region

#Region "Methoden"
    Private Sub initComboLand()

        ' Sorting is turned off so the entries keep the order in which they are added, and the
        ' list is cleared first so repeated calls do not add the same regions twice.
        Me.comboLandISO.Sorted = False
        comboLandISO.Items.Clear()

        comboLandISO.Items.Add(New RegionInfo("en-US"))
        comboLandISO.Items.Add(New RegionInfo("en-GB"))
        comboLandISO.Items.Add(New RegionInfo("en-IE"))

    End Sub

    ''' <summary>
    ''' Every field is switched to Suggest with a custom source even when the list is Nothing; in
    ''' that case the previously assigned suggestion collections remain in place.
    ''' </summary>
    Private Sub holeUndSchreibeDieKundendatenListe(ByVal p_kundendatenListe As List(Of Galnelio.Kontakt.Kundendaten))
        Me.labAnrede.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labTitel.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labName.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labVorName.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labCountry.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labCity.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labPhone.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labStrasse.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labMobile.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labFax.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labKundeEmail.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labPLZ.AutoCompleteModeTextBox = AutoCompleteMode.Suggest
        Me.labKundenNr.AutoCompleteModeTextBox = AutoCompleteMode.Suggest

        Me.labAnrede.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labTitel.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labName.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labVorName.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labCountry.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labCity.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labPhone.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labStrasse.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labMobile.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labFax.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labKundeEmail.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labPLZ.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource
        Me.labKundenNr.AutoCompleteSourceTextBox = AutoCompleteSource.CustomSource

        Dim anredeListe As New AutoCompleteStringCollection
        Dim titelListe As New AutoCompleteStringCollection
        Dim nameListe As New AutoCompleteStringCollection
        Dim vornameListe As New AutoCompleteStringCollection
        Dim landListe As New AutoCompleteStringCollection
        Dim ortListe As New AutoCompleteStringCollection
        Dim telefonListe As New AutoCompleteStringCollection
        Dim strasseListe As New AutoCompleteStringCollection
        Dim mobilListe As New AutoCompleteStringCollection
        Dim faxListe As New AutoCompleteStringCollection
        Dim emailListe As New AutoCompleteStringCollection
        Dim plzListe As New AutoCompleteStringCollection
        Dim kundennummerListe As New AutoCompleteStringCollection

        ' Each field gets its own collection, built from the same property of every customer in
        ' the list. Null or empty values are skipped, and repeated values are added again without
        ' any check. For example, two customers from the same city give ortListe two identical
        ' entries, and a customer without a fax adds nothing to faxListe.
        If p_kundendatenListe IsNot Nothing Then
            For Each kundendaten As Galnelio.Kontakt.Kundendaten In p_kundendatenListe
                With kundendaten
                    If Not String.IsNullOrEmpty(.Anrede) Then anredeListe.Add(.Anrede)
                    If Not String.IsNullOrEmpty(.Titel) Then titelListe.Add(.Titel)
                    If Not String.IsNullOrEmpty(.Name) Then nameListe.Add(.Name)
                    If Not String.IsNullOrEmpty(.VorName) Then vornameListe.Add(.VorName)
                    If Not String.IsNullOrEmpty(.Land) Then landListe.Add(.Land)
                    If Not String.IsNullOrEmpty(.Ort) Then ortListe.Add(.Ort)
                    If Not String.IsNullOrEmpty(.Telefon) Then telefonListe.Add(.Telefon)
                    If Not String.IsNullOrEmpty(.Strasse) Then strasseListe.Add(.Strasse)
                    If Not String.IsNullOrEmpty(kundendaten.Mobil) Then mobilListe.Add(.Mobil)
                    If Not String.IsNullOrEmpty(.Fax) Then faxListe.Add(.Fax)
                    If Not String.IsNullOrEmpty(.Email) Then emailListe.Add(.Email)
                    If Not String.IsNullOrEmpty(.Postleitzahl) Then plzListe.Add(.Postleitzahl)
                    If Not String.IsNullOrEmpty(.Kundennummer) Then kundennummerListe.Add(.Kundennummer)
                End With
            Next

            ' The new collections replace the old ones as a whole, so suggestions from an earlier
            ' list never mix with the current one.
            Me.labAnrede.AutoCompleteCustomSourceTextBox = anredeListe
            Me.labTitel.AutoCompleteCustomSourceTextBox = titelListe
            Me.labName.AutoCompleteCustomSourceTextBox = nameListe
            Me.labVorName.AutoCompleteCustomSourceTextBox = vornameListe
            Me.labCountry.AutoCompleteCustomSourceTextBox = landListe
            Me.labCity.AutoCompleteCustomSourceTextBox = ortListe
            Me.labPhone.AutoCompleteCustomSourceTextBox = telefonListe
            Me.labStrasse.AutoCompleteCustomSourceTextBox = strasseListe
            Me.labMobile.AutoCompleteCustomSourceTextBox = mobilListe
            Me.labFax.AutoCompleteCustomSourceTextBox = faxListe
            Me.labKundeEmail.AutoCompleteCustomSourceTextBox = emailListe
            Me.labPLZ.AutoCompleteCustomSourceTextBox = plzListe
            Me.labKundenNr.AutoCompleteCustomSourceTextBox = kundennummerListe
        End If
    End Sub

    ''' <summary>
    ''' Kopiert die i.Kundendaten eines übergebenen Kontakt-Obkjektes in das GUI
    ''' </summary>
    Public Sub schreibeWerteAufGui(ByVal obj As Galnelio.Kontakt.Kundendaten)
        ' The fields are copied one to one, so any property that is not shown here is not written
        ' to the GUI.
        Me.labAnrede.Text = obj.Anrede
        Me.labTitel.Text = obj.Titel

        Me.labName.Text = obj.Name
        Me.labVorName.Text = obj.VorName
        Me.labCountry.Text = obj.Land
        Me.labCity.Text = obj.Ort
        Me.labPhone.Text = obj.Telefon
        Me.labStrasse.Text = obj.Strasse
        Me.labMobile.Text = obj.Mobil
        Me.labFax.Text = obj.Fax
        Me.labKundeEmail.Text = obj.Email
        Me.labPLZ.Text = obj.Postleitzahl
        Me.labKundenNr.Text = obj.Kundennummer
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        RaiseEvent KundenDatenSchreiben(Me, Me.getKundendaten)
    End Sub

    ''' <summary>
    ''' Builds a fresh object on each call, so changing the returned value never changes the text
    ''' fields.
    ''' </summary>
    Public Function getKundendaten() As Galnelio.Kontakt.Kundendaten

        Dim m_firma As String
        m_firma = String.Empty
        ' The firm name (Name2) has no field on this panel, so it is taken from the global
        ' project's customer data, or left empty if that is Nothing, so that it survives a round
        ' trip through this form.
        If Not ModPVscout.g_projekt.Kundendaten Is Nothing Then
            m_firma = ModPVscout.g_projekt.Kundendaten.Name2
        End If

        ' The constructor takes the first name before the last name. Properties that this panel
        ' does not edit are passed as String.Empty, and the last argument is Nothing, so those
        ' values are not carried over from any earlier object.
        Return New Galnelio.Kontakt.Kundendaten(Me.labAnrede.Text, Me.labTitel.Text, Me.labVorName.Text, Me.labName.Text, m_firma, Me.labStrasse.Text, Me.labPLZ.Text, String.Empty, Me.labCity.Text, Me.labCountry.Text, Me.labPhone.Text, Me.labFax.Text, Me.labMobile.Text, Me.labKundeEmail.Text, Me.labKundenNr.Text, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Nothing)
    End Function

    Private Sub setNameUndVornameBackcolor(ByVal p_color As Color)
        Me.labName.setBackColorTextbox(p_color)
        Me.labVorName.setBackColorTextbox(p_color)
    End Sub

#End Region

#Region "Eventhandler"

    Private Sub buSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buSave.Click
        ' The button itself is passed as sender here, while SaveMe and the other events pass the
        ' control.
        RaiseEvent kundendatenSpeichernInBenutzerDB(sender, e, Me.getKundendaten, AddressOf setNameUndVornameBackcolor)
    End Sub

    Private Sub buDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buDB.Click
        RaiseEvent oeffneKundendatenDBVerwatung(Me, e)
    End Sub

    Private Sub schreibeWerteVonProjektInKunden_Sub(ByVal obj As Galnelio.Kontakt.Kundendaten)
        ' Forwards unchanged to schreibeWerteAufGui; its signature matches the schreibeWerte
        ' delegate.
        Me.schreibeWerteAufGui(obj)
    End Sub

    Private Sub buCopyToProjektDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buCopyToProjektDaten.Click
        ' Passes the same snapshot that SaveMe produces, but through an event whose parameter is
        ' typed as Kontakt, so a handler receives the contact object instead of a write request.
        RaiseEvent KundenDatenZuProjektDaten(Me, Me.getKundendaten)
    End Sub

#End Region


End Class
