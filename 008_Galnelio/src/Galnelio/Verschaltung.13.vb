' Builds readable summary strings for a Verschaltung from its terminal list, power ratio, junction
' box text, inverter and distributor stages. Both functions grow one result string step by step,
' joining pieces with String.Concat. The first lists the terminals, and the second adds the ratio,
' optional inverter type and stage counts. Neither changes any state.
Imports System.Xml.Serialization
Imports Galnelio.Typ.Enumeration
Imports Datentypen
Imports Galnelio.Typ

Namespace Galnelio
Partial Public Class Verschaltung
    Implements Galnelio.[Interface].Strangverschaltung.IVerschaltung, IXmlSerializable


#Region "Variablen"

#End Region


#Region "Funktionen"

    ''' <summary>
    ''' Starts with the count, so two terminals give "2 Anschlussklemme(n):". Each terminal is then
    ''' appended directly, with no separator between entries.
    ''' </summary>
    Public Function ToStringAnschlussklemmen() As String
        Dim ergebnis As String = String.Empty
        Dim anschlussklemme As Anschlussklemme = Nothing
        Dim array() As String

        ergebnis = ergebnis & Me.Anschlussliste.Count.ToString("0") & " Anschlussklemme(n):"

        For Each anschlussklemme In Me.Anschlussliste.ToArray
            ' A Nothing entry still counts toward the number above, but adds a placeholder text
            ' instead of its values.
            If anschlussklemme IsNot Nothing Then
                array = New String(4) {}
                array(0) = ergebnis

                array(1) = anschlussklemme.Anzeigewert.ToString
                array(2) = ": am Verbraucher "
                ' CInt turns AmVerbraucher into a whole number before it becomes text.
                array(3) = CInt(anschlussklemme.AmVerbraucher).ToString

                array(4) = " ()"
                ergebnis = String.Concat(array)
            Else
                ergebnis &= " - keine Anschlussklemme"
            End If
        Next


        Return ergebnis
    End Function


    ''' <summary>
    ''' The inverter type is added only when p_zeigeWRTyp is True and an inverter is assigned.
    ''' </summary>
    Public Function ToStringAnschlussklemmenUndZuebhoer(ByVal p_zeigeWRTyp As Boolean) As String
        Dim ergebnis As String = String.Empty
        Dim array(4) As String

        array(0) = ergebnis
        array(1) = " - Leistungsverhältnis PpvStc / PdcMax: "
        ' The ratio is computed with the argument 1D and shown with two decimals, so 87.456
        ' becomes "87.46".
        array(2) = Me.calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D).ToString("0.00")
        array(3) = " % belegt / - frei"
        array(4) = Me.ToStringJunctionbox
        ergebnis = String.Concat(array)

        If p_zeigeWRTyp AndAlso Me.Wechselrichter IsNot Nothing Then
            ergebnis = ergebnis & " / " & Me.Wechselrichter.Typbezeichnung
        End If

        ' Stage details are listed only when Summe_Anschluesse is above zero. Each stage that is
        ' set adds "Anzahl x Bezeichnung; ".
        Dim v As Integer = Summe_Anschluesse()
        If v > 0 Then
            ergebnis = ergebnis & " - " & v.ToString("0") & " Anschlussklemmen am Wechselrichter für JB / WI / Freischalter"

            If Me.m_DCFreischalterStufe IsNot Nothing Then
                array = New String(4) {}
                array(0) = ergebnis
                array(1) = CStr(Me.m_DCFreischalterStufe.Anzahl)
                array(2) = " x "
                array(3) = CStr(Me.m_DCFreischalterStufe.Bezeichnung)
                array(4) = "; "
                ergebnis = String.Concat(array)
            End If

            If Me.m_ModulverteilerStufe1 IsNot Nothing Then
                array = New String(4) {}
                array(0) = ergebnis
                array(1) = CStr(Me.m_ModulverteilerStufe1.Anzahl)
                array(2) = " x "
                array(3) = CStr(Me.m_ModulverteilerStufe1.Bezeichnung)
                array(4) = "; "
                ergebnis = String.Concat(array)
            End If

            If Me.m_ModulverteilerStufe2 IsNot Nothing Then
                array = New String(4) {}
                array(0) = ergebnis
                array(1) = CStr(Me.m_ModulverteilerStufe2.Anzahl)
                array(2) = " x "
                array(3) = CStr(Me.m_ModulverteilerStufe2.Bezeichnung)
                array(4) = "; "
                ergebnis = String.Concat(array)
            End If
        Else
            ' Used when the terminal sum is zero or negative.
            ergebnis &= " - keine Anschlussklemmen am Wechselrichter vorhanden."
        End If

        Return ergebnis
    End Function

#End Region


End Class

End Namespace
