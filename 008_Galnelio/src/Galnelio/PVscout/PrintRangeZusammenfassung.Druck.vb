Namespace Galnelio.PVscout
    Partial Public Class PrintRangeZusammenfassung

        ' Die folgenden Mitglieder der Zusammenfassung sind von ihren Aufrufern her geschrieben.

        ''' <summary>Textschlüssel der Zusammenfassung; jeder hält seinen eigenen Namen.</summary>
        Private Const tSeiten As String = "tSeiten"
        Private Const tHinweisIndirektverschattung As String = "tHinweisIndirektverschattung"

        ''' <summary>Die Beschriftung zum Textschlüssel in der Sprache des Ausdrucks, wie PrintEngine.getLabel.</summary>
        Private Function getLabel(ByVal p_TextKey As String, Optional ByVal p_Sprache As System.Globalization.CultureInfo = Nothing) As String
            Return Me.PrintEngine.getLabel(p_TextKey, p_Sprache)
        End Function

        ''' <summary>
        ''' Die Seiten zum Lastprofil (LP) der Zusammenfassung werden gedruckt, wenn der Verbrauch
        ''' freigeschaltet ist, wie LastprofilDruckenAktiv; das gilt für alle ihre Teile.
        ''' </summary>
        Private Function allow_ZusammenfassungLP1() As Boolean
            Return LastprofilDruckenAktiv
        End Function

        Private Function allow_ZusammenfassungLP4() As Boolean
            Return LastprofilDruckenAktiv
        End Function

        Private Function allow_ZusammenfassungLP4_1() As Boolean
            Return LastprofilDruckenAktiv
        End Function

        Private Function allow_ZusammenfassungLP4_2() As Boolean
            Return LastprofilDruckenAktiv
        End Function

        ''' <summary>Das Deckblatt: die Projektdaten.</summary>
        Private Function druckeDeckblatt(ByVal p_printingArea As RectangleF) As RectangleF
            Return druckeProjektdaten(p_printingArea)
        End Function

        ''' <summary>Die allgemeine Beschreibung unter dem Deckblatt: die Kundendaten.</summary>
        Private Function druckeAllgemeineBeschreibung(ByVal p_printingArea As RectangleF) As RectangleF
            Return druckeKundendaten(p_printingArea)
        End Function

        ''' <summary>Die Daten der Dächer, wie druckeAnlagendaten; True, wenn alle Dächer gedruckt sind.</summary>
        Private Function druckeDachdaten(ByRef p_printingArea As RectangleF) As Boolean
            Return druckeAnlagendaten(p_printingArea)
        End Function

        ''' <summary>Die Daten des gewählten Lastprofils: sein Name.</summary>
        Private Function druckeLastprofildaten(ByVal p_printingArea As RectangleF, ByVal p_mindestHoehe As Single) As RectangleF
            If p_printingArea.Height < p_mindestHoehe Then Return p_printingArea
            Dim hoehe As Single = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("Lastprofil"))
            p_printingArea = PrintEngine.verschiebeBereich(p_printingArea, 0, hoehe)
            Return doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Lastprofil") & ":", m_LastprofilGewaehlt, p_printingArea.Width / 2, "", 0, False)
        End Function

        ''' <summary>Der Abschnitt zum Zählpunkt: seine Überschrift, wenn die Seite noch Platz hat.</summary>
        Private Function druckeEingabeZaehlpunkt(ByVal p_printingArea As RectangleF, ByVal p_mindestHoehe As Single) As RectangleF
            If p_printingArea.Height < p_mindestHoehe Then Return p_printingArea
            Dim hoehe As Single = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText("Zaehlpunkt"))
            Return PrintEngine.verschiebeBereich(p_printingArea, 0, hoehe)
        End Function

        ''' <summary>Name, Adresse und Erreichbarkeit eines Kontakts (der Name nur mit p_mitName).</summary>
        Private Function druckeKontaktdaten(ByVal p_printingArea As RectangleF, ByVal p_kontakt As Galnelio.Kontakt.Kontakt, ByVal p_mitName As Boolean) As RectangleF
            Dim breite As Single = p_printingArea.Width / 2
            If p_kontakt Is Nothing Then Return p_printingArea
            If p_mitName Then
                p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Name") & ":", Trim(p_kontakt.VorName & " " & p_kontakt.Nachname), breite, "", 0, False)
            End If
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Strasse") & ":", Trim(p_kontakt.Strasse & " " & p_kontakt.Hausnummer), breite, "", 0, False)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.getText("Ort") & ":", Trim(p_kontakt.Postleitzahl & " " & p_kontakt.Ort), breite, "", 0, False)
            Return p_printingArea
        End Function

        ''' <summary>
        ''' The name of the roof whose form p_Dach is: the record the lightning-protection block prints now
        ''' (a roof form has no name and is made anew on each read).
        ''' </summary>
        Private Function getDachname(ByVal p_Dach As Object, ByVal p_mitNummer As Boolean) As String
            If p_Dach Is Nothing Then Return String.Empty
            Return m_DDZ(m_AktuellerBlitzschutzIndex).Dachname
        End Function

        ''' <summary>Ein Text in der Sprache des Ausdrucks: der Name des Anwenders bleibt, wie er ist.</summary>
        Private Function Lokalisieren(ByVal p_Text As String, ByVal p_istSchluessel As Boolean) As String
            If p_istSchluessel Then Return PrintEngine.getText(p_Text)
            Return p_Text
        End Function

        ''' <summary>Die Zusammenfassung selbst misst die Spalten ihres Standortblocks (FormCAD.getEigenanteilatx_abs).</summary>
        Private ReadOnly Property FormCAD As PrintRangeZusammenfassung
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Die x-Position rechts neben der Beschriftung p_Text im Bereich (ihre gemessene Breite).</summary>
        Friend Function getEigenanteilatx_abs(ByVal p_auchDrucken As Boolean, ByVal p_printingArea As RectangleF, ByVal p_Text As String) As Single
            Return p_printingArea.Left + PrintEngine.MeasureString(p_Text, m_fontsKey).Width
        End Function

        ''' <summary>Eine Linie oben im Bereich von p_x1 bis p_x2 (vom linken Rand); gibt den Bereich zurück.</summary>
        Private Function doPrintLine(ByVal p_printingArea As RectangleF, ByVal p_x1 As Single, ByVal p_x2 As Single) As RectangleF
            PrintEngine.doPrintLine(Pens.Black, p_printingArea.Left + p_x1, p_printingArea.Top, p_printingArea.Left + p_x2, p_printingArea.Top)
            Return p_printingArea
        End Function

        ''' <summary>Die Last- und Randabstandswerte der Statik, die die Zusammenfassung zeigt (leer, bis die Statik sie setzt).</summary>
        Friend Property Lastwerte As New List(Of Double)
        Friend Property Randabstaende As New List(Of Double)

        Private Function GetWertMinimum() As Double
            Return If(Lastwerte.Count = 0, 0.0, Lastwerte.Min())
        End Function

        Private Function GetWertMaximum() As Double
            Return If(Lastwerte.Count = 0, 0.0, Lastwerte.Max())
        End Function

        Private Function GetWertMittel() As Double
            Return If(Lastwerte.Count = 0, 0.0, Lastwerte.Average())
        End Function

        Private Function GetAbstandMinimum() As Double
            Return If(Randabstaende.Count = 0, 0.0, Randabstaende.Min())
        End Function

        Private Function GetAbstandMaximum() As Double
            Return If(Randabstaende.Count = 0, 0.0, Randabstaende.Max())
        End Function

        ''' <summary>Der Eigenverbrauch ist berechnet, wenn die Zusammenfassung eine Kombination hat.</summary>
        Private Function IstEigenverbrauchBerechnet() As Boolean
            Return m_Kombination IsNot Nothing
        End Function

        ''' <summary>Der Speicher ist dimensioniert, wenn die Kombination einen PV-Speicher hat.</summary>
        Private Function IstSpeicherDimensioniert() As Boolean
            Return m_Kombination IsNot Nothing AndAlso m_Kombination.PVSpeicher IsNot Nothing
        End Function

        ''' <summary>Das Speicherverhältnis wird gezeigt (und außerhalb des Bereichs markiert), wo es berechnet ist.</summary>
        Private Function ZeigeSpeicherverhaeltnis() As Boolean
            Return True
        End Function

        Private Function MarkiereAbweichung() As Boolean
            Return True
        End Function

        ''' <summary>Die Einzelheiten des Speichers (seine Kapazität) werden gezeigt.</summary>
        Private Function SpeicherdetailsAnzeigen() As Boolean
            Return True
        End Function

        ''' <summary>Ein Ertrag ist vorhanden, wenn die Zusammenfassung eine Kombination hat.</summary>
        Private Function isErtragVorhanden() As Boolean
            Return m_Kombination IsNot Nothing
        End Function

        ''' <summary>
        ''' Die Auslastung der Wechselrichter wird geprüft, wenn ein Wert dafür vorliegt; die
        ''' Zusammenfassung hält keinen (Auslastung 0), daher wird nicht geprüft.
        ''' </summary>
        Private Function isAuslastungPruefen() As Boolean
            Return Auslastung > 0
        End Function

        Friend Property Auslastung As Double

        Private Function getAuslastung() As Double
            Return Auslastung
        End Function

        ''' <summary>Der Dämpfungsfaktor des spezifischen Ertrags ohne Verschattung bei optimaler Neigung: 1 (ungedämpft).</summary>
        Private Function Einstrahlung_optimalerNeigung() As Double
            Return 1.0
        End Function

        ''' <summary>Die Größe eines Druckteils der Zusammenfassung (leer, bis ein Druckteil sie setzt).</summary>
        Private NotInheritable Class PrintUnit
            Public Shared Property PrintUnitSummary As SizeF
        End Class

    End Class
End Namespace
