' Prints the PV generator summary block and decides whether a short-side clamping warning applies.
' The print function writes a headline, then key/value rows that each return the area shifted
' below them, and finally the first stored image, returning the space left underneath. Total power
' comes from every roof drawing in m_DDZ, while yield and rated output appear only when
' m_Kombination is set. The warning check compares the orientation of the first module with that
' of the first rail.
Option Strict On
Option Explicit On

Imports PVSD = PVscout.Dachzeichnung
Imports SSA = Galnelio.Artikel
Imports SSAK = Galnelio.Auslegung.Kombination
Imports SSD = Galnelio.Druck


Namespace Galnelio.PVscout
    Partial Public Class PrintRangeZusammenfassung
        Inherits PrintRange

        Private Function druckeGesamtPVGeneratordaten(ByVal p_printingArea As RectangleF) As RectangleF
            ' Half the page width is the key/value column width, and a quarter is passed as the
            ' image width.
            Dim infoWidth As Single = p_printingArea.Width / 2

            Dim ueberschriftHoehe As Single = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("Zusammenfassung.PVGenerator"))
            p_printingArea = verschiebeBereich(p_printingArea, 0, ueberschriftHoehe)

            Dim iModulanzahl As Integer = Global.ModPVscout.g_projekt.getAnzahlModule()
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Zusammenfassung.PVModule") & ":", CStr(iModulanzahl) & " " & PrintEngine.getText("Einheit.Stueck"), infoWidth, "", 0, False)

            Dim mysum As Decimal = 0

            ' Sums module count times rated power over all drawings, e.g. 20 × 400 + 10 × 300 =
            ' 11000, printed as 11 kWp after the division by 1000; DirectCast throws if a
            ' drawing's PVModul is not an SSA.PVModul.
            For Each dz As PVSD.DatenDachzeichnung In m_DDZ
                Dim aktModul As SSA.PVModul = DirectCast(dz.PVModul, SSA.PVModul)
                mysum += CDec(dz.AnzahlModule) * aktModul.Nennleistung
            Next
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Zusammenfassung.Generatorleistung") & ":", CStr(mysum / 1000) & " " & PrintEngine.getText("Einheit.kWp"), infoWidth, "", 0, False)

            ' Without a combination the specific yield and rated output rows are skipped entirely.
            If m_Kombination IsNot Nothing Then
                Dim iSpezErtrag As Decimal = CDec(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(m_Kombination, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()))

                Dim iLeistung_Jahr_Nenn As Decimal = CDec(m_Kombination.getPNMgesamt(False))

                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Zusammenfassung.SpezErtrag") & ":", CStr(iSpezErtrag) & " " & PrintEngine.getText("Zusammenfassung.kWhProKWp"), infoWidth, "", 0, False)
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Zusammenfassung.Nennleistung") & ":", CStr(iLeistung_Jahr_Nenn) & " " & PrintEngine.getText("Einheit.kW"), infoWidth, "", 0, False)
            End If

            Dim iLinesPrintedUntilNow As Integer = 0

            'Get Print Info
            Dim myprintInfo As SSD.DruckdatenEigeneSeiten = DirectCast(getDruckdatenEigeneSeiten(), SSD.DruckdatenEigeneSeiten)
            ' Only the first image and its caption are printed, and only when the list exists and
            ' that entry is not Nothing.
            If myprintInfo IsNot Nothing AndAlso myprintInfo.Bilderliste IsNot Nothing AndAlso myprintInfo.Bilderliste.Count > 0 AndAlso myprintInfo.Bilderliste(0) IsNot Nothing Then
                iLinesPrintedUntilNow = CInt(iLinesPrintedUntilNow + PrintEngine.writeInto(CDec(infoWidth / 2), p_printingArea, myprintInfo.Bilderliste(0), myprintInfo.Bildertextliste(0)))
            End If

            ' The amount returned by writeInto moves the top edge down and shrinks the height by
            ' the same amount.
            Return New RectangleF(p_printingArea.Left, p_printingArea.Top + iLinesPrintedUntilNow, p_printingArea.Width, p_printingArea.Height - iLinesPrintedUntilNow)
        End Function
        ''' <summary>
        ''' Returns True only for short-side clamping with at least two modules and two rails, when
        ''' the first module and the first rail share an orientation: both portrait or both
        ''' landscape.
        ''' </summary>
        Private Function warnung_erforderlich_wenn_an_der_kurzen_Seite_geklemmt(ByVal dz As PVSD.DatenDachzeichnung) _
            As Boolean


            If dz Is Nothing OrElse dz.Gestell Is Nothing OrElse Not Global.GUI.PVGenerator.DachzeichnungAuflistungen.KlemmungKurzeSeite(dz.Gestell) Then Return False

            ' With one module or one rail no orientation comparison is made, so no warning is
            ' given.
            If dz.ListePVModule Is Nothing OrElse dz.ListePVModule.Count <= 1 OrElse _
               dz.ListeSchienen Is Nothing OrElse dz.ListeSchienen.Count <= 1 Then Return False

            'schiene an kurzer Seite befestigt? Dann warnung ausgeben 
            If dz.ListePVModule(0).istHochkant() Then
                If ist_Schiene_hochkant(dz.ListeSchienen(0)) Then
                    Return True
                End If
                Return False
            End If

            If Not ist_Schiene_hochkant(dz.ListeSchienen(0)) Then
                Return True
            End If

            Return False

        End Function
        Private Function ist_Schiene_hochkant(ByVal rail As Galnelio.Dachzeichnung.Data.Rail) As Boolean
            Dim si As SizeF = rail.RailSize
            ' A square rail counts as landscape, because only a height strictly greater than the
            ' width returns True.
            If si.Height > si.Width Then
                Return True
            End If
            Return False
        End Function

    End Class
End Namespace
