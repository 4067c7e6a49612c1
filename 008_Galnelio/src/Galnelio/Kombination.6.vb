' Derives summary figures for one combination of PV system wirings from its list of Verschaltung
' entries: string count, module and inverter maker and type, inverter tallies, module count, AC
' and PV power totals, performance ratio and specific yield. Most methods walk
' m_arrVerschaltungen, while the string count and the maker/type lookups read the Verschaltungen
' property instead. Per-entry figures come from the Verschaltung methods, and inverters come from
' getWechselrichter cast to Wechselrichter. m_arrVerschaltungenWieOft is read with the same index
' as m_arrVerschaltungen and multiplies or reports how often an entry occurs. The weighted results
' divide by calcGesamtPVLeistung_W and return 0 when that total is zero.
Imports PVscout.Artikel
Imports System.Linq
Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung.Struktur.Enums
Imports Galnelio.Interface
Imports Galnelio.Interface.Strangverschaltung

Namespace Galnelio
Partial Public Class Kombination
    Implements IXmlSerializable, [Interface].Strangverschaltung.Kombination.IData



    ''' <summary>
    ''' Sums berechneAnzahlStraenge over all entries; an empty list gives 0.
    ''' </summary>
    Public Function getAnzahlStraenge() As Int32
        Dim AnzahlStraenge As Int32 = 0
        For Each verschaltung As Verschaltung In Me.Verschaltungen
            ' Each Verschaltung is counted once, without its occurrence count.
            AnzahlStraenge += verschaltung.berechneAnzahlStraenge()
        Next
        Return AnzahlStraenge
    End Function


    ''' <summary>
    ''' Only the first entry's PV module is consulted, so modules used in later entries never show
    ''' up here. A Nothing list, an empty list or a missing module all yield an empty string.
    ''' </summary>
    Public Function getPVModulHersteller() As String
        If Not Verschaltungen Is Nothing Then
            If Verschaltungen.Count >= 1 Then
                If Not Verschaltungen(0).PVModul Is Nothing Then
                    Return Verschaltungen(0).PVModul.Hersteller
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function


    ''' <summary>
    ''' Same lookup as getPVModulHersteller, returning Typ instead of Hersteller.
    ''' </summary>
    Public Function getPVModulTyp() As String
        If Not Verschaltungen Is Nothing Then
            If Verschaltungen.Count >= 1 Then
                If Not Verschaltungen(0).PVModul Is Nothing Then
                    Return Verschaltungen(0).PVModul.Typ
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function

    ''' <param name="p_Index">0-basierend</param>
    Public Function getWechselrichterHersteller(ByVal p_Index As Int32) As String
        ' p_Index is checked only against the upper bound: with Count 2, p_Index 2 already yields
        ' an empty string, as does an entry without an inverter.
        If Not Verschaltungen Is Nothing Then
            If Verschaltungen.Count > p_Index Then
                If Not Verschaltungen(p_Index).getWechselrichter Is Nothing Then
                    Return CType(Verschaltungen(p_Index).getWechselrichter, Wechselrichter).Hersteller
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function

    ''' <param name="p_Index">0-basierend</param>
    Public Function getWechselrichterTyp(ByVal p_Index As Int32) As String
        If Not Verschaltungen Is Nothing Then
            If Verschaltungen.Count > p_Index Then
                If Not Verschaltungen(p_Index).getWechselrichter Is Nothing Then
                    Return CType(Verschaltungen(p_Index).getWechselrichter, Wechselrichter).Typ
                Else
                    Return String.Empty
                End If
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function

    ''' <param name="p_Index">0-basierend</param>
    Public Function getWechselrichterTypWr(ByVal p_Index As Int32) As Wechselrichter
        ' Same bounds and null checks as getWechselrichterTyp, but returns the Wechselrichter
        ' itself and Nothing where those return an empty string.
        If Not Verschaltungen Is Nothing Then
            If Verschaltungen.Count > p_Index Then
                If Not Verschaltungen(p_Index).getWechselrichter Is Nothing Then
                    Return CType(Verschaltungen(p_Index).getWechselrichter, Wechselrichter)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Gibt alle in der Kombination enthaltenen Wechselrichter zurück.
    ''' </summary>
    Public Function getWechselrichterAlle() As Wechselrichter()
        If Not Me.m_arrVerschaltungen Is Nothing Then

            ' Entries whose getWechselrichter returns Nothing are filtered out, so the array holds
            ' one inverter per remaining entry, independent of m_arrVerschaltungenWieOft.
            Dim result = (From v In m_arrVerschaltungen Where v.getWechselrichter IsNot Nothing Select CType(v.getWechselrichter, Wechselrichter)).ToList

            ' ToList never yields Nothing, so the check that matters is Count: no inverters at all
            ' returns Nothing rather than an empty array, and callers must test for that.
            If result IsNot Nothing AndAlso result.Count > 0 Then
                Return result.ToArray
            End If
        End If
        Return Nothing

    End Function


    ''' <summary>
    ''' Finds the p_index-th entry (0-based) that has an inverter and a non-zero occurrence count,
    ''' fills the ByRef values from it and returns True. Example: A (WieOft 2), B (no inverter), C
    ''' (WieOft 0), D (WieOft 3): p_index 0 gives A with 2, p_index 1 gives D with 3, p_index 2
    ''' returns False and leaves the ByRef values untouched.
    ''' </summary>
    Public Function getHerstellerTypAnzahlWechselrichter(ByVal p_index As Int32, ByRef r_Hersteller As String, ByRef r_Typ As String, ByRef r_Anzahl As Int32) As Boolean
        If Not Me.m_arrVerschaltungen Is Nothing Then
            Dim index As Int32 = 0
            Dim end_index As Int32 = Me.m_arrVerschaltungen.Count - 1
            For AnzahlWrIndex As Int32 = 0 To end_index
                If Not Me.m_arrVerschaltungen(AnzahlWrIndex) Is Nothing Then
                    Dim wr As Wechselrichter = Nothing
                    wr = CType(Me.m_arrVerschaltungen(AnzahlWrIndex).getWechselrichter, Wechselrichter)
                    If wr Is Nothing Then
                        Continue For
                    End If
                    If Me.m_arrVerschaltungenWieOft(AnzahlWrIndex) = 0 Then
                        Continue For
                    Else
                        ' index counts only entries that passed both skips, so p_index numbers
                        ' valid entries, not raw positions.
                        If index = p_index Then
                            r_Hersteller = CType(Me.m_arrVerschaltungen(AnzahlWrIndex).getWechselrichter, Wechselrichter).Hersteller
                            r_Typ = CType(Me.m_arrVerschaltungen(AnzahlWrIndex).getWechselrichter, Wechselrichter).Typ
                            r_Anzahl = Me.m_arrVerschaltungenWieOft(AnzahlWrIndex)
                            Return True
                        End If
                        index += 1
                    End If
                End If
            Next
        End If
        Return False
    End Function


    ''' <summary>
    ''' Returns the number of entries, regardless of occurrence counts or missing inverters; any
    ''' exception, such as a Nothing list, yields 0.
    ''' </summary>
    Public Function calcAnzahlWechselrichter() As Int32
        Try
            Return Me.m_arrVerschaltungen.Count
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Berechnet die Anzahl und den Typ der Wr, gibt eine Hashtable zurück, wobei der Key aus dem Typnamen besteht, der Value aus der Anzahl
    ''' Ist keine Verschaltung vorhanden, wird "Nothing" zurückgegeben.
    ''' </summary>
    Public Function calcAnzahlUndTypWechselrichter() As System.Collections.Hashtable
        If Me.m_arrVerschaltungen Is Nothing Then
            Return Nothing
        End If

        ' Keys are Typ strings, and each entry with an inverter adds 1: types X, X, Y give {X: 2,
        ' Y: 1}. An existing but empty list returns an empty Hashtable, not Nothing.
        Dim result As System.Collections.Hashtable = New System.Collections.Hashtable
        For Each verschaltung As Verschaltung In Me.m_arrVerschaltungen

            If verschaltung IsNot Nothing AndAlso verschaltung.getWechselrichter IsNot Nothing Then
                ' Entries without an inverter are skipped. Each entry adds 1, independent of
                ' m_arrVerschaltungenWieOft.
                Dim Typ As String = CType(verschaltung.getWechselrichter, Wechselrichter).Typ

                If result.ContainsKey(Typ) Then
                    ' Hashtable values are stored as boxed Objects, hence CInt before adding.
                    result(Typ) = CInt(result(Typ)) + 1
                Else
                    result.Add(Typ, 1)
                End If
            End If

        Next
        Return result
    End Function


    Public Function calcAnzahlPVModule() As Int32
        Dim AnzahlPVModule As Int32 = 0
        ' Requires m_arrVerschaltungenWieOft to have at least as many elements as
        ' m_arrVerschaltungen, since both are read with the same index.
        Dim end_index As Int32 = Me.m_arrVerschaltungen.Count - 1
        For VerschaltungIndex As Int32 = 0 To end_index
            ' Each entry's module count is multiplied by its occurrence count: 20 modules with
            ' WieOft 3 contribute 60.
            AnzahlPVModule += Me.m_arrVerschaltungen(VerschaltungIndex).berechneAnzahlPVModule() * Me.m_arrVerschaltungenWieOft(VerschaltungIndex)
        Next
        Return AnzahlPVModule
    End Function


    Public Function calcGesamtACNennLeistung() As Decimal
        Dim gesamtACLeistung As Decimal = 0
        ' No entry is filtered out here, so each entry must return an inverter for the cast result
        ' to be read; each entry counts once, without WieOft.
        For Each verschaltung As Verschaltung In Me.m_arrVerschaltungen
            gesamtACLeistung += CType(verschaltung.getWechselrichter, Wechselrichter).ACNennleistung
        Next
        Return gesamtACLeistung
    End Function


    Public Function calcGesamtACMaxLeistung() As Decimal
        Dim gesamtACMax As Decimal = 0
        ' Same per-entry summation as calcGesamtACNennLeistung, using ACMaxLeistung.
        For Each verschaltung As Verschaltung In Me.m_arrVerschaltungen
            gesamtACMax += CType(verschaltung.getWechselrichter, Wechselrichter).ACMaxLeistung
        Next
        Return gesamtACMax
    End Function

    ''' <summary>
    ''' Berechnet die Gesamtleistung aller Verschaltungen als Decimal (in Watt, also 1-basierend).
    ''' </summary>
    Public Function calcGesamtPVLeistung_W() As Decimal
        Dim PVLeistung As Decimal = 0
        ' Sums each entry's PV power in watts, once per entry, without the WieOft multiplier; the
        ' weighted methods below divide by this total.
        For Each verschaltung As Verschaltung In Me.m_arrVerschaltungen
            PVLeistung += verschaltung.calcGesamtPVLeistung_W()
        Next
        Return PVLeistung
    End Function


    Public Function calcPerformanceRatio(ByRef p_arrEinstrahlung As Int32(), ByVal p_arrMittTemperaturen As Decimal()) As Decimal
        Dim result As Decimal = 0
        For Each verschaltung As Verschaltung In Me.m_arrVerschaltungen
            ' The stored ratio is used only when strictly between 60 and 100; otherwise it is
            ' recomputed from irradiance and temperatures.
            If verschaltung.PerformanceRatio_prozent <= 60 OrElse verschaltung.PerformanceRatio_prozent >= 100 Then
                result += verschaltung.calcPerformanceRatio_prozent(p_arrEinstrahlung, p_arrMittTemperaturen) * verschaltung.calcGesamtPVLeistung_W()
            Else
                result += verschaltung.PerformanceRatio_prozent * verschaltung.calcGesamtPVLeistung_W()
            End If
        Next
        ' The result is the power-weighted mean: 5000 W at a stored 80 and 3000 W recomputed to 72
        ' give (400000 + 216000) / 8000 = 77. Zero total power returns 0 instead of dividing; the
        ' total is recomputed on each call.
        If Me.calcGesamtPVLeistung_W = 0 Then
            Return 0
        Else
            Return (result / Me.calcGesamtPVLeistung_W)
        End If
    End Function


    ''' <summary>
    ''' Berechnet den gesamt Ertrag in kWh/kWp
    ''' </summary>
    ''' <remarks>21.01.2010</remarks>
    Public Function calcSpezErtrag_kWh_pro_kW(ByRef p_arrEinstrahlung As Int32(), ByVal p_arrMittTemperaturen As Decimal(), ByVal p_abriegelung_Faktor As Double) As Int32
        Dim gesamtErtrag As Decimal = 0
        For Each verschaltung As Verschaltung In Me.m_arrVerschaltungen
            ' A factor below 1 selects the damped yield. In both branches a stored non-zero yield
            ' is reused, and only a zero value triggers calculation.
            If p_abriegelung_Faktor < 1 Then
                If verschaltung.EnergieErtragGedaempft = 0 Then
                    gesamtErtrag += verschaltung.calcEnergieErtrag_ProzentGedaempft_kWh(p_arrEinstrahlung, p_arrMittTemperaturen, p_abriegelung_Faktor)
                Else
                    gesamtErtrag += verschaltung.EnergieErtragGedaempft
                End If
            Else
                If verschaltung.EnergieErtragUndedaempft = 0 Then
                    gesamtErtrag += verschaltung.calcEnergieErtrag_kWh(p_arrEinstrahlung, p_arrMittTemperaturen)
                Else
                    gesamtErtrag += verschaltung.EnergieErtragUndedaempft
                End If
            End If
        Next
        ' Zero total power returns 0 rather than dividing by zero.
        If Me.calcGesamtPVLeistung_W = 0D Then
            Return 0
        Else
            ' Converts watts to kWp before dividing: 7600 kWh at 8000 W gives 7600 / 8 = 950.
            ' Math.Round on Decimal rounds midpoints to even, so 950.5 becomes 950.
            Return CInt(Math.Round(gesamtErtrag / (Me.calcGesamtPVLeistung_W / 1000D)))
        End If
    End Function
End Class
End Namespace
