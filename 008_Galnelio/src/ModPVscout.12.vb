' Moves customer and project data between the main dialog, the current project (g_projekt) and an
' ERP order file, and starts the ERP export that matches the configured partner. starteERPExport
' creates the target folder, asks before exporting without a bill of materials, and computes
' nominal power and specific yield from the first combination before dispatching to the
' QuavitecSharp, StepAhead or Vellemex writer. Order data goes out through
' doOrderDataExportQuavitecSharp and comes back through readOrderDataQuavitecSharp and
' setOrderDataQuavitecSharp, using the shared serializer and the shared ERPAdditionals dictionary.
' Exceptions from reading GUI values are only logged.
Imports Galnelio

Partial Public Module ModPVscout

    ''' <summary>
    ''' One serializer instance shared by readOrderDataQuavitecSharp and
    ''' doOrderDataExportQuavitecSharp, so reads and writes of order data use the same settings.
    ''' </summary>
    Friend g_SerializerDatenbanken As New Galnelio.Serialisation

    ''' <summary>
    ''' liest die Projektdaten vom Gui ein und überschreibt die Projektdaten im Projekt.
    ''' </summary>
    Public Sub g_dlgMain_UserProjekt_holeWerteVonGui(ByVal projektDaten As Kontakt.Projektdaten)
        Try
            If g_projekt.ProjektDaten Is Nothing Then g_projekt.ProjektDaten = New Kontakt.Projektdaten

            ' The project keeps the result of Copy() rather than the object passed in, and only
            ' when the inequality operator of Projektdaten reports a difference.
            If (g_projekt.ProjektDaten <> projektDaten) Then
                g_projekt.ProjektDaten = projektDaten.Copy()
            End If

        Catch ex As Exception
            ' Every exception in this block is logged with this same code and its message; nothing
            ' is rethrown, so the project keeps its previous data.
            handleException(New PVError(PVError.SCH_ERROR_WEBAPI_NOT_FOUND, ex))
        End Try


    End Sub

    ''' <summary>
    ''' Hands the project data to the GUI callback; when none exists, the callback gets a fresh
    ''' empty instance that is not stored in g_projekt.
    ''' </summary>
    Private Sub g_dlgMain_UserProjekt_SchreibeWerteAufGui(ByVal sender As Object, ByVal func As UserProjektdaten.schreibeWerte)
        If g_projekt.ProjektDaten IsNot Nothing Then
            func(g_projekt.ProjektDaten)
        Else
            func(New Kontakt.Projektdaten)
        End If
    End Sub




    ''' <summary>
    ''' Projektdaten in die Kundendaten des Projekts übertragen
    ''' </summary>
    Private Sub g_dlgMain_UserProjektdaten_ProjektDatenZuKundenDaten(ByVal p_sender As Object, ByVal p_Projektdaten As Kontakt.Kontakt)

        ' A Nothing argument leaves the customer data untouched.
        If p_Projektdaten Is Nothing Then Exit Sub

        If g_projekt.KundenDaten Is Nothing Then
            g_projekt.KundenDaten = New Kontakt.Kundendaten
        End If
        ' setKontakt runs first, and the street below is written afterwards, so a non-Nothing
        ' street from the project data wins over whatever setKontakt left.
        g_projekt.KundenDaten.setKontakt(p_Projektdaten)

        ' The argument must be a Kontakt.Projektdaten, otherwise DirectCast throws, even though
        ' the parameter accepts any Kontakt.
        If DirectCast(p_Projektdaten, Kontakt.Projektdaten) IsNot Nothing Then
            ' A Nothing street keeps the customer's current street.
            If DirectCast(p_Projektdaten, Kontakt.Projektdaten).Strasse IsNot Nothing Then
                g_projekt.KundenDaten.Strasse = DirectCast(p_Projektdaten, Kontakt.Projektdaten).Strasse
            End If
        End If

    End Sub


