' Validates the inverter form's input fields: part-load efficiency values against the maximum
' efficiency, the DC input cross-section range, and cos phi against the open project's version.
' Each check colours its control red on failure or white (Window colour for the cross-sections) on
' success, and returns a Boolean. On most failures it also posts a text through
' setStatus(m_toString(key)); cos phi uses a status monitor entry instead. checkEtaKurve_3 runs
' the seven per-point checks and then overwrites all their colours with one shared colour, so its
' colouring is what remains visible.
Imports Galnelio.Berechnung
Imports Galnelio.Typ
Imports Galnelio.Controls

Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

#Region "Deklaration"

#Region "Felder"

#End Region

#End Region

#Region "Funktionen"

#Region "Prüffunktionen"

    ''' <summary>
    ''' Prüft, ob der Wirkungsgrad bei 10% Teillast größer 0 und nicht größer als der maximale Wirkungsgrad ist.
    ''' </summary>
    Private Function checkEta10_3() As Boolean
        Dim ergebnis As Boolean
        ergebnis = True
        ' A positive value is compared with EtaMax only when EtaMax is also positive, so with
        ' EtaMax at 0 any positive value passes. Example: Eta10 = 95 and EtaMax = 96 gives white
        ' and True; Eta10 = 97 gives red, a status text and False.
        If Eta10.getValueAsDecimal(0D) > 0 Then
            If EtaMax.getValueAsDecimal(0D) > 0 Then
                If EtaMax.getValueAsDecimal(0D) < Eta10.getValueAsDecimal(0D) Then
                    Eta10.BackColor = Color.Red
                    setStatus(m_toString("FrmWechselrichterEta10"))
                    ergebnis = False
                End If
            End If
            If ergebnis Then
                Eta10.BackColor = Color.White
            End If
            Return ergebnis
        Else
            ' A value of 0 or below fails without a status text; checkEtaKurve_3 counts this as a
            ' missing point.
            Eta10.BackColor = Color.Red
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prüft, ob der Wirkungsgrad bei 20% Teillast größer 0 und nicht größer als der maximale Wirkungsgrad ist.
    ''' </summary>
    Private Function checkEta20_3() As Boolean
        Dim ergebnis As Boolean
        ergebnis = True
        If Eta20.getValueAsDecimal(0D) > 0 Then
            If EtaMax.getValueAsDecimal(0D) > 0 Then
                If EtaMax.getValueAsDecimal(0D) < Eta20.getValueAsDecimal(0D) Then
                    Eta20.BackColor = Color.Red
                    setStatus(m_toString("FrmWechselrichterEta20"))
                    ergebnis = False
                End If
            End If
            If ergebnis Then
                Eta20.BackColor = Color.White
            End If
            Return ergebnis
        Else
            Eta20.BackColor = Color.Red
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rule as the 10% and 20% checks, applied to the 30% field.
    ''' </summary>
    Private Function checkEta30_3() As Boolean
        Dim ergebnis As Boolean
        ergebnis = True
        If Eta30.getValueAsDecimal(0D) > 0 Then
            If EtaMax.getValueAsDecimal(0D) > 0 Then
                If EtaMax.getValueAsDecimal(0D) < Eta30.getValueAsDecimal(0D) Then
                    Eta30.BackColor = Color.Red
                    setStatus(m_toString("FrmWechselrichterEta30"))
                    ergebnis = False
                End If
            End If
            If ergebnis Then
                Eta30.BackColor = Color.White
            End If
            Return ergebnis
        Else
            Eta30.BackColor = Color.Red
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rule applied to the 50% field.
    ''' </summary>
    Private Function checkEta50_3() As Boolean
        Dim ergebnis As Boolean
        ergebnis = True
        If Eta50.getValueAsDecimal(0D) > 0 Then
            If EtaMax.getValueAsDecimal(0D) > 0 Then
                If EtaMax.getValueAsDecimal(0D) < Eta50.getValueAsDecimal(0D) Then
                    Eta50.BackColor = Color.Red
                    setStatus(m_toString("FrmWechselrichterEta50"))
                    ergebnis = False
                End If
            End If
            If ergebnis Then
                Eta50.BackColor = Color.White
            End If
            Return ergebnis
        Else
            Eta50.BackColor = Color.Red
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same rule applied to the 100% field.
    ''' </summary>
    Private Function checkEta100_3() As Boolean
        Dim ergebnis As Boolean
        ergebnis = True
        If Eta100.getValueAsDecimal(0D) > 0 Then
            If EtaMax.getValueAsDecimal(0D) > 0 Then
                If EtaMax.getValueAsDecimal(0D) < Eta100.getValueAsDecimal(0D) Then
                    Eta100.BackColor = Color.Red
                    setStatus(m_toString("FrmWechselrichterEta100"))
                    ergebnis = False
                End If
            End If
            If ergebnis Then
                Eta100.BackColor = Color.White
            End If
            Return ergebnis
        Else
            Eta100.BackColor = Color.Red
            Return False
        End If
    End Function

    ''' <summary>
    ''' Die Wirkungsgradkurve ist in Ordnung, wenn entweder alle Punkte korrekt oder keiner angegeben ist.
    ''' </summary>
    Private Function checkEtaKurve_3() As Boolean
        ' Every point check always runs; none is skipped after a failure, so each field is
        ' re-evaluated and counted as either correct or failed.
        Dim ergebnis As Boolean
        Dim fehler As Integer
        Dim korrekt As Integer
        Dim farbe As Color

        ergebnis = True
        korrekt = 0
        fehler = 0

        If checkEta5_3() Then
            korrekt = korrekt + 1
        Else
            fehler = fehler + 1
        End If

        If checkEta10_3() Then
            korrekt = korrekt + 1
        Else
            fehler = fehler + 1
        End If

        If checkEta20_3() Then
            korrekt = korrekt + 1
        Else
            fehler = fehler + 1
        End If

        If checkEta30_3() Then
            korrekt = korrekt + 1
        Else
            fehler = fehler + 1
        End If

        If checkEta50_3() Then
            korrekt = korrekt + 1
        Else
            fehler = fehler + 1
        End If

        If checkEta75_3() Then
            korrekt = korrekt + 1
        Else
            fehler = fehler + 1
        End If

        If checkEta100_3() Then
            korrekt = korrekt + 1
        Else
            fehler = fehler + 1
        End If

        ' The curve is accepted when all seven points pass or all seven fail, which means fully
        ' given or fully empty. Example: all empty gives korrekt = 0 and fehler = 7, so the result
        ' is True. Three valid points with four empty gives 3 and 4, so the result is False.
        If korrekt = 0 Or fehler = 0 Then
            farbe = Color.White
            Eta100.BackColor = Color.White
            ergebnis = True
        Else
            farbe = Color.Red
            setStatus(m_toString("FrmWechselrichterEtaKurve"))
            ergebnis = False
        End If

        ' These assignments replace the colours the single checks just set. In a mixed case even
        ' valid points turn red; when all points are empty, the fields turn white.
        Eta5.BackColor = farbe
        Eta75.BackColor = farbe
        Eta10.BackColor = farbe
        Eta20.BackColor = farbe
        Eta30.BackColor = farbe
        Eta50.BackColor = farbe
        Eta100.BackColor = farbe

        Return ergebnis

    End Function

    Private Function checkMinEingangsQuerschnitt() As Boolean
        ' Compares list positions, so the ordering of the two combo boxes' items defines
        ' "smaller". With no selection the index is -1, which passes as a minimum and fails as a
        ' maximum whenever a minimum is chosen.
        If Dc_Min_Eingang.SelectedIndex <= Dc_Max_Eingang.SelectedIndex Then
            Dc_Min_Eingang.BackColor = SystemColors.Window
            Return True
        Else
            Dc_Min_Eingang.BackColor = Color.Red
            setStatus(m_toString("FrmWechselrichterQuerschnitt"))
            Return False
        End If
    End Function

    Private Function checkMaxEingangsQuerschnitt() As Boolean
        ' Same condition as the minimum check, but this one colours only the maximum box. Both
        ' checks are needed to mark both controls.
        If Dc_Min_Eingang.SelectedIndex <= Dc_Max_Eingang.SelectedIndex Then
            Dc_Max_Eingang.BackColor = SystemColors.Window
            Return True
        Else
            Dc_Max_Eingang.BackColor = Color.Red
            setStatus(m_toString("FrmWechselrichterQuerschnitt"))
            Return False
        End If
    End Function

    Private Function checkCosPhi() As Boolean
        Dim projektVersion As Double
        Dim fehler As Boolean

        projektVersion = ModPVscout.g_projekt.Version
        fehler = False

        ' Empty text is an error for every project version.
        If String.IsNullOrEmpty(Me.cosPhi.Text) Then
            fehler = True
        ElseIf projektVersion >= 4 AndAlso projektVersion < 15 AndAlso CDbl(Me.cosPhi.Text) > 1 Then
            fehler = True
        ElseIf projektVersion >= 15 AndAlso CDbl(Me.cosPhi.Text) > 1 Then
            fehler = True
        End If

        If fehler Then
            ' On failure, a COSPHIZUGROSS entry is added to the status monitor instead of a
            ' setStatus text.
            addMonitorObjekt(New StatusMonitor.Objekt(StatusMonitor.Message.COSPHIZUGROSS, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
            Me.cosPhi.BackColor = Color.Red
            Return False
        Else
            ' Removal passes a newly built object with the same three arguments as the one added.
            ' Clearing the entry therefore depends on how the monitor matches objects.
            removeMonitorObjekt(New StatusMonitor.Objekt(StatusMonitor.Message.COSPHIZUGROSS, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
            Me.cosPhi.BackColor = Color.White
            Return True
        End If
    End Function

#End Region

#End Region

End Class
