' Answers the main dialog's requests for plant size, bill of materials and price-calculation
' values, and opens a project file into the shared g_projekt. The price helpers build on each
' other: the project supplies the bill of materials' total, the specific price divides a given
' total by the plant size, and the offer sum scales the total by surcharge and discount and adds
' the extra lines. OpenProject deserializes the file and then updates the roof ID counter, the
' module count and the user module list. It checks the companion files, and only after that
' recalculates the bill of materials and refreshes the dialog. Most handlers read or write
' g_projekt directly, so a project should be loaded before they run.
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Druck
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Lastberechnung.Data
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Data
Imports Galnelio.Sprache
Imports Galnelio.Statik
Imports Galnelio.Stueckliste
Imports System.IO
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Imports Galnelio.Wirtschaftlichkeit
Imports Calnovia.Montagesysteme
Imports Galnelio.Helper.XML

Partial Module ModPVscout

    ''' <summary>
    ''' Plant size is the sum, over all roofs from getDaecher, of module count times module power
    ''' divided by 1000; roofs without a module add nothing.
    ''' </summary>
    Private Sub g_dlgMain_GetAnlagengroesse(ByVal p_sender As Object, ByRef r_Anlagengroesse As Decimal)
        Try
            ' The ByRef value is reset first because it may arrive holding an old size; an
            ' exception ends the loop and leaves the sum of the roofs added so far.
            r_Anlagengroesse = 0
            For Each zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung In getDaecher()
                If zeichnung.PVModul IsNot Nothing Then
                    ' With 20 modules of 400 W, this roof adds 20 × 400 / 1000 = 8.
                    r_Anlagengroesse += CStr(CDec(zeichnung.getAnzahlModule()) * getModulleistung(CType(zeichnung.PVModul, Galnelio.Artikel.PVModul)) / CDec(1000))
                Else
                    r_Anlagengroesse += 0
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hands back the project's bill of materials over all roofs and fields, recalculated, keeping
    ''' only items with a positive quantity and numbering them from 1.
    ''' </summary>
    Private Sub g_dlgMain_GetMaterialliste(ByVal p_sender As Object, ByRef r_Materialliste As BillOfMaterials)
        Try
            Dim mat As BillOfMaterials = New BillOfMaterials()
            ' Passing -1 for roof and field selects all of them, and True recalculates the list
            ' before it is returned.
            r_Materialliste = CType(getMaterialliste(g_projekt, -1, -1, True), BillOfMaterials)

            ' Items are zero-based while the loop counts from 1, hence i - 1; items with a
            ' quantity of 0 or less are not copied.
            For i As Integer = 1 To r_Materialliste.Count
                If r_Materialliste.Items(i - 1).anzahl > 0 Then
                    mat.addItem(r_Materialliste.Items(i - 1))
                End If
            Next

            If r_Materialliste.Items IsNot Nothing Then
                r_Materialliste.Items.Sort()
            End If

            ' The filtered items replace the list's items, so the later steps and the caller see
            ' only items with a positive quantity.
            If mat.Items IsNot Nothing Then
                r_Materialliste.Items = mat.Items
            End If

            r_Materialliste.setzeCollection(getDatenbankNr(), c_AnzahlDatenbanken)

            ' Positions follow list order: the first item gets 1 and the third gets 3. An
            ' exception anywhere is swallowed and leaves r_Materialliste as far as it got.
            For i As Integer = 1 To r_Materialliste.Count
                r_Materialliste.Items(i - 1).Position = i
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the extra lines, sum and discount stored in the project; SetPreiskalkulationWerte
    ''' writes the same three fields back.
    ''' </summary>
    Private Sub g_dlgMain_GetPreiskalkulationWerte(ByVal p_sender As Object, ByRef r_ZeilenExtras As Dictionary(Of Integer, List(Of String)), ByRef r_summe As Decimal, ByRef r_rabatt As Decimal)
        r_ZeilenExtras = g_projekt.Preiskalkulation_ExtraZeilen
        r_summe = g_projekt.Preiskalkulation_Summe
        r_rabatt = g_projekt.Preiskalkulation_Rabatt
    End Sub

    ''' <summary>
    ''' Same as the shorter overload, but it also returns the stored sum as the partner price of the
    ''' project, so both values are equal.
    ''' </summary>
    Private Sub g_dlgMain_GetPreiskalkulationWerte(ByVal p_sender As Object, ByRef r_MarktpartnerPreisProjekt As Decimal, ByRef r_ZeilenExtras As Dictionary(Of Integer, List(Of String)), ByRef r_summe As Decimal, ByRef r_rabatt As Decimal)
        r_ZeilenExtras = g_projekt.Preiskalkulation_ExtraZeilen
        r_MarktpartnerPreisProjekt = g_projekt.Preiskalkulation_Summe
        r_summe = g_projekt.Preiskalkulation_Summe
        r_rabatt = g_projekt.Preiskalkulation_Rabatt
    End Sub

    Private Sub g_dlgMain_SetPreiskalkulationWerte(ByVal p_sender As Object, ByVal p_ZeilenExtras As Dictionary(Of Integer, List(Of String)), ByVal p_summe As Decimal, ByVal p_rabatt As Decimal)
        g_projekt.Preiskalkulation_ExtraZeilen = p_ZeilenExtras
        g_projekt.Preiskalkulation_Summe = p_summe
        g_projekt.Preiskalkulation_Rabatt = p_rabatt
    End Sub

    ''' <summary>
    ''' Total of the bill of materials over all roofs and fields; p_NeuBerechnen decides whether the
    ''' project recalculates first.
    ''' </summary>
    Private Sub g_dlgMain_GetStuecklisteGesamtpreis(ByVal p_sender As Object, ByRef r_stuecklisteGesamtpreis As Decimal, ByVal p_NeuBerechnen As Boolean)
        r_stuecklisteGesamtpreis = calcAngebotspreisSumme(g_projekt, -1, -1, p_NeuBerechnen)
    End Sub

    ''' <summary>
    ''' Returns 0 while the project has no bill of materials; otherwise it goes through the dialog
    ''' handler, which asks the project for the total over all roofs and fields.
    ''' </summary>
    Public Function calcAngebotspreisSumme(ByVal p_NeuBerechnen As Boolean) As Decimal
        Dim preis As Decimal = 0

        If g_projekt.getStueckliste() IsNot Nothing Then
            g_dlgMain_GetStuecklisteGesamtpreis(g_dlgMain, preis, p_NeuBerechnen)
        End If

        Return preis
    End Function

    ''' <summary>Der Angebotspreis der Stückliste des Projekts für ein Dach und Feld (-1: alle): ihr Gesamtpreis (Projekt.calcStuecklisteGesamtpreis).</summary>
    Public Function calcAngebotspreisSumme(ByVal p_Projekt As Projekt, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByVal p_NeuBerechnen As Boolean) As Decimal
        If p_Projekt Is Nothing Then Return 0
        Return p_Projekt.calcStuecklisteGesamtpreis(p_DachID, p_FeldID, p_NeuBerechnen)
    End Function

    ''' <summary>Die Stückliste des Projekts für ein Dach und Feld (-1: alle), auf Wunsch neu berechnet.</summary>
    Public Function getMaterialliste(ByVal p_Projekt As Projekt, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByVal p_NeuBerechnen As Boolean) As BillOfMaterials
        If p_Projekt Is Nothing Then Return Nothing
        Return p_Projekt.GetBillOfMaterials(p_DachID, p_FeldID, p_NeuBerechnen)
    End Function

    ''' <summary>Die Nennleistung eines Moduls in Watt; ohne Modul 0.</summary>
    Public Function getModulleistung(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Decimal
        If p_PVModul Is Nothing Then Return 0
        Return p_PVModul.Nennleistung
    End Function

    ''' <summary>
    ''' Price per unit of plant size, with the size taken from the bill of materials by
    ''' g_dlgMain_GetAnlagengroesseByStueckliste.
    ''' </summary>
    Public Function calcSpezifischerPreis(ByVal gesamtPreis As Decimal) As Decimal
        Dim spezifischerPreis As Decimal = 0
        Dim anlagengroesse As Decimal = 0
        g_dlgMain_GetAnlagengroesseByStueckliste(g_dlgMain, anlagengroesse)
        ' A size of 0 returns 0 instead of dividing by zero; for example, a total of 12000 over a
        ' size of 8 gives 1500.
        If anlagengroesse <> 0 Then
            spezifischerPreis = gesamtPreis / anlagengroesse
        End If
        Return spezifischerPreis
    End Function

    ''' <summary>
    ''' Returns the VAT rate as a fraction, so a user-data value of 19 becomes 0.19.
    ''' </summary>
    Public Function getMehrwertsteuersatz() As Decimal
        If getCboMehrwertsteuersatz() IsNot Nothing AndAlso CDbl(getCboMehrwertsteuersatz()) > 0 Then
            Return CDec(CDbl(getCboMehrwertsteuersatz()) / 100)
        End If
        ' Without a project, without user data, or without a positive rate, 0.19 is used.
        Return CDec(0.19)
    End Function

    ''' <summary>
    ''' Offer total: the stored bill-of-materials total, optionally raised by the surcharge
    ''' percentage, plus the extra price lines, then optionally scaled by the discount percentage.
    ''' </summary>
    Public Function getZusatzzeilenSummeMitAnlagenpreis(ByVal p_mitZuschlag As Boolean, ByVal p_mitRabatt As Boolean) As Decimal
        If Not istProjektGeladen() Then
            Return 0
        End If

        'setzt sich aus Anschlußposten oben und Anlagengesamtpreis zusammen
        Dim summe As Decimal = 0
        ' False uses the total as last calculated, without recalculating.
        summe += calcAngebotspreisSumme(g_projekt, -1, -1, False)

        If p_mitZuschlag AndAlso g_projekt.Preiskalkulation_Zuschlag IsNot Nothing AndAlso CDbl(g_projekt.Preiskalkulation_Zuschlag) > 0 Then
            ' A surcharge of 5 turns 10000 into 10000 × 105 / 100 = 10500; it is only applied when
            ' it is set and above 0.
            summe *= ((100 + CDbl(g_projekt.Preiskalkulation_Zuschlag)) / 100)
        End If

        For Each kvp In g_projekt.Preiskalkulation_ExtraZeilen
            ' Each extra line holds its text at index 0 and its amount at index 1; a line counts
            ' when it has a text or a non-zero amount.
            If kvp.Value(0) <> String.Empty OrElse CDbl(kvp.Value(1)) <> 0 Then
                summe += CDbl(kvp.Value(1))
            End If
        Next

        'Rabatt nur anwenden, wenn Rabatt-Prozentanteil größer 0 ist
        If p_mitRabatt AndAlso g_projekt.Preiskalkulation_Rabatt > 0 Then
            ' The discount factor is applied last, so it scales the surcharge and the extra lines
            ' as well.
            summe *= ((100 + g_projekt.Preiskalkulation_Rabatt) / 100)
        End If

        Return summe

    End Function

    'Projekt-Datei auslesen und zuweisen
    Public Function OpenProject(ByVal p_str As String, p_ProjectImport As Boolean) As Boolean
        g_dlgMain.setzeStatusLeiste("", False)
        g_dlgMain.Refresh()
        Dim fs As FileStream = Nothing
        Try

            ' Reads the encrypted project file into g_projekt, replacing the project held so far.
            Serialisation(Of Projekt).startDeSerialize(p_str, g_projekt, Galnelio.Helper.XML.enumSerialisationType.verschluesselt, False)
            ' Die Wetterdaten des geöffneten Projekts (sein Standort) werden neu geholt, wie nach einem Wechsel des Standorts (resetAktuelleKombination), ohne seinen Entwurf zurückzusetzen.
            s_Einstrahlung = New Dictionary(Of String, List(Of Double))
            ' Emptying both caches makes the weather data for the opened project's location be
            ' fetched again.
            s_Temperatur = New Dictionary(Of String, List(Of Double))

            If (g_projekt IsNot Nothing) AndAlso (g_projekt.Daecherliste IsNot Nothing) Then
                Dim filepath As String = g_projekt.Daecherliste.getPfad() & g_projekt.Daecherliste.getDateiname()
                ' The roof drawing file is looked up relative to the program folder. If it is
                ' missing and a connection exists, the user can start an update search; opening
                ' goes on either way.
                If Not IO.File.Exists(String.Join(CStr(System.IO.Path.DirectorySeparatorChar), New String() {Application.StartupPath, filepath})) Then
                    If FrmMain.CheckForInternetConnection() AndAlso MsgBox(PVscout.Sprache.Sprache.getText("Die Dachzeichnung '|' wurde im PVScout nicht gefunden. Soll der PVScout nach Updates suchen?") _
                        , MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                        InternetUpdateStarten(g_dlgMain, False, "", False, True)
                    End If
                End If
            End If

            Dim nr As Integer = 0
            ' For each roof, the ID counter is moved past its ID, its module share is added to a
            ' running count, and a BIM module is registered in the user module list.
            If (g_projekt IsNot Nothing) AndAlso (g_projekt.getDaecher.Count > 0) Then
                For Each zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung In g_projekt.getDaecher
                    If (zeichnung Is Nothing) Then
                        Continue For
                    End If
                    ' der Zähler der Dach-IDs geht über die gelesenen IDs hinaus: ein neues Dach (neuesDachErstellen) nimmt keine von ihnen
                    If zeichnung.ID > m_DachIDGeneriert Then setIDGenerator(zeichnung.ID)
                    ' Because nr is a running total, setAnzahlModule holds the sum of all roofs'
                    ' shares after the last roof.
                    nr += zeichnung.getAnteilAnDachzeichnung()

                    If (zeichnung.PVModul IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(zeichnung.PVModul.getName())) Then
                        Dim bim As Galnelio.Interface.Zeichnung.IPVModul = CType(zeichnung.PVModul, Galnelio.Interface.Zeichnung.IPVModul)
                        ' Only modules whose name contains "BIM" are registered.
                        If bim.getName().Contains("BIM") Then
                            Dim modullListe As List(Of Galnelio.Artikel.PVModul) = Nothing
                            ' The list is read from and written back to the same user data path; a
                            ' list that does not come back from reading starts empty.
                            Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), modullListe, enumSerialisationType.unverschlüsselt, False)
                            If modullListe Is Nothing Then
                                modullListe = New List(Of Galnelio.Artikel.PVModul)
                            End If
                            Dim found As Boolean = False
                            For Each item As Galnelio.Artikel.PVModul In modullListe
                                ' A module counts as known when both name and power match; only
                                ' unknown modules are added.
                                If item.getName = bim.getName AndAlso item.leistung = bim.leistung Then
                                    found = True
                                    Exit For
                                End If
                            Next
                            If found = False Then
                                modullListe.Add(CType(zeichnung.PVModul, Galnelio.Artikel.PVModul))
                            End If
                            ' The list is written back even when nothing was added.
                            Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), modullListe, enumSerialisationType.unverschlüsselt, False)

                        End If
                    End If
                    setAnzahlModule(nr)
                Next
                ' Das gewählte Dach ist das erste des gelesenen Projekts (wie nach loescheDach), nicht das des neuen Projekts, das das Lesen anlegte.
                SelektiertesDachID = ermittleDachID(g_projekt.Daecherliste)
            End If

            ' Each of these three checks resets g_projekt to a new, empty project and returns
            ' False when the project refers to a companion file that is missing: project infos,
            ' roof templates or visualisations.
            If g_projekt.hatDaecherliste_ProjektInfos() AndAlso (Not IO.File.Exists(getPfadProjekte())) Then
                g_projekt = New Projekt
                MessageBox.Show(PVscout.Sprache.Sprache.getText("Die Projektdatei '|' wurde im PVScout nicht gefunden."))
                Return False
            End If
            If g_projekt.hatDachzeichnungenListePrototypen() AndAlso (Not IO.File.Exists(getPfadVorlagenDach())) Then
                g_projekt = New Projekt
                MessageBox.Show(PVscout.Sprache.Sprache.getText("Die Datei '|' mit den Dach-Vorlagen wurde im PVScout nicht gefunden."))
                Return False
            End If
            If g_projekt.hatVisualisierungenListe() AndAlso (Not IO.File.Exists(getPfadVisualisierung())) Then
                g_projekt = New Projekt
                MessageBox.Show(PVscout.Sprache.Sprache.getText("Die Datei '|' mit den Visualisierungen wurde im PVScout nicht gefunden."))
                Return False
            End If

            setzeDachplan_Projekt(Nothing, Color.FromArgb(-1))

            If (g_dlgMain.getDachzeichnungsliste.getLetztesDachelement IsNot Nothing) AndAlso TypeOf (g_dlgMain.getDachzeichnungsliste.getLetztesDachelement) Is GUI.PVGenerator.UserDachZeichnung Then
                DirectCast(g_dlgMain.getDachzeichnungsliste.getLetztesDachelement, GUI.PVGenerator.UserDachZeichnung).setDachhintegriertPath(getDachhintegriertPath())
            End If

            g_projekt.ProjektdateiNameMitPfad = p_str
            g_dlgMain.setzeProjekt(g_projekt.getDaecherliste_ProjektInfos)
            ' Die Datei hält die berechnete Stückliste nicht, nur die Artikel von Hand: hier berechnet, wie beim Zeigen der Direkteingabe,
            ' nicht erst beim Neuladen der Stücklistenseiten, das der Fehler einer Seite davor abbricht; sonst rechnen Kalkulation
            ' und Druck den Preis ohne sie.
            g_projekt.recalcStuecklisten(-1, -1)
            ' Die gezeigte Seite zeigt die Werte des geöffneten Projekts, nicht die alten, die sie beim Verlassen schriebe.
            CType(g_dlgMain, FrmMain).reloadMainFrame()
            ' The dialog derives m_Projektdateiname from the path.
            m_Projektdateiname = g_dlgMain.getProjektdateiname(p_str)
            ' Die Statuszeile folgt nach dem Oeffnen (wie nach einem Schritt der Zeichnung).
            CType(g_dlgMain, FrmMain).setzeStatusLeiste_PVGeneratorinfosDanach(-1, -1, False)
            g_dlgMain.setAnsichtAktiv(True)
            g_dlgMain.DoPropertyChanged()
            Return True
        Catch ex As Exception
            g_dlgMain.DoPropertyChanged()
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        Finally
            ' This runs on every path, including the early returns, so the dialog is notified of
            ' the change.
            g_dlgMain.DoPropertyChanged()
            If fs IsNot Nothing Then fs.Close()
        End Try
        Return False
    End Function


    ' Used by getMehrwertsteuersatz: the VAT rate in percent as the user data
    ' give it (Anwenderdaten.MWST); Nothing without project or user data.
    Private Function getCboMehrwertsteuersatz() As Object
        If g_projekt Is Nothing OrElse g_projekt.Anwenderdaten Is Nothing Then Return Nothing
        Return g_projekt.Anwenderdaten.MWST
    End Function

End Module