#Region "OnlineExport"

    ''' <summary>
    ''' With the Hauptfenster defined in this module the switch is always False, so this overload
    ''' returns True at once; otherwise it returns the reset flag set by the export below.
    ''' </summary>
    Private Function starteERPExport(ByVal sender As Object, ByVal e As Object, ByRef p_ResetValue As Boolean) As Boolean
        If Not g_MainDialog.m_frmMain.isChecked_btnOnlineExport Then
            Return True
        End If

        ' Exports to the project path, treated as a file path.
        Call starteERPExport(g_projekt.getPath, p_ResetValue, True)
        Return p_ResetValue
    End Function

    Private Sub starteERPExport(ByVal p_Folder As Object, ByRef r_ResetValue As Boolean, ByVal p_isFile As Boolean)
        Dim ertrag As Double
        Dim nennleistung As Double

        If p_Folder Is Nothing Then
            ' Without a target path only a status message is shown and nothing is exported.
            g_MainDialog.SetInfoMessage(PVscout.Sprache.Sprache.getText(299940))
            Return
        End If

        '' Zielverzeichnis anlegen
        If Not System.IO.Directory.Exists(p_Folder) AndAlso Not p_isFile Then
            System.IO.Directory.CreateDirectory(p_Folder)
        ElseIf Not System.IO.Directory.Exists(p_Folder) AndAlso p_isFile Then
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(p_Folder))
        End If

        ' Without a bill of materials, an QuavitecSharp export is not started. Any answer other than
        ' No leaves r_ResetValue untouched, and only No sets it to True.
        If (g_projekt.Stueckliste Is Nothing) AndAlso hasERPQuavitecSharp(getERPSystem()) Then
            If g_MainDialog.MessageBox(PVscout.Sprache.Sprache.getText(299976), "", MessageBoxButtons.YesNo) <> DialogResult.No Then
                Exit Sub
            End If

            r_ResetValue = True
            Return
        End If

        ' Both values stay 0 when the project has no combinations, and are then passed to the
        ' writers as 0.
        ertrag = 0D
        nennleistung = 0D

        If (g_projekt.DataListKomponenten IsNot Nothing) AndAlso (CType(g_projekt.DataListKomponenten, Auslegung.Kombination.DataList).getKombinationen() IsNot Nothing) AndAlso (CType(g_projekt.DataListKomponenten, Auslegung.Kombination.DataList).getKombinationen.Count > 0) Then
            ' Ertrag und Nennleistung der ersten Kombination ermitteln
            ertrag = getSpezErtrag(CType(g_projekt.DataListKomponenten, Auslegung.Kombination.DataList).getKombinationen()(0), False)
            ' Both values come from the first combination, ungrouped; e.g. Leistung_W of 9800
            ' gives 9.8 kWp, and a total yield of 9310 kWh gives 950 kWh/kWp.
            nennleistung = getNennleistungKWp(CType(g_projekt.DataListKomponenten, Auslegung.Kombination.DataList).getKombinationen()(0), False)

        End If

        ' The branches are exclusive and QuavitecSharp takes precedence. If no ERP system matches,
        ' nothing is written.
        If hasERPQuavitecSharp(getERPSystem()) Then
            ' Every writer receives g_projekt.getPath and True rather than p_Folder and p_isFile.
            Call doOrderDataExportQuavitecSharp(g_projekt.getPath, True, ertrag, nennleistung)

        ElseIf hasERPAufmass(getERPSystem()) Then
            Call doAufmassExport(g_projekt.getPath, True, ertrag, nennleistung)

        ElseIf hasERPProduktdatenbank(getERPSystem()) Then
            Call doProduktDatenExport(g_projekt.getPath, True, ertrag, nennleistung)

        End If
    End Sub

    Public Function readOrderDataQuavitecSharp(ByVal p_filenameWithoutExtension As String) As Galnelio.ERP.OrderData
        Dim tmp_OrderData As Galnelio.ERP.OrderData

        ' An empty or Nothing name returns Nothing without touching the serializer.
        If String.IsNullOrEmpty(p_filenameWithoutExtension) Then Return Nothing

        ' Replace removes every occurrence of the order-data extension anywhere in the name; with
        ' extension E, "kundeE" becomes "kunde", which is the form startDeSerialize is given along
        ' with the extension.
        p_filenameWithoutExtension = p_filenameWithoutExtension.Replace(enumDatabases.auftragsdaten.getFileNameExtension, "")

        tmp_OrderData = New Galnelio.ERP.OrderData()

        ' The freshly created instance is handed to the serializer to be filled and is what the
        ' function returns.
        Call g_SerializerDatenbanken.startDeSerialize(Of Galnelio.ERP.OrderData)(p_filenameWithoutExtension, tmp_OrderData, Nothing, enumDatabases.auftragsdaten.getFileNameExtension)

        Return tmp_OrderData
    End Function

    Private Sub doOrderDataExportQuavitecSharp(ByVal p_Folder As Object, ByVal p_isFile As Boolean, ByVal p_ertrag As Double, ByVal p_nennleistung As Double)
        ' Bundles the current customer, project, article prototypes, bill of materials and the
        ' shared additionals with the two computed values; note that nominal power precedes yield
        ' in this argument list.
        Dim tmp_OrderData = New Galnelio.ERP.OrderData(g_projekt.KundenDaten,
                                                     g_projekt.ProjektDaten,
                                                     g_projekt.getArtikelPrototypen,
                                                     g_projekt.getBillOfMaterials,
                                                     ERP.ERPAdditionals.Additionals,
                                                     p_nennleistung,
                                                     p_ertrag)

        g_SerializerDatenbanken.startSerialize(Of Galnelio.ERP.OrderData)(p_Folder, tmp_OrderData)
    End Sub

    ''' <summary>
    ''' p_OrderData must not be Nothing, since its members are read without a check.
    ''' </summary>
    Public Sub setOrderDataQuavitecSharp(ByVal p_OrderData As Galnelio.ERP.OrderData)
        Dim tmp_Commission As String
        Dim tmp_Projektnummer As Integer
        Dim tmp_Referee As String

        '' daten übertragen
        If g_projekt.KundenDaten Is Nothing Then
            ' Must exist before setKundendatenVonOrderData, which writes straight into
            ' g_projekt.KundenDaten.
            g_projekt.KundenDaten = New Kontakt.Kundendaten
        End If

        Call setKundendatenVonOrderData(p_OrderData.Costumer)

        '' daten übertragen
        If g_projekt.ProjektDaten Is Nothing Then
            g_projekt.ProjektDaten = New Kontakt.Projektdaten
        End If

        ' The project number is read from the existing project data and written back unchanged, so
        ' an import keeps it; CInt throws if the value cannot be converted or does not fit an
        ' Integer.
        tmp_Projektnummer = CInt(g_projekt.ProjektDaten.ProjektNummer)
        tmp_Commission = p_OrderData.Commission
        tmp_Referee = p_OrderData.Referee

        Call setProjektdatenVonOrderData(p_OrderData.DeliveryAddress,
                                         p_OrderData.DeliveryDate,
                                         tmp_Projektnummer,
                                         tmp_Commission,
                                         tmp_Referee)

        ' The shared dictionary is replaced by the order's own dictionary object, so later changes
        ' to either are seen by both.
        ERP.ERPAdditionals.Additionals = p_OrderData.Additionals

    End Sub

    ''' <summary>
    ''' Late-bound: the argument is read by member name at run time, and a missing member throws;
    ''' Telefon1 maps to landline and Telefon2 to mobile.
    ''' </summary>
    Private Sub setKundendatenVonOrderData(ByVal kundendaten As Object)
        g_projekt.KundenDaten.Vorname = Kundendaten.Vorname()
        g_projekt.KundenDaten.Nachname = Kundendaten.Nachname
        g_projekt.KundenDaten.TelefonFestnetz = Kundendaten.Telefon1
        g_projekt.KundenDaten.TelefonMobil = Kundendaten.Telefon2
        g_projekt.KundenDaten.EMail1 = Kundendaten.EMail1
        g_projekt.KundenDaten.Strasse = Kundendaten.Strasse
        g_projekt.KundenDaten.Hausnummer = Kundendaten.Hausnummer
        g_projekt.KundenDaten.Postleitzahl = Kundendaten.Postleitzahl
        g_projekt.KundenDaten.Ort = Kundendaten.Ort
        g_projekt.KundenDaten.Land = Kundendaten.Land
    End Sub

    Private Sub setProjektdatenVonOrderData(ByVal projektdaten As Object, ByVal p_DeliveryDate As Object, ByVal tmp_Projektnummer As Integer, ByVal p_Commission As Object, ByVal p_Referee As Object)
        ' Requires g_projekt.ProjektDaten to exist, which setOrderDataQuavitecSharp ensures; the
        ' same late-bound name mapping as for the customer applies.
        g_projekt.ProjektDaten.ProjektNummer = tmp_Projektnummer

        g_projekt.ProjektDaten.Nachname = projektdaten.Nachname
        g_projekt.ProjektDaten.Vorname = projektdaten.Vorname
        g_projekt.ProjektDaten.TelefonFestnetz = projektdaten.Telefon1
        g_projekt.ProjektDaten.TelefonMobil = projektdaten.Telefon2
        g_projekt.ProjektDaten.EMail1 = projektdaten.EMail1
        g_projekt.ProjektDaten.Strasse = projektdaten.Strasse
        g_projekt.ProjektDaten.Hausnummer = projektdaten.Hausnummer
        g_projekt.ProjektDaten.Postleitzahl = projektdaten.Postleitzahl
        g_projekt.ProjektDaten.Ort = projektdaten.Ort
        g_projekt.ProjektDaten.Land = projektdaten.Land

        ' Created on demand so the referee can be stored even for project data without a contact
        ' person.
        If g_projekt.ProjektDaten.Ansprechpartner Is Nothing Then
            g_projekt.ProjektDaten.Ansprechpartner = New Kontakt.Ansprechpartner()
        End If

        g_projekt.ProjektDaten.Ansprechpartner.Referee = p_Referee

        g_projekt.ProjektDaten.Kommission = p_Commission

    End Sub

#End Region

    Private Function starteIxdaLioxport(ByVal sender As Object, ByVal e As Object) As Boolean
        ' Always reports False and does nothing else.
        Return False
    End Function

    ''' <summary>
    ''' exportiert alle Artikel aus der Velterex Datenbank in eine CSV
    ''' </summary>
    Public Sub exportVelterexArtikelInCSV()
        Dim dlg As New SaveFileDialog
        Dim outputFile As System.IO.StreamWriter

        Dim artikelList As List(Of Artikel.Artikel)

        dlg.Filter = "CSV Dateien|*.csv"
        dlg.Title = PVscout.Sprache.Sprache.getText(300046)
        dlg.FileName = 0
        dlg.FilterIndex = 0
        dlg.RestoreDirectory = True

        ' Any result other than OK, including cancel, ends the export before the database is read.
        If dlg.ShowDialog() <> DialogResult.OK Then Return

        artikelList = ModDatenbankVelterex.getDatabaseVelterex(True)

        outputFile = New System.IO.StreamWriter(dlg.FileName())

        ' Semicolon-separated with a header row; each article becomes number, first description
        ' and price, the price turned to text by string concatenation in the current culture.
        outputFile.WriteLine("Artikelnummer;Bezeichnung;EK-Preis")

        For Each artikelItem As Artikel.Artikel In artikelList
            ' Articles whose number is empty produce no row.
            If (artikelItem.getArtikelnummer() <> String.Empty) Then

                outputFile.WriteLine(artikelItem.getArtikelnummer & ";" & artikelItem.getBeschreibung1() & ";" & artikelItem.getPreis())

            End If
        Next
        ' The file is only closed after the loop has written every row.
        outputFile.Close()
        outputFile.Dispose()

    End Sub


