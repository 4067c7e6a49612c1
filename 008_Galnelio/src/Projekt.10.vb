' Builds cable lengths and connector lists for the wirings (Verschaltungen) of a combination
' inside the partial Projekt class. The length functions walk each wiring's Streckenlisten and add
' up only METERWARE routes whose cable cross-section matches the requested one. The two connector
' routines work on every wiring that has cabling and route lists. Each first empties that wiring's
' SteckerBuchseListe, creating the list only when needed, and then fills it again from the routes.
' As a result, calling either routine again rebuilds the entries rather than adding to them.
Option Explicit On
Option Strict On

Imports Galnelio
Imports System.Xml.Serialization
Imports Galnelio.Interface.Typen
Imports Galnelio.Interface.Modul
Imports Galnelio.Interface.Wechselrichter
Imports Galnelio.Interface
Imports Galnelio.Auslegung.Generator
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Speicher
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.Eigenverbrauch.Speicher

Partial Public Class Projekt

#Region "Kombination"


    ''' <summary>
    ''' Returns the given count unchanged.
    ''' </summary>
    Private Function get_AnzahlKabelstraekcen(ByVal p_anzahl As Integer) As Integer
        Return p_anzahl
    End Function

    ''' <summary>
    ''' Sums the per-wiring totals from getKabellaengeVonKombination in list order. An empty list
    ''' gives 0.
    ''' </summary>
    Private Function getKabellaengeVonKombinationen(ByVal p_mArrVerschaltungen As List(Of Auslegung.Verschaltung), ByVal p_Nennquerschnitt As Double) As Decimal
        Dim l_KabelLaenge As Decimal = 0
        For i = 0 To p_mArrVerschaltungen.Count - 1
            l_KabelLaenge += Me.getKabellaengeVonKombination(p_mArrVerschaltungen(i), p_Nennquerschnitt)
        Next
        Return l_KabelLaenge
    End Function
    Private Function getKabellaengeVonKombination(ByVal p_mArrVerschaltungen As Auslegung.Verschaltung, ByVal p_Nennquerschnitt As Double) As Decimal
        ' Left at its default of 0, so a wiring with no cabling or no route lists contributes
        ' nothing.
        Dim l_KabelLaenge As Decimal
        If p_mArrVerschaltungen Is Nothing Then
            Return l_KabelLaenge
        End If
        If p_mArrVerschaltungen.Verkabelung Is Nothing OrElse p_mArrVerschaltungen.Verkabelung.getStreckenlisten Is Nothing Then
            Return l_KabelLaenge
        End If
        For Each l_Streckenliste As Auslegung.Verkabelung.StreckeList In p_mArrVerschaltungen.Verkabelung.getStreckenlisten.ToArray()
            For Each l_Strecke As Auslegung.Verkabelung.Strecke In l_Streckenliste.ToArray()
                ' Skips every route type other than METERWARE.
                If l_Strecke.StreckenTyp <> Galnelio.Typ.Strecke.METERWARE Then
                    Continue For
                End If
                ' Compares the Double cross-sections for exact equality, so only routes whose
                ' cable has exactly the requested value are counted.
                If p_Nennquerschnitt <> l_Strecke.Kabel.Nennquerschnitt_mm2 Then
                    Continue For
                End If
                ' Each matching route counts twice its length. For example, routes of 12.5 m and 4
                ' m add 25 + 8 = 33.
                l_KabelLaenge = CDec(l_KabelLaenge + 2 * l_Strecke.Laenge)
            Next
        Next
        Return l_KabelLaenge
    End Function
    ''' <summary>
    ''' Berechnet die Anzahl der Buchsen und Stecker für eine Alvavel-Kombination
    ''' </summary>
    Private Sub calcbuchsenundSteckerAlvavel(ByVal p_kombination As Auslegung.Kombination.Data)
        Dim l_mArrVerschaltungen As Auslegung.Verschaltung
        Dim l_mArrStrecke As Auslegung.Verkabelung.StreckeList

        Dim l_StartVerbinder As Artikel.Verbindung = Nothing
        Dim l_EndVerbinder As Artikel.Verbindung = Nothing
        Dim l_SteckerBuchse As Stufe.SteckerBuchse
        ' Every wiring returned for the combination gets its connector list rebuilt independently.
        For Each l_mArrVerschaltungen In p_kombination.getVerschaltungen(False)
            If l_mArrVerschaltungen.Verkabelung Is Nothing Then
                Continue For
            End If
            If l_mArrVerschaltungen.Verkabelung.getStreckenlisten Is Nothing Then
                Continue For
            End If
            ' Emptying existing entries first keeps repeated calculations from accumulating
            ' duplicate connector pairs.
            If l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe IsNot Nothing Then
                l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe.SteckerBuchsen.Clear()
            End If
            For Each l_mArrStrecke In l_mArrVerschaltungen.Verkabelung.getStreckenlisten.ToArray()
                ' Each route list gets a fresh MC4 pair, with a plug as end connector and a socket
                ' as start connector.
                l_EndVerbinder = New Artikel.Verbindung(Galnelio.Typ.Anschluss.MC4, Galnelio.Typ.Stecker.STECKER)
                l_StartVerbinder = New Artikel.Verbindung(Galnelio.Typ.Anschluss.MC4, Galnelio.Typ.Stecker.BUCHSE)

                If l_EndVerbinder IsNot Nothing AndAlso l_StartVerbinder IsNot Nothing Then
                    ' One entry per route list carries that list's cross-section and a count of
                    ' twice its route count. For example, a list with 3 routes yields an entry
                    ' with count 6.
                    l_SteckerBuchse = New Stufe.SteckerBuchse(l_StartVerbinder, l_EndVerbinder, l_mArrStrecke.Nennquerschnitt, l_mArrStrecke.ToArray().GetLength(0) * 2)

                    ' The connector list is created lazily, only when the first entry has to be
                    ' added.
                    If l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe Is Nothing Then
                        l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe = New Artikel.SteckerBuchseListe
                    End If
                    l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe.addSteckerBuchsen(l_SteckerBuchse)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Berechnet die Anzahl der Buchsen und Stecker für eine Buderus-Kombination.
    ''' </summary>
    Private Sub calcbuchsenundSteckerBuderus(ByVal p_kombination As Auslegung.Kombination.Data)
        Dim l_mArrVerschaltungen As Auslegung.Verschaltung
        Dim l_mArrStrecke As Auslegung.Verkabelung.StreckeList
        Dim l_StartVerbinder As Artikel.Verbindung = Nothing
        ' Running counter shared across all wirings and route lists of the combination; it is
        ' never reset between them.
        Dim l_anzbuchsen As Integer = 0
        Dim l_EndVerbinder As Artikel.Verbindung = Nothing
        Dim l_SteckerBuchse As Stufe.SteckerBuchse

        Dim l_ArrStrecke As IStrecke()


        For Each l_mArrVerschaltungen In p_kombination.getVerschaltungen(False)
            If l_mArrVerschaltungen.Verkabelung Is Nothing Then
                Continue For
            End If
            If l_mArrVerschaltungen.Verkabelung.getStreckenlisten Is Nothing Then
                Continue For
            End If
            If l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe IsNot Nothing Then
                l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe.SteckerBuchsen.Clear()
            End If
            For Each l_mArrStrecke In l_mArrVerschaltungen.Verkabelung.getStreckenlisten.ToArray()
                l_ArrStrecke = l_mArrStrecke.ToArray()

                ' Unlike the MC4 variant, one entry is added per individual route rather than per
                ' route list.
                For Each l_Strecke As IStrecke In l_ArrStrecke
                    l_EndVerbinder = New Artikel.Verbindung("")
                    l_StartVerbinder = New Artikel.Verbindung("")

                    If l_EndVerbinder IsNot Nothing AndAlso l_StartVerbinder IsNot Nothing Then
                        ' The end connector is passed first, the counter goes into the third
                        ' argument, and each entry has a count of 1. For example, two wirings with
                        ' two routes each give entries with counter values 0, 1, 2 and 3.
                        l_SteckerBuchse = New Stufe.SteckerBuchse(l_EndVerbinder, l_StartVerbinder, l_anzbuchsen, 1)

                        If l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe Is Nothing Then
                            l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe = New Artikel.SteckerBuchseListe
                        End If
                        l_mArrVerschaltungen.Verkabelung.SteckerBuchseListe.addSteckerBuchsen(l_SteckerBuchse)
                        ' Advances only after an entry has been added, so the counter equals the
                        ' number of entries produced so far.
                        l_anzbuchsen += 1
                    End If
                Next
            Next

        Next
    End Sub



#End Region

End Class
