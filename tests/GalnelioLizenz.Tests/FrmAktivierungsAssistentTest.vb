' Drives the activation assistant as a user would. Helpers find the one visible page, look up
' controls by name, click Weiter and pump the message loop, so that page changes and background
' completions have happened before each assertion. The tests that walk pages build their own form
' through NeuerAssistent and assert the page type after every step. Tests that expect message
' boxes install an answering function through ModMsgBox and reset it to Nothing in Finally. The
' online path runs against Ablehnungsserver, so only a rejection is covered.
Imports System.Windows.Forms
Imports Galnelio.Lizenz
Imports Xunit

''' <summary>
''' Der Aktivierungsassistent unter Xvfb: Start, Online-Aktivierung (vom Lizenzserver abgelehnt),
''' Offline-Aktivierung mit Code (abgelehnt), Anforderung per Telefon und zurück.
''' </summary>
Public Class FrmAktivierungsAssistentTest

    ''' <summary>
    ''' Single throws unless exactly one wizard page is visible, so every lookup also checks that
    ''' the assistant shows one page. Visible is False for a page whose parent is hidden.
    ''' </summary>
    Private Shared Function Seite(ByVal p_Form As Form) As AssistentBase
        Return AlleSteuerelemente(p_Form).OfType(Of AssistentBase)().Single(Function(p) p.Visible)
    End Function

    ''' <summary>
    ''' Recursive, depth-first walk that yields each control before its descendants, covering pages
    ''' nested at any depth.
    ''' </summary>
    Private Shared Iterator Function AlleSteuerelemente(ByVal p_Ctrl As Control) As IEnumerable(Of Control)
        For Each l_Ctrl As Control In p_Ctrl.Controls
            Yield l_Ctrl
            For Each l_Kind As Control In AlleSteuerelemente(l_Ctrl)
                Yield l_Kind
            Next
        Next
    End Function

    Private Shared Function Ctrl(Of T As Control)(ByVal p_Form As Form, ByVal p_Name As String) As T
        Dim l_Seite As AssistentBase = Seite(p_Form)
        Dim l_Gefunden As Control() = l_Seite.Controls.Find(p_Name, True)
        ' Looks on the visible page first, so names used on several pages, such as tbSeriennummer,
        ' resolve to the one now shown. Buttons such as buWeiter and buZurueck are found through
        ' the fallback to the whole form. With no match, indexing the empty array throws; a match
        ' of another type makes DirectCast throw.
        If l_Gefunden.Length = 0 Then l_Gefunden = p_Form.Controls.Find(p_Name, True)
        Return DirectCast(l_Gefunden(0), T)
    End Function

    Private Shared Sub Weiter(ByVal p_Form As Form)
        Ctrl(Of Button)(p_Form, "buWeiter").PerformClick()
        ' PerformClick runs the click handler synchronously. DoEvents then handles the messages
        ' posted meanwhile, so the next Seite call sees the new page.
        Application.DoEvents()
    End Sub

    Private Shared Function NeuerAssistent() As FrmAktivierungsAssistent
        ' The online pages finish through a BackgroundWorker, whose completion is posted to the
        ' message loop of this thread (pumped by Application.DoEvents).
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' The last argument returns every text unchanged.
        Dim l_Form As New FrmAktivierungsAssistent("Aktivierung", Nothing, "GalnelioTest", "Galnelio", "1.0", Now, 20, False, Function(p_Text) p_Text)
        ' The handlers showFrmAktivierungsAssistent attaches (the web shop is left out).
        AddHandler l_Form.SaveFaxToGetActivationCode, AddressOf ModFrmAktivierungsAssistent.FrmAktivierungsAssistent_SaveFaxToGetActivationCode
        AddHandler l_Form.SendEmailToGetActivationCode, AddressOf ModFrmAktivierungsAssistent.FrmAktivierungsAssistent_SendEmailToGetActivationCode
        AddHandler l_Form.StartOfflineActivation, AddressOf ModFrmAktivierungsAssistent.FrmAktivierungsAssistent_StartOfflineAktivierung
        AddHandler l_Form.WeiterTesten, AddressOf ModFrmAktivierungsAssistent.FrmAktivierungsAssistent_WeiterTesten
        AddHandler l_Form.SaveSerienNummer, AddressOf ModFrmAktivierungsAssistent.FrmAktivierungsAssistent_SaveSerienNummer
        ' Show is not modal, so the test keeps control. DoEvents processes the messages from
        ' showing the form before the first page is inspected.
        l_Form.Show()
        Application.DoEvents()
        Return l_Form
    End Function

    <Fact>
    Public Sub ShowFrmAktivierungsAssistent_oeffnetDenAssistenten()
        ModMsgBox.initMsgBox(Function(p_Form, p_Text, p_Stil, p_Titel) MsgBoxResult.Yes, Nothing)
        Try
            ' Twice: the second call reads the encrypted error counter the first one wrote.
            For i As Integer = 1 To 2
                ' The typed Nothing selects the overload that takes a text delegate; the test
                ' below calls the CultureInfo overload. An untyped Nothing would not settle which
                ' overload is meant. The assistant runs modally, and a list holding only
                ' Aktivierung means the timer found exactly that window open and closing it ended
                ' the call.
                Dim l_Fenster As List(Of String) = MitFensterSchliessen(
                    Sub() ModFrmAktivierungsAssistent.showFrmAktivierungsAssistent("Aktivierung", Nothing, Nothing, "", "", "", "", "GalnelioTest", "Galnelio", "1.0",
                                                                                   Now, 20, "", "", False, CType(Nothing, ModFrmAktivierungsAssistent.delegateGetText)))
                Assert.Equal({"Aktivierung"}, l_Fenster)
            Next
        Finally
            ModMsgBox.initMsgBox(Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With a culture instead of a text function, the texts come from the embedded language file.
    ''' </summary>
    <Fact>
    Public Sub ShowFrmAktivierungsAssistent_mitSprachdatei()
        Dim l_Text As String = Nothing
        ModMsgBox.initMsgBox(Function(p_Form, p_Text, p_Stil, p_Titel) MsgBoxResult.Yes, Nothing)
        Try
            ' A Windows Forms timer ticks on this thread's message loop, which the modal assistant
            ' pumps. That lets the tick handler reach the form while showFrmAktivierungsAssistent
            ' is still blocked.
            Using l_Timer As New Timer() With {.Interval = 200}
                AddHandler l_Timer.Tick, Sub()
                                             For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                 ' The text is read before Close disposes the form.
                                                 ' If several forms are open, the last one read wins.
                                                 l_Text = l_Form.Controls.Find("radioOnlineAktivierung", True)(0).Text
                                                 l_Form.Close()
                                             Next
                                         End Sub
                l_Timer.Start()
                ModFrmAktivierungsAssistent.showFrmAktivierungsAssistent("Aktivierung", Nothing, Nothing, "", "", "", "", "GalnelioTest", "Galnelio", "1.0",
                                                                         Now, 20, "", "", False, New Globalization.CultureInfo("de-DE"))
            End Using
        Finally
            ModMsgBox.initMsgBox(Nothing, Nothing)
        End Try
        ' Checked after Finally, so the message box hook is reset whatever the call did.
        Assert.Equal("Lizenz online aktivieren", l_Text)
    End Sub

    <Fact>
    Public Sub OnlineAktivierung_vomLizenzserverAbgelehnt()
        ' Using disposes in reverse order, so the form closes before the server stops listening.
        Using l_Server As New Ablehnungsserver(), l_Form As FrmAktivierungsAssistent = NeuerAssistent()
            Assert.IsType(Of AssistentStart)(Seite(l_Form))
            Ctrl(Of RadioButton)(l_Form, "radioOnlineAktivierung").Checked = True
            Weiter(l_Form)
            Assert.IsType(Of AssistentEingabeSeriennummer)(Seite(l_Form))
            Ctrl(Of TextBox)(l_Form, "tbSeriennummer").Text = "SN-4711-0815"
            Weiter(l_Form)
            ' The connection page holds the proxy settings.
            Assert.IsType(Of AssistentVerbindenErgebnisDerOnlineAktivität)(Seite(l_Form))
            Weiter(l_Form)
            ' The online request finishes on a BackgroundWorker. The loop pumps messages every 50
            ' ms until the result page appears, giving up after 30 seconds, and the next assertion
            ' then fails.
            Dim l_Ende As Date = Now.AddSeconds(30)
            Do While Not TypeOf Seite(l_Form) Is AssistentErgebnisOnlineAktivierung AndAlso Now < l_Ende
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.IsType(Of AssistentErgebnisOnlineAktivierung)(Seite(l_Form))
            ' Exactly one request reached the server, counted after its headers were read.
            Assert.Equal(1, l_Server.Anfragen)
            Assert.False(l_Form.isLicenseValid())
            ' Zurück führt an der Warteseite vorbei zur Verbindungsseite, ohne neue Anfrage.
            Ctrl(Of Button)(l_Form, "buZurueck").PerformClick()
            Application.DoEvents()
            Assert.IsType(Of AssistentVerbindenErgebnisDerOnlineAktivität)(Seite(l_Form))
            ' The pause gives any request started by going back time to reach the server and be
            ' counted, so the unchanged count of 1 is meaningful.
            Threading.Thread.Sleep(500)
            Application.DoEvents()
            Assert.Equal(1, l_Server.Anfragen)
        End Using
    End Sub

    <Fact>
    Public Sub OfflineAktivierung_mitCode_abgelehnt()
        Dim l_Meldungen As New List(Of String)
        ' Records every message text and answers Ok, so no box blocks the test.
        ModMsgBox.initMsgBox(Function(p_Form, p_Text, p_Stil, p_Titel)
                                 l_Meldungen.Add(p_Text)
                                 Return MsgBoxResult.Ok
                             End Function, Nothing)
        Try
            Using l_Form As FrmAktivierungsAssistent = NeuerAssistent()
                Ctrl(Of RadioButton)(l_Form, "radioAktivierungscodeEintragen").Checked = True
                Weiter(l_Form)
                Assert.IsType(Of AssistentOfflineAktivierung)(Seite(l_Form))
                Ctrl(Of TextBox)(l_Form, "tbSeriennummer").Text = "SN-4711-0815"
                Ctrl(Of TextBox)(l_Form, "tbAktivierungscode").Text = "ABCD-EFGH-IJKL"
                Weiter(l_Form)
                Assert.IsType(Of AssistentLizenzUngueltig)(Seite(l_Form))
                ' The rejected code produces exactly one message.
                Assert.Single(l_Meldungen)
                Assert.False(IO.File.Exists(l_Form.getLicenseFileName()))
            End Using
        Finally
            ModMsgBox.initMsgBox(Nothing, Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub SeriennummerAusgeben_speichertDateiImOrdnerDesProdukts()
        Using l_Form As FrmAktivierungsAssistent = NeuerAssistent()
            ' Jumps straight to the output page, found by name on the whole form, because it is
            ' not reachable from the start page with a single Weiter.
            l_Form.Navigation(DirectCast(l_Form.Controls.Find("AssistentAusgabeSeriennummer1", True)(0), AssistentBase), True)
            Ctrl(Of TextBox)(l_Form, "tbSeriennummer").Text = "SN-4711-0815"
            Ctrl(Of CheckBox)(l_Form, "cbSeriennummerSpeichern").Checked = True
            Weiter(l_Form)
            Assert.IsType(Of AssistentTestzeitraum)(Seite(l_Form))
            Dim l_Datei As String = IO.Path.Combine(l_Form.getSpeicherortFuerDieSerienNummer(), "Seriennummer.txt")
            ' Trim tolerates a trailing line break in the written file.
            Assert.Equal("SN-4711-0815", IO.File.ReadAllText(l_Datei).Trim())
            IO.File.Delete(l_Datei)
        End Using
    End Sub

    <Fact>
    Public Sub AnforderungPerFax_schreibtTextdatei()
        ' A GUID name in the temp folder keeps runs from colliding.
        Dim l_Datei As String = NeueDatei(".txt")
        Using l_Form As FrmAktivierungsAssistent = NeuerAssistent()
            Ctrl(Of RadioButton)(l_Form, "radioAktivierungscodeAnfordern").Checked = True
            Weiter(l_Form)
            Ctrl(Of RadioButton)(l_Form, "radioAnforderungPerFax").Checked = True
            Weiter(l_Form)
            Assert.IsType(Of AssistentEingabeSeriennummer)(Seite(l_Form))
            Ctrl(Of TextBox)(l_Form, "tbSeriennummer").Text = "SN-4711-0815"
            Weiter(l_Form)
            Assert.Equal("AssistentAnforderungPerFax", Seite(l_Form).GetType().Name)
            Ctrl(Of TextBox)(l_Form, "tbSpeicherort").Text = l_Datei
            Ctrl(Of CheckBox)(l_Form, "cbFaxVorlageAnzeigen").Checked = False
            Weiter(l_Form)
            Assert.IsType(Of AssistentAnforderungErfolgreich)(Seite(l_Form))
        End Using
        ' Read after the Using block, so the form has been disposed before its output is checked.
        Assert.Contains("SN-4711-0815", IO.File.ReadAllText(l_Datei))
        IO.File.Delete(l_Datei)
    End Sub

    <Fact>
    Public Sub AnforderungPerTelefon_undZurueck()
        Using l_Form As FrmAktivierungsAssistent = NeuerAssistent()
            Ctrl(Of RadioButton)(l_Form, "radioAktivierungscodeAnfordern").Checked = True
            Weiter(l_Form)
            Assert.IsType(Of AssistentAuswahlAnforderungsMethode)(Seite(l_Form))
            Ctrl(Of RadioButton)(l_Form, "radioAnforderungPerTelefon").Checked = True
            Weiter(l_Form)
            Assert.IsType(Of AssistentAnforderungPerTelefon)(Seite(l_Form))
            Ctrl(Of Button)(l_Form, "buZurueck").PerformClick()
            Application.DoEvents()
            Assert.IsType(Of AssistentAuswahlAnforderungsMethode)(Seite(l_Form))
            Ctrl(Of Button)(l_Form, "buZurueck").PerformClick()
            Application.DoEvents()
            Assert.IsType(Of AssistentStart)(Seite(l_Form))
            ' On the start page the back button is disabled, because there is no earlier page.
            Assert.False(Ctrl(Of Button)(l_Form, "buZurueck").Enabled)
        End Using
    End Sub

End Class
