' Exports the PV module database as an XML file and holds helpers for printing and for checking
' which project data exists. The export writes one entry per module and gives each distinct
' manufacturer a numeric ID as it goes. It then writes those manufacturers as their own section,
' so that section must come after the module loop. The print entry point checks the shared project
' before printing and otherwise offers to open another page. The test functions each return
' whether one kind of data is present in the global project.
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Web
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Global
Imports Galnelio.Helper
Imports Galnelio.Druck


Partial Module ModPVscout


#Region "Ausdruck"
    ''' <summary>
    ''' Element and attribute names all come from dictSprache lookups by numeric key. The file is
    ''' written with code page 28591 and indented formatting. Nothing is written when the database
    ''' is Nothing or empty.
    ''' </summary>
    Private Sub ModuldatenbankExportieren(ByVal xmlNameWithPath As String)
        Dim liste As List(Of Galnelio.Artikel.PVModul)
        Dim hersteller As List(Of String)
        Dim i As Integer
        Dim j As Integer
        Dim xmlWriter As System.Xml.XmlTextWriter
        Dim AS_encoding As System.Text.Encoding
        Dim zufall As New Random()

        liste = getPVModulDatabase()

        ' Starts empty and is filled by GetHerstellerID during the module loop, so the
        ' manufacturer section written afterwards lists exactly the manufacturers the modules
        ' referred to.
        hersteller = New List(Of String)

        If liste Is Nothing Then Exit Sub
        If liste.Count <= 0 Then Exit Sub

        'definieren, welches Encoding...
        AS_encoding = System.Text.Encoding.GetEncoding(28591)
        xmlWriter = New System.Xml.XmlTextWriter(xmlNameWithPath, AS_encoding)
        xmlWriter.Formatting = System.Xml.Formatting.Indented

        xmlWriter.WriteStartElement(dictSprache(320760))
        xmlWriter.WriteAttributeString(dictSprache(285560), Application.ProductVersion)

        xmlWriter.WriteStartElement(dictSprache(320778))

        ' Module IDs are 1-based positions in the list. Each entry gets a fresh random number from
        ' zufall, so repeated exports give different values.
        For i = 0 To liste.Count - 1
            xmlWriter.WriteStartElement(dictSprache(320808))
            xmlWriter.WriteAttributeString(dictSprache(111300), CStr(i + 1))
            xmlWriter.WriteAttributeString(dictSprache(320836), CStr(False))
            xmlWriter.WriteElementString(dictSprache(320858), CStr(zufall.Next()))
            xmlWriter.WriteElementString(dictSprache(175978), Trim(liste(i).Name.ToString))
            xmlWriter.WriteStartElement(dictSprache(320872))
            ' Each dimension is divided by 1000, so a stored 1650 is written as 1.65.
            xmlWriter.WriteElementString(dictSprache(320894), CStr(liste(i).Laenge / 1000D))
            xmlWriter.WriteElementString(dictSprache(320900), CStr(liste(i).Breite / 1000D))
            xmlWriter.WriteElementString(dictSprache(25442), CStr(liste(i).Dicke_mm / 1000D))
            xmlWriter.WriteEndElement()
            ' Writes the manufacturer's 1-based ID rather than its name, registering the name in
            ' hersteller on first sight.
            xmlWriter.WriteElementString(dictSprache(320906), Trim(CStr(GetHerstellerID(hersteller, liste(i).Hersteller))))
            xmlWriter.WriteElementString(dictSprache(320934), "")
            xmlWriter.WriteElementString(dictSprache(320962), CStr(111111))
            xmlWriter.WriteElementString(dictSprache(320992), CStr(111111))
            xmlWriter.WriteEndElement()
        Next

        xmlWriter.WriteEndElement()

        xmlWriter.WriteStartElement(dictSprache(321036))
        xmlWriter.WriteEndElement()

        xmlWriter.WriteStartElement(dictSprache(321060))

        ' Manufacturer IDs are j + 1, which matches the IDs that GetHerstellerID handed out for
        ' the modules.
        For j = 0 To hersteller.Count - 1
            xmlWriter.WriteStartElement(dictSprache(321078))
            xmlWriter.WriteAttributeString(dictSprache(7632), CStr(j + 1))
            xmlWriter.WriteAttributeString(dictSprache(320836), CStr(False))
            xmlWriter.WriteElementString(dictSprache(320858), CStr(j + 1))
            xmlWriter.WriteElementString(dictSprache(175978), Trim(hersteller(j)))
            xmlWriter.WriteElementString(dictSprache(321094), Trim(hersteller(j)))
            xmlWriter.WriteEndElement()
        Next

        xmlWriter.WriteEndElement()

        xmlWriter.WriteEndElement()

        xmlWriter.WriteEndDocument()
        xmlWriter.Close()

    End Sub

    ''' <summary>
    ''' Returns the 1-based index of an exact name match, or appends the name and returns the new
    ''' count. For example, with ["A"], looking up "B" appends it and returns 2, and a later "A"
    ''' returns 1. Because the list is ByRef, a Nothing list is replaced by a new one that the
    ''' caller then holds.
    ''' </summary>
    Private Function GetHerstellerID(ByRef p_HerstellerListe As List(Of String), ByVal p_HerstellerName As String) As Integer
        Dim i As Integer
        If p_HerstellerListe Is Nothing OrElse p_HerstellerListe.Count = 0 Then p_HerstellerListe = New List(Of String)
        For i = 0 To p_HerstellerListe.Count - 1
            If p_HerstellerListe(i) = p_HerstellerName Then Return i + 1
        Next
        p_HerstellerListe.Add(p_HerstellerName)
        Return p_HerstellerListe.Count
    End Function

    ''' <summary>
    ''' Error code 1155 gets its own text, and every other code maps to one generic text.
    ''' </summary>
    Public Function ErrorCodeTranslation(ByVal ErrorCode As Integer) As String
        Select Case ErrorCode
            Case 1155
                Return dictSprache(93)
            Case Else
                Return dictSprache(92)
        End Select
    End Function

