' Part of the Verschaltung class that matches a wanted module count against the wiring variants
' stored in a Hashtable and estimates energy per irradiation class. The Hashtable keys carry the
' module count after the first "-", and matching entries are copied out via Clone, so callers get
' copies rather than the stored objects. The first overload prefers a single exact match and
' otherwise picks the best-rated pair. The second overload collects pairs into lists. The energy
' methods combine PvModul values with Wechselrichter limits, and the public yield methods keep
' their results in fields.
Option Explicit On
Option Strict On
Imports System.Xml.Serialization
Imports Galnelio.[Interface].Strangverschaltung

Namespace Galnelio

Partial Public Class Verschaltung
    Implements IXmlSerializable, IVerschaltung

    ''' <summary>
    ''' Ermittelt, ob die übergebene Modulanzahl durch eine Verschaltung dargestellt werden kann.
    ''' </summary>
    ''' <param name="p_Modulanzahl">Anzahl der Module, die verschaltet werden soll.</param>
    ''' <param name="p_htab">Hashtable der bereits vorhandenen Verschaltungen. Der Schlüssel enthält nach dem "-" die Modulanzahl.</param>
    ''' <param name="p_arrEinstrahlung"></param>
    ''' <param name="p_VerschaltungA"></param>
    ''' <param name="p_VerschaltungB"></param>
    ''' <returns>True, wenn Verschaltung mit übergebener Modulanzahl erreichbar ist. Ansonsten False.</returns>
    ''' <remarks>Zuerst wird eine einzelne Verschaltung mit der Modulanzahl gesucht. Ansonsten werden zwei Verschaltungen gesucht,
    ''' deren Modulanzahl sich zu der übergebenen Modulanzahl aufsummiert. Gewählt wird das Paar mit dem größten leistungsgewichteten
    ''' Leistungsverhältnis.</remarks>
    Public Shared Function istModulanzahlVerschaltbar(ByVal p_Modulanzahl As Integer, _
                                                       ByVal p_htab As Hashtable, _
                                                       ByRef p_arrEinstrahlung() As Integer, _
                                                       ByRef p_VerschaltungA As Verschaltung, _
                                                       ByRef p_VerschaltungB As Verschaltung) As Boolean


        ' Every key of p_htab must contain a "-" followed by an integer; otherwise Split(...)(1)
        ' or CInt throws, and this method has no handler for that.
        Dim enumLeft As IDictionaryEnumerator
        Dim enumLeft1 As IDictionaryEnumerator
        Dim enumRight As IDictionaryEnumerator
        Dim bStringerPaarGefunden As Boolean
        Dim MaximaleBestkennzahl As Decimal
        Dim BestKennzahl As Decimal

        bStringerPaarGefunden = False

        'Treffer - Wunschmodulanzahl mit einer einzelnen Verschaltung exakt erreicht
        '---------------------------------------------------------------------------
        enumLeft = p_htab.GetEnumerator
        ' The loop does not stop at the first match, so when several entries share the count, the
        ' last one in Hashtable enumeration order wins, and that order is not defined.
        Do While enumLeft.MoveNext

            If CStr(enumLeft.Key).Split("-"c)(1) = p_Modulanzahl.ToString Then
                p_VerschaltungA = CType(CType(enumLeft.Value, Verschaltung).Clone, Verschaltung)
                p_VerschaltungB = Nothing
                bStringerPaarGefunden = True
            End If

        Loop

        MaximaleBestkennzahl = Decimal.MinValue
        enumLeft1 = p_htab.GetEnumerator

        ' An exact single match short-circuits the pair search, and p_VerschaltungB stays Nothing
        ' to signal that only one variant is used.
        If bStringerPaarGefunden Then Return bStringerPaarGefunden

        'für jede Kombination zweier Verschaltungen mit der insgesamten Modulanzahl n
        'die Verschaltung mit der größten Kennzahl ermitteln
        MaximaleBestkennzahl = Decimal.MinValue
        enumLeft1 = p_htab.GetEnumerator
        ' Both loops run over the whole table, so ordered pairs (X,Y) and (Y,X) are both tried,
        ' and an entry can be paired with itself, e.g. two 10-module variants of the same key for
        ' 20 modules.
        Do While enumLeft1.MoveNext

            enumRight = p_htab.GetEnumerator
            Do While enumRight.MoveNext

                If CInt(CStr(enumLeft1.Key).Split("-"c)(1)) + CInt(CStr(enumRight.Key).Split("-"c)(1)) <> p_Modulanzahl Then Continue Do

                ' The rating is the power-weighted mean of both ratios, e.g. 90 % at 1000 W and
                ' 100 % at 3000 W gives (90000+300000)/4000 = 97.5.
                bStringerPaarGefunden = True

                'Verschaltungsfaktoren, gewichtet mit der Leistung der Verschaltungen
                '-----------------------------------------------
                BestKennzahl = (CType(enumLeft1.Value, Verschaltung).calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(Decimal.One) * CType(enumLeft1.Value, Verschaltung).PvLeistungStc_W + _
                                CType(enumRight.Value, Verschaltung).calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(Decimal.One) * CType(enumRight.Value, Verschaltung).PvLeistungStc_W) / _
                               (CType(enumLeft1.Value, Verschaltung).PvLeistungStc_W + CType(enumRight.Value, Verschaltung).PvLeistungStc_W)
                '-----------------------------------------------

                If BestKennzahl > MaximaleBestkennzahl Then
                    ' Strict ">" keeps the first pair found on ties; starting from
                    ' Decimal.MinValue guarantees the first matching pair is always taken.
                    p_VerschaltungA = CType(CType(enumLeft1.Value, Verschaltung).Clone, Verschaltung)
                    p_VerschaltungB = CType(CType(enumRight.Value, Verschaltung).Clone, Verschaltung)
                    MaximaleBestkennzahl = BestKennzahl

                End If

            Loop

        Loop

        ' False means neither a single entry nor any pair sums to p_Modulanzahl, and in that case
        ' the ByRef outputs are left untouched.
        Return bStringerPaarGefunden

    End Function

    ''' <summary>
    ''' Unlike the first overload, this one neither looks for single exact matches nor rates pairs;
    ''' it appends every matching ordered pair, as clones, to the caller's lists, which must already
    ''' exist and are not cleared.
    ''' </summary>
    Public Shared Function istModulanzahlVerschaltbar(ByVal p_Modulanzahl As Integer, _
                                                   ByVal p_htab As Hashtable, _
                                                   ByRef p_arrEinstrahlung() As Integer, _
                                                   ByVal p_MaxAnzahlTreffer As Integer, _
                                                   ByRef p_ListeVerschaltungA As List(Of Verschaltung), _
                                                   ByRef p_ListeVerschaltungB As List(Of Verschaltung)) As Boolean


        Dim enumLeft As IDictionaryEnumerator
        Dim enumRight As IDictionaryEnumerator
        Dim bEinzelVerschaltungGefunden As Boolean = False

        enumLeft = p_htab.GetEnumerator
        enumLeft = p_htab.GetEnumerator
        Do While enumLeft.MoveNext

            enumRight = p_htab.GetEnumerator
            Do While enumRight.MoveNext

                ' The module count is the key segment after the first "-"; pairs whose counts do
                ' not add up to p_Modulanzahl are skipped.
                If CInt(CStr(enumLeft.Key).Split("-"c)(1)) + CInt(CStr(enumRight.Key).Split("-"c)(1)) <> p_Modulanzahl Then Continue Do

                bEinzelVerschaltungGefunden = True

                p_ListeVerschaltungA.Add(CType(CType(enumLeft.Value, Verschaltung).Clone, Verschaltung))
                p_ListeVerschaltungB.Add(CType(CType(enumRight.Value, Verschaltung).Clone, Verschaltung))

                'MaximaleVerschaltungsanzahl erreicht
                '--------------------------------------------------------------------------
                If p_ListeVerschaltungA.Count > p_MaxAnzahlTreffer Then Exit Do

            Loop

            ' The inner Exit Do only leaves the right-hand loop, so this second check is needed to
            ' stop the outer one too; with initially empty lists the result holds
            ' p_MaxAnzahlTreffer + 1 pairs.
            If p_ListeVerschaltungA.Count > p_MaxAnzahlTreffer Then Exit Do

        Loop

        ' The result reflects only pairs added during this call, even if the lists already held
        ' entries.
        Return bEinzelVerschaltungGefunden

    End Function


#Region "Ertrag"

    ''' <summary>
    ''' gibt das Energieangebot der Verschaltung bei gegebener Einstrahlungsklasse und Temperatur zurück.
    ''' </summary>
    ''' <returns>Energieangebot; 0, wenn die Einschaltleistung des Wechselrichters nicht erreicht wird.</returns>
    ''' <remarks></remarks>
    Private Function calcEnergieAngebot_W(ByVal EinstrahlungsKlasse As Integer, ByVal Durchschnittstemperatur As Decimal) As Decimal

        Try

            Dim iAnzahlModule As Integer

            iAnzahlModule = Me.calcGeneratorPVModulAnzahl()

            Dim energieAngebot As Decimal = Decimal.Zero

            ' The offer is module count × Impp × Vmpp at the given temperature and class, i.e. the
            ' DC power at the maximum power point.
            energieAngebot = iAnzahlModule * (Me.PvModul.calcImpp(Durchschnittstemperatur, EinstrahlungsKlasse, False) * Me.PvModul.calcVmpp(Durchschnittstemperatur, EinstrahlungsKlasse, False))

            ' Below the inverter's switch-on power no energy is counted, so the offer drops to
            ' zero rather than to a small value.
            If energieAngebot < Me.Wechselrichter.Einschaltleistung_W Then
                energieAngebot = Decimal.Zero
            End If

            Return energieAngebot

        Catch e As Exception

            ' Any exception, for example a missing PvModul or Wechselrichter, is swallowed and
            ' reported as zero offer.
            Return Decimal.Zero

        End Try

    End Function

    ''' <summary>
    ''' gibt das Energieangebot der Verschaltung bei gegebener Einstrahlungsklasse zurück.
    ''' </summary>
    ''' <param name="EinstrahlungsKlasse">Einstrahlungsklasse in der das Energieangebot berechnet werden soll</param>
    ''' <returns>Energieangebot; 0, wenn die Einschaltleistung des Wechselrichters nicht erreicht wird.</returns>
    Private Function calcEnergieAngebot(ByVal EinstrahlungsKlasse As Integer) As Decimal

        Try

            Dim iAnzahlModule As Integer = Me.calcGeneratorPVModulAnzahl()

            Dim EnergieAngebot As Decimal = Decimal.Zero

            ' The class is scaled linearly by (class+1)/1000; e.g. 20 modules at 250 W in class
            ' 599 give 5000 × 0.6 = 3000.
            EnergieAngebot = CDec(CDbl(iAnzahlModule * Me.PvModul.Pmpp_W) * ((EinstrahlungsKlasse + 1) / 1000))

            If EnergieAngebot < Me.Wechselrichter.Einschaltleistung_W Then
                EnergieAngebot = Decimal.Zero
            End If

            Return EnergieAngebot

        Catch e As Exception

            Return Decimal.Zero

        End Try

    End Function

    ''' <summary>
    ''' gibt den Energieertrag der Verschaltung in der Einstrahlungsklasse zurück
    ''' </summary>
    ''' <returns>Decimal</returns>
    ''' <remarks>Die Eingangsleistung wird durch die maximale Eingangsleistung des Wechselrichters begrenzt,
    ''' die Ausgangsleistung ggf. durch die Abriegelung.</remarks>
    Private Function calcEnergieErtrag_kWh(ByVal p_EinstrahlungsKlasse As Integer, _
                                           ByRef p_arrEinstrahlungHaeufigkeiten() As Integer, _
                                           ByVal p_arrMittTemperaturen() As Decimal, _
                                           ByRef p_Verluste As Decimal, _
                                           ByRef p_DebugString As String, _
                                           ByVal p_abriegelung_faktor As Double) As Decimal

        Dim Faktor As Decimal
        Dim Temp As Decimal
        Dim Ertrag As Decimal
        Dim Pmpp As Decimal
        Dim Wirkungsgrad As Decimal
        Dim PdcMax As Decimal
        Dim Auslastung As Decimal
        Dim PacMax As Decimal
        Dim PacBegrenzt As Decimal
        Dim Pac As Decimal

        Try

            Dim Modulwirkungsgrad As Decimal
            Dim Impp As Decimal = Decimal.Zero
            Dim Vmpp As Decimal = Decimal.Zero

            Temp = Decimal.Zero

            'Temperaturen lesen, ansonsten 40 °C ansetzen
            '--------------------------------------------
            If p_arrMittTemperaturen Is Nothing Then

                ' Without a temperature array a fixed 40 °C is used for current, voltage and
                ' string power.
                Temp = 40
                Impp = Me.PvModul.calcImpp(Temp, p_EinstrahlungsKlasse, False)
                Vmpp = Me.PvModul.calcVmpp(Temp, p_EinstrahlungsKlasse, False)
                Pmpp = Me.PmppString(p_EinstrahlungsKlasse, Temp)

            Else

                ' With an array, it must have an entry at index p_EinstrahlungsKlasse; otherwise
                ' the Catch returns zero.
                Temp = p_arrMittTemperaturen(p_EinstrahlungsKlasse)
                Impp = Me.PvModul.calcImpp(Temp, p_EinstrahlungsKlasse, False)
                Vmpp = Me.PvModul.calcVmpp(Temp, p_EinstrahlungsKlasse, False)
                Pmpp = Me.PmppString(p_EinstrahlungsKlasse, Temp)

            End If

            Dim Verlust As Decimal = Decimal.Zero

            'Einschaltleistung des Wechselrichters nicht erreicht: Verluste summieren
            '----------------------------------------------------------------------------
            If Pmpp < Me.Wechselrichter.Einschaltleistung_W Then

                ' Below switch-on power the string yields nothing, and the inverter's own
                ' consumption is added to the caller's running p_Verluste, e.g. 120 × 5 W / 60000
                ' = 0.01.
                Pmpp = Decimal.Zero
                Verlust = p_arrEinstrahlungHaeufigkeiten(p_EinstrahlungsKlasse) * Me.Wechselrichter.Eigenverbrauch_W / 60000
                p_Verluste = p_Verluste + p_arrEinstrahlungHaeufigkeiten(p_EinstrahlungsKlasse) * Me.Wechselrichter.Eigenverbrauch_W / 60000

            End If

            Modulwirkungsgrad = Decimal.Zero

            ' The guard avoids dividing by zero when the class or the module area is zero and
            ' falls back to the module's own efficiency.
            If p_EinstrahlungsKlasse * Me.PvModul.Flaeche_m2 <> Decimal.Zero Then
                Modulwirkungsgrad = Impp * Vmpp / (p_EinstrahlungsKlasse * Me.PvModul.Flaeche_m2)
            Else
                Modulwirkungsgrad = Me.PvModul.calcWirkungsgrad(Temp, p_EinstrahlungsKlasse)
            End If

            ' Load is in percent of nominal DC power, e.g. 3000 W on 4000 W gives 75; a zero
            ' PdcNenn_W throws and ends in the Catch.
            Auslastung = Pmpp / Me.Wechselrichter.PdcNenn_W * 100

            Ertrag = Decimal.Zero

            PdcMax = Me.Wechselrichter.calcMaxEingangsleistung_W(Me.WechselrichterFaktor)

            Wirkungsgrad = Decimal.Zero
            ' The inverter efficiency comes back in percent and is turned into a fraction here;
            ' the first terminal's module count is passed as input.
            Wirkungsgrad = Me.Wechselrichter.calcWirkungsgrad_Prozent(Auslastung, Vmpp, Me.Anschlussklemmenliste(0).AnzahlPVModule) / 100

            ' A non-positive inverter factor is treated as 1 so the AC limit below cannot become
            ' zero or negative through it.
            Faktor = Me.WechselrichterFaktor
            If Faktor <= Decimal.Zero Then
                Faktor = Decimal.One
            End If

            ' The AC limit is applied only when feed-in management is active or this wiring has a
            ' curtailment factor below 1; otherwise only the DC limit counts.
            If Global.ModPVscout.g_projekt.Einspeisemanagement.Aktiv OrElse Me.getAbriegelungFaktor() < 1 Then

                PacMax = Me.Wechselrichter.PdcNenn_W * Faktor

                'Abriegelung
                '------------------------------------------------------------
                If Me.getAbriegelungFaktor() < 1 AndAlso p_abriegelung_faktor < 1 Then
                    ' Curtailment reduces the limit only if both this object's factor and the
                    ' passed p_abriegelung_faktor are below 1, so passing 1.0 yields the
                    ' uncurtailed value.
                    PacMax = PacMax * CDec(Me.AbriegelungProzent / 100)
                End If

                ' A zero nominal DC power would make the limit zero, so the inverter's apparent
                ' power rating is used instead.
                If PacMax = Decimal.Zero Then
                    PacMax = Me.Wechselrichter.PacMax_VA * Faktor
                End If

                If Pmpp > PdcMax Then

                    ' An overload is penalised by the ratio Pmpp/PdcMax, e.g. PdcMax 4000, Pmpp
                    ' 5000, efficiency 0.95 gives 4000 × 0.95 / 1.25 = 3040.
                    PacBegrenzt = PdcMax * Wirkungsgrad / (Pmpp / PdcMax)

                    If PacBegrenzt > PacMax Then
                        PacBegrenzt = PacMax
                    End If

                    ' Power is multiplied by the class frequency and divided by 60.
                    Ertrag = PacBegrenzt * p_arrEinstrahlungHaeufigkeiten(p_EinstrahlungsKlasse) / 60

                Else

                    Pac = Pmpp * Wirkungsgrad

                    If Pac > PacMax Then
                        Pac = PacMax
                    End If

                    Ertrag = Pac * p_arrEinstrahlungHaeufigkeiten(p_EinstrahlungsKlasse) / 60

                End If

            Else

                ' Without an AC limit, the same overload penalty applies, but the result is not
                ' capped by PacMax.
                If Pmpp > PdcMax Then
                    Ertrag = PdcMax * Wirkungsgrad * p_arrEinstrahlungHaeufigkeiten(p_EinstrahlungsKlasse) / 60 / (Pmpp / PdcMax)
                Else
                    Ertrag = Wirkungsgrad * Pmpp * p_arrEinstrahlungHaeufigkeiten(p_EinstrahlungsKlasse) / 60
                End If

            End If

            Return Ertrag

        Catch e As Exception

            ' Errors are written to the trace and reported as zero yield, which callers cannot
            ' tell apart from a real zero.
            Trace.WriteLine(" Strang.calcEnergieErtragStrang_kWh:  " & e.Message & e.StackTrace)

            Return Decimal.Zero

        End Try

    End Function

    Public Function calcEnergieErtrag_kWh(ByRef p_arrEinstrahlungHauefigkeiten() As Integer, ByVal p_arrMittTemperaturen() As Decimal) As Decimal

        ' The cache is not keyed by the arguments, so later calls with other arrays return the
        ' first result; a zero result counts as not cached and is recomputed every time.
        If EnergieErtragUndedaempft <> Decimal.Zero Then Return EnergieErtragUndedaempft

        ' Factor 1.0 disables curtailment because the curtailment step needs the passed factor
        ' below 1.
        EnergieErtragUndedaempft = calcEnergieErtrag_kWh(p_arrEinstrahlungHauefigkeiten, p_arrMittTemperaturen, 1.0)

        Return EnergieErtragUndedaempft

    End Function

    Public Function calcEnergieErtrag_ProzentGedaempft_kWh(ByRef p_arrEinstrahlungHauefigkeiten() As Integer, ByVal p_arrMittTemperaturen() As Decimal, ByVal p_abriegelung_Faktor As Double) As Decimal

        ' Like the uncurtailed cache, this field ignores later changes of p_abriegelung_Faktor
        ' once a non-zero value is stored.
        If EnergieErtragGedaempft <> Decimal.Zero Then Return EnergieErtragGedaempft

        EnergieErtragGedaempft = calcEnergieErtrag_kWh(p_arrEinstrahlungHauefigkeiten, p_arrMittTemperaturen, p_abriegelung_Faktor)

        Return EnergieErtragGedaempft

    End Function

#End Region

End Class

End Namespace