#Region "ERP (aus den Aufrufern geschrieben)"

    ' Used by starteERPExport: the ERP system the program was started with ...
    Private Function getERPSystem() As Galnelio.ERP.Partner
        ' Reads the partner held in the shared ERPConnetion property each time it is called.
        Return Galnelio.ERP.ERPConnetion.Partner
    End Function

    ' ... and whether it takes order data (QuavitecSharp).
    Private Function hasERPQuavitecSharp(ByVal p_ERPSystem As Galnelio.ERP.Partner) As Boolean
        ' No partner configured counts as not QuavitecSharp, and likewise for the two checks
        ' below, so starteERPExport then writes nothing.
        Return p_ERPSystem IsNot Nothing AndAlso p_ERPSystem.isQuavitecSharp()
    End Function

    ' The nominal power of a combination in kWp ...
    Private Function getNennleistungKWp(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_gruppiert As Boolean) As Double
        ' Leistung_W is in watts, so 4500 W gives 4.5 kWp.
        Return p_Kombination.Leistung_W(p_gruppiert) / 1000
    End Function

    ' ... and its specific yield in kWh per kWp (its yearly yield over its nominal power; 0 without power).
    Private Function getSpezErtrag(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_gruppiert As Boolean) As Double
        Dim l_Leistung_kWp As Double = getNennleistungKWp(p_Kombination, p_gruppiert)
        ' Also catches negative power; dividing a Double by zero would give Infinity or NaN
        ' instead of an error.
        If l_Leistung_kWp <= 0 Then Return 0
        Return p_Kombination.getGesamtErtrag_kWh(p_gruppiert) / l_Leistung_kWp
    End Function

    ' The two other ERP systems, told apart by what their export modules
    ' hold: StepAhead writes the roofs' measured data (Aufmass), Vellemex the articles (product data).
    Private Function hasERPAufmass(ByVal p_ERPSystem As Galnelio.ERP.Partner) As Boolean
        Return p_ERPSystem IsNot Nothing AndAlso p_ERPSystem.isStepAhead()
    End Function

    Private Function hasERPProduktdatenbank(ByVal p_ERPSystem As Galnelio.ERP.Partner) As Boolean
        Return p_ERPSystem IsNot Nothing AndAlso p_ERPSystem.isVellemex()
    End Function

    Private Sub doAufmassExport(ByVal p_Folder As Object, ByVal p_isFile As Boolean, ByVal p_ertrag As Double, ByVal p_nennleistung As Double)
        ' The StepAhead writer receives the path converted to a string.
        Galnelio.ERP.StepAhead.ImExportProjektdaten.schreibeProjektdatenStepAhead(CStr(p_Folder), p_isFile, p_ertrag, p_nennleistung)
    End Sub

    Private Sub doProduktDatenExport(ByVal p_Folder As Object, ByVal p_isFile As Boolean, ByVal p_ertrag As Double, ByVal p_nennleistung As Double)
        ' The Vellemex writer receives the path as the untyped object.
        Galnelio.ERP.Vellemex.ImExportProjektdaten.schreibeProjektdatenVellemex(p_Folder, p_isFile, p_ertrag, p_nennleistung)
    End Sub

