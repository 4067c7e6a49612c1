' Supplies project helpers and main-dialog event handlers, compiled only when CONFIG is neither
' "Viewer" nor "Portal". The query functions test whether custom print pages exist and decide
' which article number or packaging quantity to show, with "noLanguage" as their non-display
' result. The button handlers resolve a document path and open it through the shell. The AC
' connection plan is built lazily in g_projekt on first display: for each inverter, cross-section,
' fuse and voltage drop are filled in, then the main line and meter line. Later cross-section
' edits go through the handlers below, which recompute the dependent voltage drop.
#If CONFIG <> "Viewer" And CONFIG <> "Portal" Then
Imports Galnelio.Forms.Tools
Imports PVScout.GuiTools
Imports System.ComponentModel
#End If

Partial Module ModPVscout

#Region "Statisch"
#Region "Members"


#If CONFIG <> "Portal" Then
#End If

#End Region

#Region "Methods"

#If CONFIG <> "Viewer" And CONFIG <> "Portal" Then
    ''' <summary>
    ''' Prüft ob eigene Seiten (Text oder Bilder) vorhanden sind
    ''' </summary>
    ''' <returns>
    ''' True: wenn vorhanden
    ''' </returns>
    Public Function testeEigeneSeiten() As Boolean
        'Kennung ob Bilder vorhanden sind
        Dim bildInUse As Boolean = False

        ' With no custom-page data at all, the result is False. Otherwise DirectCast requires the
        ' object to really be a DruckdatenEigeneSeiten, or it throws InvalidCastException.
        If g_projekt.DruckdatenEigeneSeiten IsNot Nothing Then
            bildInUse = False
            Dim bilderliste As List(Of Image)
            'Bilderliste testen
            bilderliste = DirectCast(g_projekt.DruckdatenEigeneSeiten, Galnelio.Druck.DruckdatenEigeneSeiten).Bilderliste
            ' Only the first non-Nothing image is needed, so the scan stops there. A list holding
            ' only Nothing entries counts as having no image.
            For Each m_bild As Image In bilderliste
                If m_bild Is Nothing Then
                    Continue For
                End If
                bildInUse = True
                Exit For
            Next

            'gibt es einen Text -> eigene Seite wahr
            If Not LeerOderNothing(g_projekt.DruckdatenEigeneSeiten.Freitext) Then
                Return True
            End If

            'gibt es ein Bild -> eigene Seite auch wahr
            If bildInUse Then
                Return True
            End If

            Return False
        End If

        Return False
    End Function

    ''' <summary>
    ''' Deserializes the saved PV module list as a DataContract from the user data folder into the
    ''' local list. When that leaves the list as Nothing or empty, p_tester is cleared through
    ''' ByRef.
    ''' </summary>
    Private Function testeEigenePVModuleVorhanden(ByVal sender As Object, ByVal e As Object, ByRef p_tester As Boolean) As Boolean
        Dim listder_g_PVMoudle As List(Of Galnelio.Artikel.PVModul) = New List(Of Galnelio.Artikel.PVModul)
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), listder_g_PVMoudle, Galnelio.Helper.XML.enumSerialisationType.DataContract, False)
        If listder_g_PVMoudle Is Nothing OrElse listder_g_PVMoudle.Count < 1 Then

            p_tester = False
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the article number to show, or "noLanguage" when it must not be shown. Example:
    ''' "01.010.01.0004#A" is cut to "01.010.01.0004", which matches a blocked number, so the result
    ''' is "noLanguage". An input of "#X" cuts to an empty string and also yields "noLanguage".
    ''' </summary>
    Public Function sollArtikelNummerAnzgezeigtWerden(p_Artikelnummer As String) As String
        Dim internListe = p_Artikelnummer
        'Wenn ein Artikel Varianten existieren ist das positionsfeld formatiert und soll bis zum '#' gekürzt werden.
        If internListe.IndexOf("#") <> -1 Then
            ' Only the part before the first '#' is kept, so any later '#' segments are dropped.
            Dim splitter = internListe.Split("#"c)
            internListe = splitter(0)
        End If
        If Not LeerOderNothing(internListe) Then
            'Modul Optiprotect für Beta händisch sperren
            If internListe.IndexOf("01.010.01.0004") <> -1 OrElse internListe.IndexOf("01.010.01.0002") <> -1 OrElse internListe.IndexOf("01.010.01.0005") <> -1 OrElse internListe.IndexOf("01.050.10.0033") <> -1 Then
                Return "noLanguage"
            End If
            Return internListe
        End If
        Return "noLanguage"
    End Function

    ''' <summary>
    ''' Returns "noLanguage" for piece items whose quantity is not 1 and whose packaging unit is not
    ''' 1. Other piece items return "1", and all remaining units return the quantity. Examples:
    ''' quantity 5, piece, packaging unit 10 gives "noLanguage"; quantity 5, piece, packaging unit 1
    ''' gives "1"; quantity 2.5 in another unit gives the quantity as text.
    ''' </summary>
    Public Function VerpackungseinheitUeberschreiben(p_item As Galnelio.Stueckliste.BillOfMaterialsItem) As String
        If p_item.Anzahl <> 1 Then
            If p_item.Artikel.Einheit = Galnelio.Typ.Unit.STUECK AndAlso p_item.Artikel.Verpackungseinheit <> 1 Then
                Return "noLanguage"
            End If
        End If

        If p_item.Artikel.Einheit = Galnelio.Typ.Unit.STUECK Then
            ' The Integer 1 is converted implicitly to the String "1" on return.
            Return 1
        End If

        Dim test As Decimal = p_item.Anzahl
        ' Decimal.ToString uses the current culture, so 2.5 appears as "2,5" under a German
        ' culture.
        Return test.ToString()
    End Function

