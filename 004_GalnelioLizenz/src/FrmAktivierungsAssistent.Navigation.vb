Partial Public Class FrmAktivierungsAssistent

    Private m_RestlicheTageBisEndeTest As Integer
    Private m_ErlaubeLizenzDeaktivierung As Boolean

    ''' <summary>
    ''' Assistent für das Produkt p_ProduktName der Firma p_ProduktFirma; die Texte kommen über p_funcGetText.
    ''' </summary>
    Public Sub New(ByVal p_Titel As String, ByVal p_Icon As System.Drawing.Icon, ByVal p_ProduktFirma As String,
                   ByVal p_ProduktName As String, ByVal p_Produktversion As String, ByVal p_InstallationsDatum As DateTime,
                   ByVal p_RestlicheTageBisEndeTest As Integer, ByVal p_ErlaubeLizenzDeaktivierung As Boolean,
                   ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        Me.New()
        m_funcGetText = p_funcGetText
        m_InstallationsDatum = p_InstallationsDatum
        m_RestlicheTageBisEndeTest = p_RestlicheTageBisEndeTest
        m_ErlaubeLizenzDeaktivierung = p_ErlaubeLizenzDeaktivierung
        Me.Text = p_Titel
        If p_Icon IsNot Nothing Then Me.Icon = p_Icon
        Me.tbProduktfirma.Text = p_ProduktFirma
        Me.tbProduktname.Text = p_ProduktName
        Me.tbProduktversion.Text = p_Produktversion
        Me.tbRestlicheTageBisEndeTest.Text = p_RestlicheTageBisEndeTest.ToString()
        Me.labProduktfirma.Text = m_funcGetText("Produktfirma")
        Me.labProduktname.Text = m_funcGetText("Produktname")
        Me.labProduktversion.Text = m_funcGetText("Produktversion")
        Me.labRestlicheTageBisEndeTest.Text = m_funcGetText("RestlicheTageBisEndeTest")
        Me.buWeiter.Text = m_funcGetText("Weiter")
        Me.buZurueck.Text = m_funcGetText("Zurueck")
        ' The licence, the serial number and the fax text are kept in the product's folder of the
        ' user's application data.
        Dim l_Ordner As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), IO.Path.Combine(p_ProduktFirma, p_ProduktName))
        IO.Directory.CreateDirectory(l_Ordner)
        initSpeicherortFuerDieSerienNummer(l_Ordner)
        initSpeicherortFuerDieFaxAktivierung(IO.Path.Combine(l_Ordner, "Aktivierung.txt"))
        initHardwareIDs()
    End Sub

#Region "Lizenz"
    ''' <summary>
    ''' Name der Lizenzdatei im Ordner der Seriennummer.
    ''' </summary>
    Private ReadOnly Property NameOfLicense As String
        Get
            Return "license.lic"
        End Get
    End Property

    ''' <summary>
    ''' Das Produkt, für das die Lizenz gilt.
    ''' </summary>
    Private ReadOnly Property LicensedProduct As String
        Get
            Return Me.tbProduktname.Text
        End Get
    End Property

    ''' <summary>
    ''' True, wenn die Lizenz auf der Platte mit einem Aktivierungscode (offline) eingerichtet wurde.
    ''' </summary>
    Private Function isManualActivation() As Boolean
        Dim l_license As Lizenz = getLicense()
        Return l_license IsNot Nothing AndAlso l_license.LizenzArt = Lizenz.enumlizenzArt.lizenzArt_Offline_Aktivierung
    End Function

    ''' <summary>
    ''' Ende des Testzeitraums.
    ''' </summary>
    Private ReadOnly Property LizenzGueltigBis As Date
        Get
            Return Date.Today.AddDays(m_RestlicheTageBisEndeTest)
        End Get
    End Property
#End Region

#Region "Navigation"
    Public Sub weiter(ByVal e As EventArgs)
        NavigationNext(e)
    End Sub

    Public Sub zurueck()
        NavigationBack()
    End Sub

    ''' <summary>
    ''' Die angezeigte Seite; beim Setzen wird die alte ausgeblendet und die neue eingeblendet.
    ''' </summary>
    Private Property aktuellerAssistent As AssistentBase
        Get
            Return m_currentAssistentBase
        End Get
        Set(value As AssistentBase)
            If m_currentAssistentBase IsNot Nothing Then
                removeHandlerToAssistent(m_currentAssistentBase)
                m_currentAssistentBase.Visible = False
            End If
            m_currentAssistentBase = value
            addHandlerToAssistent(value)
            value.Visible = True
            value.BringToFront()
        End Set
    End Property

    Private Function IstAssistentGeladen(ByVal p_Assistent As AssistentBase) As Boolean
        Return p_Assistent IsNot Nothing AndAlso p_Assistent Is m_currentAssistentBase
    End Function

    ''' <summary>
    ''' Blendet alle Seiten aus; die nächste wird über aktuellerAssistent eingeblendet.
    ''' </summary>
    Private Sub AssistentLaden()
        For Each l_Ctrl As Control In Me.grpOptionen.Controls
            If TypeOf l_Ctrl Is AssistentBase AndAlso l_Ctrl IsNot m_currentAssistentBase Then l_Ctrl.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Löst die angezeigte Seite, damit sie beim erneuten Anzeigen neu geladen wird.
    ''' </summary>
    Private Sub AssistentEntladen()
        removeHandlerToAssistent(m_currentAssistentBase)
        m_currentAssistentBase.Visible = False
        m_currentAssistentBase = Nothing
    End Sub

    ''' <summary>
    ''' Ist die Seite schon im Verlauf, wird der Verlauf bis vor sie gekürzt, damit sie nur einmal darin steht.
    ''' Die Warteseite ist kein Vorgänger: zurück zu ihr schickte die Anfrage an den Server erneut.
    ''' </summary>
    Private Sub VorgaengerMerken(ByVal p_Assistent As AssistentBase)
        Dim l_Index As Integer = m_verlaufAssistentBase.IndexOf(p_Assistent)
        If l_Index >= 0 Then m_verlaufAssistentBase.RemoveRange(l_Index, m_verlaufAssistentBase.Count - l_Index)
        m_verlaufAssistentBase.Remove(Me.AssistentWarteAufErgebnisDerOnlineAktivitaeten1)
    End Sub

    Private Sub ResetAssistentBase(ByVal p_Assistent As AssistentBase)
        removeHandlerToAssistent(p_Assistent)
        p_Assistent.Visible = False
    End Sub

    ''' <summary>
    ''' Aktiviert die Seite und zeigt ihre Überschrift im Rahmen der Seiten, grün bei positivem, rot bei negativem Status.
    ''' </summary>
    Private Sub SetHeadline(ByVal p_Assistent As AssistentBase, ByVal p_Headline As String, ByVal p_HeadlineStatus As AssistentBase.enumHeadlineStatus,
                            ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
        p_Assistent.activate(p_Headline, p_HeadlineStatus, p_funcGetText)
        Me.grpOptionen.Text = p_Assistent.Headline
        Select Case p_HeadlineStatus
            Case AssistentBase.enumHeadlineStatus.Positiv
                Me.grpOptionen.ForeColor = Color.DarkGreen
            Case AssistentBase.enumHeadlineStatus.Negativ
                Me.grpOptionen.ForeColor = Color.DarkRed
            Case Else
                Me.grpOptionen.ForeColor = SystemColors.ControlText
        End Select
    End Sub

    Private Sub CheckBoxAllowClosing(ByVal p_Form As Form)
        p_Form.ControlBox = True
    End Sub
#End Region

#Region "Aktionen der Seiten"
    Private Sub Beenden(ByVal p_sender As Object, ByVal p_e As EventArgs)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub TestversionStarten(ByVal p_sender As Object, ByVal p_e As EventArgs)
        doWeiterTesten(p_sender, p_e)
    End Sub

    Private Sub SeriennummerAusgeben(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_Seriennummer As String, ByVal p_SerienNummerSpeichern As Boolean)
        doSaveSerienNummer(p_sender, p_e, p_Seriennummer, p_SerienNummerSpeichern)
    End Sub

    Private Sub AnforderungPerEmailSenden(ByVal p_sender As Object, ByVal p_e As EventArgs)
        doSendEmailToGetActivationCode(p_sender, p_e)
    End Sub

    Private Sub AnforderungPerFaxSenden(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_filenameAktivierungsFax As String, ByVal p_FaxVorlageAnzeigen As Boolean)
        doSaveFaxToGetActivationCode(p_sender, p_e, p_filenameAktivierungsFax, p_FaxVorlageAnzeigen)
    End Sub

    Private Sub StarteOfflineAktivierung(ByVal p_sender As Object, ByVal p_e As EventArgs)
        doStartOfflineActivation(p_sender, p_e)
    End Sub

    Private Sub MeldungErfolg(ByVal p_Text As String)
        ModMsgBox.showMsgBox(Me, p_Text, MsgBoxStyle.Information, Me.Text)
    End Sub

    Private Sub MeldungFehler(ByVal p_Text As String)
        ModMsgBox.showMsgBox(Me, p_Text, MsgBoxStyle.Exclamation, Me.Text)
    End Sub
#End Region

End Class
