' Finds the cables that fit between two points of a DC wiring layout and hands them, with their
' losses per metre, to a wiring item on the screen. It also sets up selection dialogs. A click on
' the wiring item reaches the first handler, which passes the item's callback and the two endpoint
' IDs to the display routine. That routine asks getGueltigeKabelStreckeUndsetzeAdapter for the
' database cables whose cross-section both endpoints accept, then works out losses per
' connection-cable index and invokes the callback. Both routines fetch the same wiring
' (Verschaltung) by index from combination 0 of the global project, and the cable lookup can add
' an adapter stage to that wiring. The form helpers attach or detach per-dialog handling by the
' dialog's type.
Imports Galnelio.Typ

Partial Public Module ModPVscout

#Region "Kabel"

    ''' <summary>
    ''' Click entry point. The sender must be a GUI.Auslegung.UserVerkabelungitem; any other object
    ''' makes the CType throw InvalidCastException before anything is read.
    ''' </summary>
    Private Sub frmMain_userVerkabelung_holeGueltigeKabelAusDatenbank_click(ByVal sender As System.Object, _
                       ByVal func As Object, _
                       ByVal p_VerschaltungsIndex As Integer, _
                       ByVal p_startId As Object, _
                       ByVal p_endId As Object)

        holeDieKabelAusDerDatenbankUndschreibeSieAufDieGui(CType(sender, GUI.Auslegung.UserVerkabelungitem), _
                                                                      func, _
                                                                      p_VerschaltungsIndex, p_startId, p_endId)

    End Sub

    ''' <summary>
    ''' Works out the cross-section range (qmm) that both endpoints of a cable run accept and
    ''' returns the database cables within it. p_startId and p_endId must be PerepherieIndex values,
    ''' and p_VerschaltungIndex must be a valid index into the wirings of combination 0.
    ''' </summary>
    Private Function getGueltigeKabelStreckeUndsetzeAdapter(
           ByVal p_VerschaltungIndex As Integer, _
           ByVal p_startId As Object, _
           ByVal p_endId As Object, _
           ByVal p_Defaultlaenge As Decimal) As List(Of Galnelio.Auslegung.Verkabelung.Strecke)

        ' Slot 0 of this array and of both cross-section arrays belongs to the start and slot 1 to
        ' the end. The loop fills each slot from whichever device type that ID matches.
        Dim lID() As PerepherieIndex = {CType(p_startId, PerepherieIndex), CType(p_endId, PerepherieIndex)}
        Dim lmaxQuerschnitt(1) As Decimal
        Dim lminQuerschnitt(1) As Decimal
        Dim lZähler As Integer = 0
        Dim lAnschlusstypInverter As Anschluss = Nothing
        Dim lAnschlusstypInverter2 As Anschluss = Nothing
        Dim lAnschlusstypModul As Anschluss = Nothing
        Dim lStecker As Stecker = Nothing
        Dim lStrecke As Strecke = Nothing
        Dim lverschaltung As Galnelio.Auslegung.Verschaltung = Nothing
        Dim iLoop As Integer

        Dim lVerbindung As Galnelio.Artikel.Verbindung
        Dim lVerbindung2 As Galnelio.Artikel.Verbindung
        Dim lVerbindung3 As Galnelio.Artikel.Verbindung
        Dim lVerbindung4 As Galnelio.Artikel.Verbindung
        Dim lVerbindung5 As Galnelio.Artikel.Verbindung

        ' AUSGANG -- VERBINDER //

        lverschaltung = g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungIndex)

        For iLoop = 0 To lID.GetLength(0) - 1

            If PerepherieIndex.Equals(PerepherieIndex.WR, lID(iLoop)) Then

                lAnschlusstypInverter = lverschaltung.Wechselrichter.TypDCAnschluss.Copy

                ' A terminal or unknown inverter input has no connector part, so the inverter's
                ' own input limits apply. Otherwise the limits of the matching connector from the
                ' database apply.
                If Base.Equals(lverschaltung.Wechselrichter.TypDCAnschluss, Anschluss.KLEMME) Or _
                   Base.Equals(lverschaltung.Wechselrichter.TypDCAnschluss, Anschluss.UNBEKANNT) Then
                    lmaxQuerschnitt(iLoop) = lverschaltung.Wechselrichter.maxEingangsquerschnitt_qmm
                    lminQuerschnitt(iLoop) = lverschaltung.Wechselrichter.minEingangsquerschnitt_qmm
                Else
                    lVerbindung = getVerbindungAusDB(lverschaltung.Wechselrichter.TypDCAnschluss)
                    If lVerbindung IsNot Nothing Then
                        lmaxQuerschnitt(iLoop) = CDec(lVerbindung.maxQuerschnitt_qmm)
                        lminQuerschnitt(iLoop) = CDec(lVerbindung.minQuerschnitt_qmm)
                    Else
                        ' A connector missing from the database gets 999999 as the upper and 0 as
                        ' the lower bound, which never narrows the combined range worked out after
                        ' the loop.
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                End If

                lZähler = lZähler + 1
            End If

            If PerepherieIndex.Equals(PerepherieIndex.DCF, lID(iLoop)) Then ' DCF

                If Base.Equals(lverschaltung.DCFreischalterStufe.Freischalter.DCAnschluss, Anschluss.KLEMME) OrElse _
                   Base.Equals(lverschaltung.DCFreischalterStufe.Freischalter.DCAnschluss, Anschluss.UNBEKANNT) Then

                    ' At the start slot the disconnector's input limit applies, and at the end
                    ' slot its output limit. No lower bound is set for a terminal.
                    If iLoop = 0 Then
                        lmaxQuerschnitt(iLoop) = CDec(lverschaltung.DCFreischalterStufe.Freischalter.maxEingangsquerschnitt_qmm)
                        lminQuerschnitt(iLoop) = 0.0
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(lverschaltung.DCFreischalterStufe.Freischalter.maxAusgangsquerschnitt_qmm)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                Else
                    lVerbindung2 = getVerbindungAusDB(lverschaltung.DCFreischalterStufe.Freischalter.DCAnschluss)
                    If iLoop = 0 Then
                        lAnschlusstypInverter = lverschaltung.DCFreischalterStufe.Freischalter.DCAnschluss.Copy
                    Else
                        lAnschlusstypModul = lverschaltung.DCFreischalterStufe.Freischalter.DCAnschluss.Copy
                    End If

                    If lVerbindung2 IsNot Nothing Then
                        lmaxQuerschnitt(iLoop) = CDec(lVerbindung2.maxQuerschnitt_qmm)
                        lminQuerschnitt(iLoop) = CDec(lVerbindung2.minQuerschnitt_qmm)
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                End If
                ' The connector type is kept per slot: slot 0 goes into lAnschlusstypInverter and
                ' slot 1 into lAnschlusstypModul.
                If iLoop = 0 Then
                    lAnschlusstypInverter = lverschaltung.DCFreischalterStufe.Freischalter.DCAnschluss.Copy
                Else
                    lAnschlusstypModul = lverschaltung.DCFreischalterStufe.Freischalter.DCAnschluss.Copy
                End If

                lZähler = lZähler + 1
            End If

            If PerepherieIndex.Equals(PerepherieIndex.MV1, lID(iLoop)) Then 'Modulverteiler I

                If Base.Equals(lverschaltung.ModulverteilerStufe1.Modulverteiler.DCAnschluss, Anschluss.KLEMME) OrElse _
                   Base.Equals(lverschaltung.ModulverteilerStufe1.Modulverteiler.DCAnschluss, Anschluss.UNBEKANNT) Then

                    ' Same rule as the disconnector: input limit at the start slot, output limit
                    ' at the end slot, lower bound 0.
                    If iLoop = 0 Then
                        lmaxQuerschnitt(iLoop) = CDec(lverschaltung.ModulverteilerStufe1.Modulverteiler.maxQuerschnittEingang_qmm)
                        lminQuerschnitt(iLoop) = 0.0
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(lverschaltung.ModulverteilerStufe1.Modulverteiler.maxQuerschnittAusgang_qmm)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                Else
                    lVerbindung3 = getVerbindungAusDB(lverschaltung.ModulverteilerStufe1.Modulverteiler.DCAnschluss)
                    If lVerbindung3 IsNot Nothing Then
                        lmaxQuerschnitt(iLoop) = CDec(lVerbindung3.maxQuerschnitt_qmm)
                        lminQuerschnitt(iLoop) = CDec(lVerbindung3.minQuerschnitt_qmm)
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                End If
                If iLoop = 0 Then
                    lAnschlusstypInverter = lverschaltung.ModulverteilerStufe1.Modulverteiler.DCAnschluss.Copy
                Else
                    lAnschlusstypModul = lverschaltung.ModulverteilerStufe1.Modulverteiler.DCAnschluss.Copy
                End If

                lZähler = lZähler + 1

            End If

            If PerepherieIndex.Equals(PerepherieIndex.MV2, lID(iLoop)) Then 'Modulverteiler II

                If Base.Equals(lverschaltung.ModulverteilerStufe2.Modulverteiler.DCAnschluss, Anschluss.KLEMME) OrElse _
                   Base.Equals(lverschaltung.ModulverteilerStufe2.Modulverteiler.DCAnschluss, Anschluss.UNBEKANNT) Then

                    ' The second distributor level follows the same rule as the first, reading
                    ' from ModulverteilerStufe2.
                    If iLoop = 0 Then
                        lmaxQuerschnitt(iLoop) = CDec(lverschaltung.ModulverteilerStufe2.Modulverteiler.maxQuerschnittEingang_qmm)
                        lminQuerschnitt(iLoop) = 0.0
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(lverschaltung.ModulverteilerStufe2.Modulverteiler.maxQuerschnittAusgang_qmm)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                Else
                    lVerbindung4 = getVerbindungAusDB(lverschaltung.ModulverteilerStufe2.Modulverteiler.DCAnschluss)
                    If lVerbindung4 IsNot Nothing Then
                        lmaxQuerschnitt(iLoop) = CDec(lVerbindung4.maxQuerschnitt_qmm)
                        lminQuerschnitt(iLoop) = CDec(lVerbindung4.minQuerschnitt_qmm)
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                End If
                If iLoop = 0 Then
                    lAnschlusstypInverter = lverschaltung.ModulverteilerStufe2.Modulverteiler.DCAnschluss.Copy
                Else
                    lAnschlusstypModul = lverschaltung.ModulverteilerStufe2.Modulverteiler.DCAnschluss.Copy
                End If

                lZähler = lZähler + 1

            End If

            If PerepherieIndex.Equals(PerepherieIndex.YST, lID(iLoop)) Then ' YSTecker

                If Base.Equals(lverschaltung.StufeYStecker1.YSteckerStecker.DCAnschluss, Anschluss.KLEMME) OrElse _
                   Base.Equals(lverschaltung.StufeYStecker1.YSteckerStecker.DCAnschluss, Anschluss.UNBEKANNT) Then
                    ' A Y plug with a terminal or unknown connector sets no limit at either slot.
                    If iLoop = 0 Then
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                Else
                    ' Otherwise the limits come from the Y socket part itself, not from a database
                    ' connector lookup.
                    If lverschaltung.StufeYStecker1.YSteckerBuchse IsNot Nothing Then
                        lmaxQuerschnitt(iLoop) = CDec(lverschaltung.StufeYStecker1.YSteckerBuchse.maxQuerschnitt_qmm)
                        lminQuerschnitt(iLoop) = CDec(lverschaltung.StufeYStecker1.YSteckerBuchse.minQuerschnitt_qmm)
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                End If

                If iLoop = 0 Then
                    lAnschlusstypInverter = lverschaltung.StufeYStecker1.YSteckerStecker.DCAnschluss.Copy
                Else
                    lAnschlusstypModul = lverschaltung.StufeYStecker1.YSteckerStecker.DCAnschluss.Copy
                End If

                lZähler = lZähler + 1

            End If

            If PerepherieIndex.Equals(PerepherieIndex.PV, lID(iLoop)) Then 'PV

                ' The connector type of the module returned by getPVModulAnMPPT(0) stands for the
                ' whole PV side of the run.
                If Base.Equals(lverschaltung.getPVModulAnMPPT(0).TypDCAnschluss, Anschluss.KLEMME) Or _
                   Base.Equals(lverschaltung.getPVModulAnMPPT(0).TypDCAnschluss, Anschluss.UNBEKANNT) Then
                    If iLoop = 0 Then
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                Else
                    lVerbindung5 = getVerbindungAusDB(lverschaltung.getPVModulAnMPPT(0).TypDCAnschluss)
                    If lVerbindung5 IsNot Nothing Then
                        lmaxQuerschnitt(iLoop) = CDec(lVerbindung5.maxQuerschnitt_qmm)
                        lminQuerschnitt(iLoop) = CDec(lVerbindung5.minQuerschnitt_qmm)
                    Else
                        lmaxQuerschnitt(iLoop) = CDec(999999)
                        lminQuerschnitt(iLoop) = 0.0
                    End If
                End If

                If iLoop = 0 Then
                    lAnschlusstypInverter = lverschaltung.getPVModulAnMPPT(0).TypDCAnschluss.Copy
                Else
                    ' At the end slot an MC3 module connector is treated as MC4. The wiring gets
                    ' an adapter stage, created if absent, with an MC4 adapter plug and socket
                    ' from the database. Its count equals the number of strings, so 6 strings give
                    ' Anzahl 6. Calling this function therefore changes the wiring it reads.
                    If Base.Equals(lverschaltung.getPVModulAnMPPT(0).TypDCAnschluss, Anschluss.MC3) Then
                        lAnschlusstypModul = Anschluss.MC4
                        If lverschaltung.AdapterStufe Is Nothing Then
                            lverschaltung.AdapterStufe = New Galnelio.Auslegung.Stufe.Adapter
                        End If
                        lverschaltung.AdapterStufe.AdapterStecker = getVerbindungAusDB(Anschluss.MC4, Stecker.ADAPTERSTECKER)
                        lverschaltung.AdapterStufe.AdapterBuchse = getVerbindungAusDB(Anschluss.MC4, Stecker.ADAPTERBUCHSE)
                        lverschaltung.AdapterStufe.Anzahl = lverschaltung.ArrAnschlussklemmen.getAnzahlStraenge
                    Else
                        lAnschlusstypModul = lverschaltung.getPVModulAnMPPT(0).TypDCAnschluss.Copy
                    End If
                End If
                lZähler = lZähler + 1
            End If
        Next

        ' The combined window takes the larger of the two lower bounds and the smaller of the two
        ' upper bounds, despite the variable names. Example: inverter 2.5 to 6 qmm and connector 4
        ' to 10 qmm give lmax 4 and lmin 6. With an unknown connector (0 to 999999) the other
        ' end's range passes through unchanged. A slot that matched no device type keeps 0 for
        ' both bounds, so lmin becomes 0.
        Dim lmax = Math.Max(lminQuerschnitt(0), lminQuerschnitt(1))
        Dim lmin = Math.Min(lmaxQuerschnitt(0), lmaxQuerschnitt(1))
        ' lStrecke is set to METERWARE just above, so the query takes the first branch with length
        ' -1, together with an unknown connector and plug type.
        lStrecke = Strecke.METERWARE
        lStecker = Stecker.UNBEKANNT
        lAnschlusstypInverter2 = Anschluss.UNBEKANNT
        If Base.Equals(lStrecke, Strecke.METERWARE) Then
            Return getKabelstreckenArrAusDB(lmax, lmin, -1, lStrecke, lAnschlusstypInverter2, lStecker)
        Else
            Return getKabelstreckenArrAusDB(lmax, lmin, p_Defaultlaenge, lStrecke, lAnschlusstypInverter2, lStecker)
        End If
    End Function

    ''' <summary>
    ''' Fills the wiring item with the valid cables between p_startId and p_endId and their losses.
    ''' func must be a UserVerkabelungitem.schreibeGueltigeKabel delegate. It is called once with
    ''' the error text and no data when no cable fits, and otherwise only when the wiring already
    ''' holds a route list for p_startId.
    ''' </summary>
    Private Sub holeDieKabelAusDerDatenbankUndschreibeSieAufDieGui(ByVal sender As System.Object, _
                          ByVal func As Object, _
                          ByVal p_VerschaltungsIndex As Integer, _
                          ByVal p_startId As Object, _
                          ByVal p_endId As Object)

        Dim lverschaltung As Galnelio.Auslegung.Verschaltung = Nothing
        Dim lDCFreischalterStuifeHinzugefügt As List(Of Integer)
        Dim lverTemparaturArr As Dictionary(Of String, List(Of Double))
        Dim lEinstrahlungsArr As Dictionary(Of String, List(Of Integer))
        Dim lVerlustinProzentKabel As Dictionary(Of Integer, List(Of Double))
        Dim lVerlusteModul As Dictionary(Of Integer, List(Of Double))
        Dim lGefundeneKabelstrecken As List(Of Galnelio.Auslegung.Verkabelung.Strecke)
        Dim lCounter As Integer

        lverschaltung = g_projekt.Kombination.getKombination(0).getVerschaltungen(False)(p_VerschaltungsIndex)

        ' The monthly irradiance file is read into decimal values. The stream is closed only when
        ' getKlartextStream returned one.
        Dim lEinstrahlungsFile As System.IO.StreamReader = _
            getKlartextStream("SummeneinstrahlungMonatsweise.txt", _
                              g_projekt.MyConfig.DatenbankOrdner, _
                              g_projekt.MyConfig.registrySubOrder).Stream
        Dim lEinstrahlungswerte() As Decimal = leseDezimalWerte(lEinstrahlungsFile)
        If lEinstrahlungsFile IsNot Nothing Then
            lEinstrahlungsFile.Close()
        End If

        ' Passes -1 as the default length. This lookup may add an MC3-to-MC4 adapter stage to
        ' lverschaltung before the losses below are worked out.
        lGefundeneKabelstrecken = getGueltigeKabelStreckeUndsetzeAdapter(p_VerschaltungsIndex, p_startId, p_endId, -1)

        ' When no cable fits, the callback gets the error text, the two endpoint IDs and the
        ' wiring, with Nothing for cables and losses, and the routine ends.
        If lGefundeneKabelstrecken Is Nothing OrElse lGefundeneKabelstrecken.Count = 0 Then
            CType(func, GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel).Invoke(getUebersetzung("txtError"), _
                      Nothing, _
                      Nothing, _
                      CType(p_startId, PerepherieIndex), _
                      CType(p_endId, PerepherieIndex), _
                      Nothing, _
                      Nothing, _
                      lverschaltung)
            Exit Sub
        End If

        lCounter = 0
        lDCFreischalterStuifeHinzugefügt = New List(Of Integer)

        ' Collects each connection-cable ArrayIndex once, in first-seen order, skipping Nothing
        ' entries. For example, cables with indices 0, 0, 1 give [0, 1], so losses are worked out
        ' once per index.
        For Each lAnschlusskabelten As Galnelio.Auslegung.Anschlussklemme.Data In lverschaltung.holeZuVerbindendenAnschlusskabeln
            If lAnschlusskabelten IsNot Nothing Then
                If lDCFreischalterStuifeHinzugefügt.Contains(lAnschlusskabelten.ArrayIndex) Then Continue For
                lDCFreischalterStuifeHinzugefügt.Add(lAnschlusskabelten.ArrayIndex)
            End If
        Next

        lVerlusteModul = New Dictionary(Of Integer, List(Of Double))
        lVerlustinProzentKabel = New Dictionary(Of Integer, List(Of Double))
        lverTemparaturArr = getTemperatrurarray()
        lEinstrahlungsArr = getEinstrahlungsHaeufigkeitenarray()

        ' For each index the two loss lists run parallel to lGefundeneKabelstrecken, so entry i
        ' belongs to cable i.
        For Each lIndex As Integer In lDCFreischalterStuifeHinzugefügt
            Dim lVerlust As New List(Of Double)
            Dim lKabelVerlust As New List(Of Double)

            ' Für jede gefundene Kabelstrecke
            For iLoop As Integer = 0 To lGefundeneKabelstrecken.Count - 1
                Dim lItem As Galnelio.Auslegung.Verkabelung.Strecke = lGefundeneKabelstrecken(iLoop)
                ' A length of 1 m makes both loss values per metre. This writes to the route
                ' objects held in the list, which then reach the callback with Laenge 1.
                lItem.Laenge = 1.0
                lCounter = lCounter + 1
                ' Module-side loss for this cable and index, between the same two endpoints.
                lVerlust.Add(lverschaltung.calcVerlusteModul(lItem, p_startId, p_endId, lIndex))
                ' The temperature and irradiance tables are looked up by tilt and orientation
                ' as both tables are keyed (getTemperatrurarray, getEinstrahlungsHaeufigkeitenarray):
                ' tilt 30 and orientation 180 give "30|180". Without the site's climate data
                ' (no site, or no data for the roof) the route's loss is worked out without them.
                Dim lKlimaSchluessel As String = lverschaltung.getNeigung(lIndex) & "|" & lverschaltung.getAusrichtung(lIndex)
                Dim lTemperaturen As List(Of Double) = Nothing
                Dim lEinstrahlung As List(Of Integer) = Nothing
                If lverTemparaturArr IsNot Nothing Then lverTemparaturArr.TryGetValue(lKlimaSchluessel, lTemperaturen)
                If lEinstrahlungsArr IsNot Nothing Then lEinstrahlungsArr.TryGetValue(lKlimaSchluessel, lEinstrahlung)
                ' Percentage energy loss per metre, converted to Double. lTemperaturen and
                ' lEinstrahlung stay Nothing when their table or key is missing.
                lKabelVerlust.Add(CDbl(calcEnergieverluste_ProzentproMeterinkWh(lverschaltung, _
                                                                               lItem, _
                                                                               p_startId, _
                                                                               p_endId, _
                                                                               lTemperaturen, _
                                                                               lEinstrahlung, _
                                                                               lIndex)))
            Next

            ' The indices are already distinct, so ContainsKey only guards against a repeated Add,
            ' which would throw ArgumentException.
            If Not lVerlustinProzentKabel.ContainsKey(lIndex) Then
                lVerlustinProzentKabel.Add(lIndex, lKabelVerlust)
            End If
            If Not lVerlusteModul.ContainsKey(lIndex) Then
                lVerlusteModul.Add(lIndex, lVerlust)
            End If
        Next

        ' Results reach the GUI only when the wiring has a route list stored under p_startId. That
        ' list goes to the callback as the current selection, next to the found cables and the
        ' per-index loss dictionaries.
        If lverschaltung.Verkabelung IsNot Nothing AndAlso _
           lverschaltung.Verkabelung.Kabelstrecken IsNot Nothing AndAlso _
           lverschaltung.Verkabelung.Kabelstrecken.Keys IsNot Nothing AndAlso _
           lverschaltung.Verkabelung.Kabelstrecken(p_startId) IsNot Nothing Then
            CType(func, GUI.Auslegung.UserVerkabelungitem.schreibeGueltigeKabel).Invoke(getUebersetzung("txtError"), _
                      lGefundeneKabelstrecken, _
                      CType(lverschaltung.Verkabelung.Kabelstrecken(p_startId), Galnelio.Auslegung.Verkabelung.StreckeList), _
                      CType(p_startId, PerepherieIndex), _
                      CType(p_endId, PerepherieIndex), _
                      lVerlusteModul, _
                      lVerlustinProzentKabel, _
                      lverschaltung)
        End If
    End Sub

    ''' <summary>
    ''' Attaches dialog-specific handling by the form's concrete type. Nothing and unmatched types
    ''' are ignored, and FrmStoerobjekt has no handling.
    ''' </summary>
    Public Sub addHandlerToWindowsForm(ByVal p_frm As Windows.Forms.Form)
        If p_frm Is Nothing Then Exit Sub

        If TypeOf p_frm Is FrmAuswahlModul Then
            HandlerToFrmAuswahlModul(True, CType(p_frm, FrmAuswahlModul))
        ElseIf TypeOf p_frm Is FrmGestellsystem Then
            HandlerToFrmGestellsystem(True, CType(p_frm, FrmGestellsystem))
        ElseIf TypeOf p_frm Is FrmModulfeld Then
            HandlerToFrmModulfeld(True, CType(p_frm, FrmModulfeld))
        ElseIf TypeOf p_frm Is FrmStoerobjekt Then
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of addHandlerToWindowsForm: passes False to the same per-type handlers.
    ''' </summary>
    Public Sub removeHandlerToWindowsForm(ByVal p_frm As Windows.Forms.Form)
        If p_frm Is Nothing Then Exit Sub

        If TypeOf p_frm Is FrmAuswahlModul Then
            HandlerToFrmAuswahlModul(False, CType(p_frm, FrmAuswahlModul))
        ElseIf TypeOf p_frm Is FrmGestellsystem Then
            HandlerToFrmGestellsystem(False, CType(p_frm, FrmGestellsystem))
        ElseIf TypeOf p_frm Is FrmModulfeld Then
            HandlerToFrmModulfeld(False, CType(p_frm, FrmModulfeld))
        ElseIf TypeOf p_frm Is FrmStoerobjekt Then
        End If
    End Sub

    ''' <summary>
    ''' Only p_add True does anything. With False the dialog is left as it is.
    ''' </summary>
    Private Sub HandlerToFrmAuswahlModul(ByVal p_add As Boolean, ByVal p_frm As Object)
        ' The dialog opened from the navigation gets its manufacturers and the modules of the database as the program
        ' settings fill it (FrmProgrammSetting.buAktuellesPVM_Click); it was shown with both lists empty.
        If p_add Then
            ' The manufacturer list is filled first because its SelectedItem then chooses which
            ' manufacturer the module control shows from the full database list.
            initModulHersteller(CType(p_frm, FrmAuswahlModul).cobModulHersteller)
            CType(p_frm, FrmAuswahlModul).userAuswahlModul.setData(CType(p_frm, FrmAuswahlModul).cobModulHersteller.SelectedItem, getPVModulDatabase().ToList())
        End If
    End Sub

#End Region
End Module
