' Validates the inverter edit form before it is saved. A single private function reads the name,
' abbreviation, Id and manufacturer text fields and the numeric fields, then checks them in a
' fixed order: required texts, a project-wide Id uniqueness check, numeric consistency rules, and
' finally dimensions, weight and currents. The first rule that fails marks its control with a
' German message through RequestMark and returns False. The function returns True only when every
' rule passes. Dimensions, weight and currents are only required when Produkt.IstVisible is False.
#Region "Imports"

Imports DMLib.VBATools
Imports Infragistics.Documents.Word
Imports Infragistics.Win.UltraWinGrid

Imports velterex.dto
Imports Galnelio.Artikel
Imports Galnelio.CAD
Imports Galnelio.Dachzeichnung
Imports Galnelio.Druck
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Interface.DB
Imports Galnelio.Practices
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Imports Galnelio.Web
Imports Galnelio.Wirtschaftlichkeit

#End Region

Namespace Global
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

#Region "Methoden"

#Region "CheckValues"

    ''' <summary>
    ''' The function stops at the first failing rule, so each call marks at most one control, and
    ''' the order of the checks decides which message the user sees. For example, if both the name
    ''' and the Id are empty, only ctrTypName is marked.
    ''' </summary>
    Private Function checkValues() As Boolean
        checkValues = False

        Dim Hersteller As String = ctrHersteller.Text
        Dim Name As String = ctrTypName.Text
        Dim Abkuerzung As String = ctrAbkuerzung.Text
        Dim Id As String = ctrInverterID.Text
        Dim Leistung As Double = ctrLeistung.Double
        Dim LeistungMax As Double = ctrLeistungMax.Double
        Dim MinSpannung As Double = ctrMPPMinSpannung.Double
        Dim MaxSpannung As Double = ctrMPPMaxSpannung.Double
        Dim MaxEingangsSpannung As Double = ctrMaxEingSpan.Double
        Dim LeistungPunktNenn As Double = ctrMPPLeistungsPunktNenn.Double
        Dim LeistungPunktMin As Double = ctrMPPLeistungsPunktMin.Double
        Dim WirkungsgradNenn As Double = ctrWirkungsgradNenn.Double
        Dim WirkungsgradMax As Double = ctrWirkungsgradMax.Double
        Dim EnergyEuropäisch As Double = ctrWirkungsgradEuro.Double
        Dim Breite As Double = ctrBreite.Double
        Dim Hoehe As Double = ctrHoehe.Double
        Dim Tiefe As Double = ctrTiefe.Double
        Dim Gewicht As Double = ctrGewicht.Double
        Dim MaximalerAusgangsStrom As Double = ctrMaxAusgangStr.Double
        Dim MaximalerEingangsStrom As Double = ctrMaxEingangStr.Double
        ' The list is cleared before any rule runs, so this validation pass starts from an empty
        ' MarkierteObjekte.
        MarkierteObjekte.Clear()

        Dim dieWechselrichter = LadeAlleVisiblenWechselrichter()

        If Name = "" Then
            ctrTypName.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                   "Bitte machen Sie eine Namensvergabe!")
            Return False
        End If

        If Abkuerzung = "" Then
            ctrAbkuerzung.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                      "Bitte machen Sie eine Namensabkürzungs-Vergabe!")
            Return False
        End If

        If Id = "" Then
            ctrInverterID.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                       "Bitte vergeben sie eine ID!")
            Return False
        End If

        If Hersteller = "" Then
            ctrHersteller.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                      "Bitte geben Sie einen Hersteller an.")
            Return False
        End If

        If ctrHersteller.Text <> "" Then

            ' The Id comparison ignores case through ToLowerInvariant, so "AB-1" and "ab-1"
            ' collide. ReferenceEquals skips the entry that is Produkt itself, so re-saving an
            ' existing inverter with its own Id passes. Only the Ids in
            ' Projektdaten.Wechselrichter are searched.
            Dim dublette = Aggregate i
                           In Projektdaten.Wechselrichter
                           Where (i.Id.ToLowerInvariant = Id.ToLowerInvariant) AndAlso (ReferenceEquals(Produkt, i) = False)
                           Into Any

            If dublette Then
                ctrInverterID.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                          "Diese Id wurde für einen anderen Wechselrichter" & vbNewLine &
                                          "bereits vergeben!")
                Return False
            End If
        End If

        ' A power of exactly 0 counts as not entered. A negative value is not caught by this
        ' check.
        If Leistung = 0 Then
            ctrLeistung.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                    "Bitte machen Sie eine Leistungsangabe")
            Return False
        End If

        ' There is no "0 means unset" exception here. If LeistungMax is left at 0, any positive
        ' Leistung fails, for example 5000 > 0, so the maximum AC power is effectively required.
        If Leistung > LeistungMax Then
            ctrLeistungMax.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                        "Die maximale AC-Leistung ist kleiner als die" & vbNewLine &
                                        "Nennleistung")
            Return False
        End If

        ' A nominal power point of 0 is treated as not entered, and the comparison is skipped. Min
        ' 200 with nominal 0 passes. Min 200 with nominal 150 fails.
        If LeistungPunktMin > LeistungPunktNenn AndAlso LeistungPunktNenn > 0 Then
            ctrMPPLeistungsPunktMin.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                      "Der minimale Leistungspunkt sollte nicht größer als der nominale Leistungspunkt sein.")
            Return False
        End If

        ' The same "0 means not entered" rule applies to the upper bound, but the mark goes on the
        ' maximum voltage field rather than the minimum.
        If MinSpannung > MaxSpannung AndAlso MaxSpannung > 0 Then
            ctrMPPMaxSpannung.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                          "Die minimale Spannung sollte nicht größer als die maximale Spannung sein!")
            Return False
        End If

        ' Here the tested field itself may be 0 to skip the check. Otherwise it must be at least
        ' the maximum MPP voltage. Equal values pass, while 800 against 850 fails.
        If MaxEingangsSpannung > 0 AndAlso MaxEingangsSpannung < MaxSpannung Then
            ctrMaxEingSpan.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                        "Die maximale Eingangsspannung sollte größer als die maximale MPP Spannung sein!.")
            Return False
        End If

        ' Efficiencies follow the same pattern: a maximum of 0 disables the comparison, and a
        ' nominal value above a positive maximum is rejected.
        If WirkungsgradNenn > WirkungsgradMax AndAlso WirkungsgradMax > 0 Then
            ctrWirkungsgradMax.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                           "Der maximale Wirkungsgrad sollte nicht kleiner" & vbNewLine &
                                           "als der Nennwirkungsgrad sein!")
            Return False
        End If

        ' The condition rejects a European efficiency above a positive maximum efficiency, and
        ' marks the European field.
        If EnergyEuropäisch > WirkungsgradMax AndAlso WirkungsgradMax > 0 Then
            ctrWirkungsgradEuro.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                            "Der Europäische Wirkungsgrad sollte nicht kleiner" & vbNewLine &
                                            "wie der maximale Wirkungsgrad sein!")
            Return False
        End If

        ' The four dimension and weight checks share one rule: 0 means missing, and it only blocks
        ' saving while Produkt.IstVisible is False. When IstVisible is True, zeros are accepted.
        If Breite = 0 AndAlso Not Produkt.IstVisible Then
            ctrBreite.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                    "Bitte machen Sie eine Breitenangabe!")
            Return False
        End If

        If Hoehe = 0 AndAlso Not Produkt.IstVisible Then
            ctrHoehe.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                    "Bitte machen Sie eine Höhenangabe!")
            Return False
        End If

        If Tiefe = 0 AndAlso Not Produkt.IstVisible Then
            ctrTiefe.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                    "Bitte machen Sie eine Tiefenangabe!")
            Return False
        End If

        If Gewicht = 0 AndAlso Not Produkt.IstVisible Then
            ctrGewicht.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                    "Bitte machen Sie eine Gewichtangabe!")
            Return False
        End If

        ' Both current checks use the same IstVisible condition as the dimension checks above.
        If MaximalerAusgangsStrom = 0 AndAlso Not Produkt.IstVisible Then
            ctrMaxAusgangStr.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                         "Bitte erfassen Sie einen maximale Ausgangsstrom!")
            Return False
        End If

        If MaximalerEingangsStrom = 0 AndAlso Not Produkt.IstVisible Then
            ctrMaxEingangStr.RequestMark("Konnte nicht gespeichert werden." & vbNewLine &
                                         "Bitte erfassen Sie einen maximale Eingangsstrom!")
            Return False
        End If


        ' This line is reached only after every rule above has passed without returning.
        checkValues = True
    End Function

#End Region

#End Region

End Class
End Namespace