#Region "Dies sind die SimulationsBerechnungsfunktionen die in der g_dlgMain viele Warnings produzieren"


    Private Sub g_dlgMain_starteAusdruckVomMenuItemAus(ByVal sender As Object, ByVal e As Object, ByVal p_vorschau As Boolean)
        Call StartDruck(p_vorschau)
    End Sub

    ''' <summary>
    ''' Prints or previews only when the project reports that printing is possible. Otherwise, if
    ''' the main dialog exists, it asks a yes/no question and on Yes switches the dialog to another
    ''' page. Without a project it does nothing.
    ''' </summary>
    Public Sub StartDruck(ByVal p_Preview As Boolean)
        If g_projekt Is Nothing Then Exit Sub
        If g_projekt.DruckMoeglich Then
            Call Ausdruck(g_projekt, p_Preview, False, False, False)
        ElseIf g_dlgMain IsNot Nothing Then
            If ModMsgBox.MsgBox(dictSprache(321106), MsgBoxStyle.YesNo, "", 0, 0, 0) = MsgBoxResult.Yes Then
                g_dlgMain.zeigeSeite(dictSprache(321166), False)
            End If
        End If
    End Sub

#End Region

#End Region

#Region "Testfunktionen"
    ''' <summary>
    ''' Only the first combination is checked. The result is True as soon as one of its
    ''' Verschaltungen has an ID whose getVerschaltungenOhneDeckungList result is non-empty.
    ''' </summary>
    Private Function testeVerkabelung() As Boolean
        If g_projekt.Kombinationen Is Nothing OrElse g_projekt.Kombinationen.Count = 0 Then Return False
        If g_projekt.Kombinationen(0) Is Nothing Then Return False
        If CType(g_projekt.Kombinationen(0), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False) Is Nothing Then
            Return False
        End If
        For Each item As Galnelio.Auslegung.Verschaltung In CType(g_projekt.Kombinationen(0), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)

            If item IsNot Nothing AndAlso item.ID IsNot Nothing AndAlso getVerschaltungenOhneDeckungList(item.ID) IsNot Nothing AndAlso getVerschaltungenOhneDeckungList(item.ID).Count > 0 Then Return True

        Next
        Return False
    End Function

    ''' <summary>
    ''' True if any roof drawing contains at least one shadow.
    ''' </summary>
    Private Function testeSchattenVorhanden() As Boolean
        If getDaecher().Count <= 0 Then Return False
        For Each d As Galnelio.Dachzeichnung.Data.Dachzeichnung In getDaecher()
            If d.ListeSchatten.Count > 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function testeErweiterungenVorhanden() As Boolean
        Return False
    End Function

    Private Function testeStueckliste() As Boolean
        Return Not g_projekt.getStuecklisteByID(-1, -1, False) Is Nothing

    End Function
    Private Function testeWirtschaftlichkeit() As Boolean
        Dim projekt As Projekt

        projekt = g_projekt

        ' AndAlso means the parts list is requested only when Wirtschaftlichkeit exists, and both
        ' must be present.
        Dim tester As Boolean = Not projekt.Wirtschaftlichkeit Is Nothing AndAlso Not projekt.getStuecklisteByID(-1, -1, False) Is Nothing

        projekt = Nothing

        Return tester
    End Function

    ''' <summary>
    ''' True even when Kombinationen is an empty list. Only Nothing counts as missing, unlike
    ''' testeVerkabelung.
    ''' </summary>
    Private Function testeAuslegung() As Boolean
        If g_projekt Is Nothing Then Return False
        If g_projekt.Kombinationen Is Nothing Then Return False
        Return True
    End Function

    Private Function testeACAnschlussplan() As Boolean
        If g_projekt Is Nothing Then Return False
        If g_projekt.AnschlussplanAC Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Forwards to testeEigenePVModuleVorhanden, passing the result back through the ByRef flag.
    ''' </summary>
    Private Sub g_dlgMain_testeBenutzerPVModuleVorhanden(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
        testeEigenePVModuleVorhanden(sender, e, p_tester)
    End Sub

    Private Sub g_dlgMain_testeBenutzerWechselrichterVorhanden(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
        testeEigeneWechselrichterVorhanden(sender, e, p_tester)
    End Sub

    ''' <summary>
    ''' Reads the user's inverter list from the user data path as encrypted XML. p_tester is set
    ''' False only when the list is Nothing or has no entries. Otherwise it keeps the value the
    ''' caller passed in, so the caller must preset it to True.
    ''' </summary>
    Private Sub testeEigeneWechselrichterVorhanden(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean)
        Dim Wechselrichterliste As List(Of PVscout.Artikel.Wechselrichter) = New List(Of PVscout.Artikel.Wechselrichter)
        Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), Wechselrichterliste, Galnelio.Helper.XML.enumSerialisationType.XMLVerschluesselt, False)
        If Wechselrichterliste Is Nothing Then
            p_tester = False
        End If
        If Wechselrichterliste Is Nothing Then Exit Sub
        If Wechselrichterliste.Count < 1 Then p_tester = False
    End Sub

    Private Function testeIpadImport() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Returns True at the first image in Bilderliste that is not Nothing. Nothing entries are
    ''' skipped.
    ''' </summary>
    Private Function testeAkkuDiagramme() As Boolean
        If g_projekt.DruckdatenEigeneSeiten Is Nothing Then Return False

        For Each bild As Image In g_projekt.DruckdatenEigeneSeiten.Bilderliste
            If bild Is Nothing Then

            Else
                Return True
            End If

        Next

        Return False
    End Function

#End Region

End Module