#End If

#If CONFIG <> "Viewer" And CONFIG <> "Portal" Then
#Region "Events"

#Region "Buttons"

    ''' <summary>
    ''' A missing manual path exits silently. Process.Start opens the file with its associated
    ''' application.
    ''' </summary>
    Private Sub g_dlgMain_HandbuchOeffnen(ByVal sender As Object, ByVal e As Object)
        Dim p_Dateiname As String
        'Handbuchpfad holen
        p_Dateiname = getHandbuchPfadMitDateiName()
        If LeerOderNothing(p_Dateiname) Then
            Return
        End If

        ' Only Win32Exception, raised when the shell cannot launch the file, is caught and shown
        ' as an information box. Other exceptions reach the caller.
        Try
            System.Diagnostics.Process.Start(p_Dateiname)
        Catch p_expExc As System.ComponentModel.Win32Exception
            ModMsgBox.MsgBox(p_expExc.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)
        End Try

    End Sub

    Private Sub g_dlgMain_EulaOeffnen(ByVal sender As Object, ByVal e As Object)
        Dim p_Dateiname As String
        Dim p0_sprache As String
        'Eulapfad zur aktuellen Sprache holen

        p0_sprache = Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName

        p_Dateiname = getPfadEulaMitDateiName(p0_sprache)

        If Not LeerOderNothing(p_Dateiname) Then
            Try
                System.Diagnostics.Process.Start(p_Dateiname)
            Catch p_expExc As System.ComponentModel.Win32Exception
                ModMsgBox.MsgBox(p_expExc.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)

            End Try
        End If

    End Sub

    Private Sub g_dlgMain_AufnahmebogenErgaenzungOeffnen(sender As Object, e As Object)

        ' The path getter is called twice, so the checked path and the launched path come from
        ' separate calls.
        If Not LeerOderNothing(getAufnahmebogenErgaenzungPfadMitDateiName()) Then


            Try
                System.Diagnostics.Process.Start(getAufnahmebogenErgaenzungPfadMitDateiName())
            Catch p_expExc As System.ComponentModel.Win32Exception
                ModMsgBox.MsgBox(p_expExc.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)

            End Try


        End If
    End Sub

    Private Sub g_dlgMain_mIHilfeChangelogOeffnen(ByVal sender As Object, ByVal e As Object)

        ' No existence check is made; a failed launch is reported through the Win32Exception
        ' handler.
        Try
            ' The changelog lies in the program folder, wherever the program was started from.
            System.Diagnostics.Process.Start(IO.Path.Combine(Application.StartupPath, "Changelog.pdf"))
        Catch p_expExc As System.ComponentModel.Win32Exception
            ModMsgBox.MsgBox(p_expExc.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)

        End Try

    End Sub

    Private Sub g_dlgMain_AufnahmebogenOeffnen(sender As Object, e As Object)

        ' The path getter is called twice, so the checked path and the launched path come from
        ' separate calls.
        If Not LeerOderNothing(getAufnahmebogenPfadMitDateiName()) Then


            Try
                System.Diagnostics.Process.Start(getAufnahmebogenPfadMitDateiName())
            Catch p_expExc As System.ComponentModel.Win32Exception
                ModMsgBox.MsgBox(p_expExc.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)

            End Try


        End If
    End Sub

    ''' <summary>
    ''' func is invoked late-bound with the connection plan. Nothing happens without an
    ''' interconnection or a main dialog. An existing plan is passed on unchanged, keeping earlier
    ''' edits; only a missing plan is built here with start values.
    ''' </summary>
    Private Sub g_dlgMain_schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As Object)

        If g_projekt.ItemVerschaltung Is Nothing Then
            Return
        End If

        If g_dlgMain Is Nothing Then
            Return
        End If

        If g_projekt.ACAnschlussPlan Is Nothing Then
            'Anschlussplan anlegen
            g_projekt.ACAnschlussPlan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan()

            'Wechselrichter
            Dim p_itemWechselrichter As Galnelio.ACAnschlussPlan.ItemWechselrichter
            ' Only the first combination in ItemVerschaltung is used; each of its interconnections
            ' gives one inverter entry holding a clone of its inverter.
            For Each m_einzelnerWR As Galnelio.Auslegung.Verschaltung In CType(g_projekt.ItemVerschaltung(0), Galnelio.Auslegung.Kombination.Data).getVerschaltungen(False)
                p_itemWechselrichter = New Galnelio.ACAnschlussPlan.ItemWechselrichter
                p_itemWechselrichter.Wechselrichter = CType(m_einzelnerWR.Wechselrichter.Clone(), PVscout.Artikel.Wechselrichter)
                ' Sicherungsart als Start (wie Hauptleitung und Zählerleitung); WriteXml schreibt sie
                p_itemWechselrichter.SicherungArt = Galnelio.Typ.Sicherungstyp.SCHMELZSICHERUNG
                ' Sicherungsstufe als Start: die zum AC-Strom je Phase passende (ohne sie zeigte die Seite die Stufe 0)
                p_itemWechselrichter.SicherungStufe = p_itemWechselrichter.SicherungsstufeEmpfohlen

                'minimaler Querschnitt als Start
                p_itemWechselrichter.Kabelquerschnitt_qmm = GetMinimalerQuerschnittAbWR(p_itemWechselrichter)

                'Spannungsfall als Start
                SetspannungsabfallWR(p_itemWechselrichter)

                'Wechselrichter speichern
                CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).addWechselrichter(p_itemWechselrichter)
            Next
            ' Runs after all inverters have been added, so the refresh sees the complete list.
            CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).aktualisiereWechselrichterListe()

            'Hauptleitung
            CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbHV = New Galnelio.ACAnschlussPlan.ItemHauptleitung
            ' The cross-section is set before SetSpannungsabfallAbHV because the line resistance,
            ' and so the voltage drop, is computed from it.
            CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbHV.Kabelquerschnitt_qmm = CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getMinimalerQueschnittAC_AbHV_qmm(6)
            SetSpannungsabfallAbHV()

            'Zählerleitung
            CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Zaehlerleitung = New Galnelio.ACAnschlussPlan.ItemZaehlerleitung()
            ' The cross-section is again assigned before the voltage-drop call that reads it.
            CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbZaehler.Kabelquerschnitt_qmm = CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getMinimalerQuerschnittAC_AbZaehler_qmm(6)
            SetSpannungsabfallAbZaehler()

            'Leistung in kVA
            Dim y_Leistung As Double
            y_Leistung = 0
            ' Example: 230 V × 63 A × factor 3 / 1000 gives 43.47, which is at least 30 and sets
            ' the flag. The flag is only ever set to True here, never reset.
            y_Leistung = CDbl(CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Nennspannung_V * CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Nennstrom_A * CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).Phasenfaktor / 1000)
            If y_Leistung >= 30 Then
                CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).NetzurückspeisungAusgelegt = True
            End If
        End If

        'Anschlussplan übergeben
        Call func.Invoke(g_projekt.ACAnschlussPlan)

    End Sub

    ''' <summary>
    ''' Recomputes the main line's voltage drop in percent from its length, cross-section and
    ''' material. Any change to those three values needs this call again.
    ''' </summary>
    Private Sub SetSpannungsabfallAbHV()

        Dim p_Leitungswiderstand As Decimal
        p_Leitungswiderstand = Galnelio.Elektrotechnik.Leitungswiderstand.getLeitungswiderstand_Ohm(CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbHV.Laenge_m, CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbHV.Kabelquerschnitt_qmm, CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbHV.KabelMaterial, New Decimal(20))

        CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbHV.Spannungsabfall = Galnelio.Elektrotechnik.Spannungsfall.SpannungsabfallGesamtEinphasig_Prozent(CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).WechselrichterNennleistung_Summe_Watt, 1, p_Leitungswiderstand, 230)
    End Sub

    ''' <summary>
    ''' Same calculation as for the main line, using the line from the meter with the summed
    ''' inverter nominal power.
    ''' </summary>
    Private Sub SetSpannungsabfallAbZaehler()

        Dim p_Leitungswiderstand As Decimal
        p_Leitungswiderstand = Galnelio.Elektrotechnik.Leitungswiderstand.getLeitungswiderstand_Ohm(CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbZaehler.Laenge_m, CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbZaehler.Kabelquerschnitt_qmm, CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbZaehler.KabelMaterial, New Decimal(20))

        CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).HauptleitungAbZaehler.Spannungsabfall =
            Galnelio.Elektrotechnik.Spannungsfall.SpannungsabfallGesamtEinphasig_Prozent(CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).WechselrichterNennleistung_Summe_Watt, 1, p_Leitungswiderstand, 230)
    End Sub

    ''' <summary>
    ''' Single-phase inverters use the single-phase formula with full nominal power. Every other
    ''' phase count uses the total formula with a third of the power, for example 9000 W becomes
    ''' 3000 W. The cross-section must already be set, because the resistance depends on it.
    ''' </summary>
    Private Sub SetspannungsabfallWR(ByRef p_itemWechselrichter As Galnelio.ACAnschlussPlan.ItemWechselrichter)
        Dim p_Leitungswiderstand As Decimal

        p_Leitungswiderstand = Galnelio.Elektrotechnik.Leitungswiderstand.getLeitungswiderstand_Ohm(p_itemWechselrichter.Laenge_m, p_itemWechselrichter.Kabelquerschnitt_qmm, p_itemWechselrichter.KabelMaterial, New Decimal(20))

        If p_itemWechselrichter.Wechselrichter.AnzahlPhasen = 1 Then
            p_itemWechselrichter.Spannungsabfall = Galnelio.Elektrotechnik.Spannungsfall.SpannungsabfallEinphasig_Prozent(p_itemWechselrichter.Wechselrichter.WR_Nennleistung_Watt, 1, p_Leitungswiderstand, 230)
        Else
            p_itemWechselrichter.Spannungsabfall = Galnelio.Elektrotechnik.Spannungsfall.SpannungsabfallGesamtEinphasig_Prozent(p_itemWechselrichter.Wechselrichter.WR_Nennleistung_Watt / 3, 1, p_Leitungswiderstand, 230)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing if there is no plan or no inverter has this ID. Otherwise the new cross-section
    ''' is stored and the voltage drop is recomputed, so the two stay consistent.
    ''' </summary>
    Private Sub g_dlgMain_Kabelquerschnitt_AbWR_Changed(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As Object)
        Dim p_itemWechselrichter As Galnelio.ACAnschlussPlan.ItemWechselrichter

        If g_projekt.ACAnschlussPlan Is Nothing Then
            Exit Sub
        End If
        If CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getWechselrichterVonID(p_WechselrichterID) Is Nothing Then
            Exit Sub
        End If

        CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getWechselrichterVonID(p_WechselrichterID).Kabelquerschnitt_qmm = p_Kabelquerschnitt_qmm
        p_itemWechselrichter = CType(CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getWechselrichterVonID(p_WechselrichterID), Galnelio.ACAnschlussPlan.ItemWechselrichter)
        SetspannungsabfallWR(p_itemWechselrichter)

    End Sub

    ''' <summary>
    ''' Reports the phase count through ByRef and reports 0 when there is no plan or no inverter
    ''' with this ID, so callers can treat 0 as not found.
    ''' </summary>
    Private Sub g_dlgMain_GetAnzahlPhasen(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByRef p_AnzahlPhasen As Integer, ByVal p_ListViewSubItem As Object)
        If g_projekt.ACAnschlussPlan Is Nothing Then
            p_AnzahlPhasen = 0
            Exit Sub
        End If

        If CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getWechselrichterVonID(p_WechselrichterID) Is Nothing Then
            p_AnzahlPhasen = 0
            Exit Sub
        End If

        p_AnzahlPhasen = CType(g_projekt.ACAnschlussPlan, Galnelio.ACAnschlussPlan.ACAnschlussPlan).getWechselrichterVonID(p_WechselrichterID).Wechselrichter.AnzahlPhasen
    End Sub

#End Region


#End Region
#End If

#End Region
#End Region

End Module