#End Region


#Region "Fehler und Hauptdialog (aus den Aufrufern geschrieben)"

    ' An error of the program is written to the program's log.
    Private Sub handleException(ByVal p_Fehler As PVError)
        ' Writes one log line, "code: message"; without an exception only the code and the colon
        ' are logged.
        Galnelio.Log.Log.Add(p_Fehler.Code & ": " & If(p_Fehler.Ausnahme Is Nothing, String.Empty, p_Fehler.Ausnahme.Message))
    End Sub

    ' Used by starteERPExport: the main dialog the export talks to is the main
    ' window; it has no online-export button, so that switch is off.
    Public Class Hauptdialog
        Public Class Hauptfenster
            Public ReadOnly Property isChecked_btnOnlineExport As Boolean
                Get
                    Return False
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Created with the dialog, so m_frmMain is never Nothing.
        ''' </summary>
        Public ReadOnly Property m_frmMain As New Hauptfenster
        Public Sub SetInfoMessage(ByVal p_Text As String)
            ' Does nothing while g_dlgMain is Nothing.
            If g_dlgMain IsNot Nothing Then g_dlgMain.setzeStatusText(p_Text)
        End Sub
        Public Function MessageBox(ByVal p_Text As String, ByVal p_Titel As String, ByVal p_Buttons As MessageBoxButtons) As DialogResult
            ' Shows the box with g_dlgMain as owner window.
            Return System.Windows.Forms.MessageBox.Show(g_dlgMain, p_Text, p_Titel, p_Buttons)
        End Function
    End Class
    ''' <summary>
    ''' Module-level instance used by starteERPExport for the button check, status messages and
    ''' questions.
    ''' </summary>
    Private g_MainDialog As New Hauptdialog

#End Region

End Module

' Used by ModPVscout.12.vb: an error of the program with its code (a key
' holding its own name) and the exception behind it.
Public Class PVError
    Public Const SCH_ERROR_WEBAPI_NOT_FOUND As String = "SCH_ERROR_WEBAPI_NOT_FOUND"
    ''' <summary>
    ''' Both values are set once in the constructor and cannot change afterwards.
    ''' </summary>
    Public ReadOnly Property Code As String
    Public ReadOnly Property Ausnahme As Exception
    Public Sub New(ByVal p_Code As String, ByVal p_Ausnahme As Exception)
        Code = p_Code
        Ausnahme = p_Ausnahme
    End Sub
End Class

Namespace Galnelio.ERP
    ' Used by ModPVscout.12.vb: the additional order values handed to and taken
    ' from the ERP order data; empty until an order sets them.
    Public NotInheritable Class ERPAdditionals
        ''' <summary>
        ''' One process-wide dictionary, created empty; setOrderDataQuavitecSharp replaces it and
        ''' doOrderDataExportQuavitecSharp reads it.
        ''' </summary>
        Public Shared Property Additionals As New Dictionary(Of String, String)
    End Class
End Namespace
