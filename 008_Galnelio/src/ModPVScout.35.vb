' Gathers weather series, site coordinates and monthly temperatures for the project in g_projekt,
' and reacts to a module-type choice in the main dialog. Roofs are keyed by tilt and orientation
' joined with "|", so roofs with the same pair share one entry. The fifteen-minute series come
' from one weather-synthesis service call per new key and are cached in two module-level
' dictionaries that outlive each call. Most routines return Nothing or zero coordinates when the
' project, its site or the current roof is missing.
Option Strict Off
Option Explicit On

Imports Galnelio.Typ
Imports System.Linq.Enumerable
Imports Galnelio.Berechnung.BerechnungsAPI
Imports PVscout.BerechnungsAPI
Imports Galnelio
Imports System.Math
Imports GUI
Imports PVscout.My.Resources
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports PVscout.Dachzeichnung
Imports System.Collections.Generic

Partial Public Module ModPVscout

#Region "Membervariablen"

    ''' <summary>
    ''' Key format "Neigung|Ausrichtung", e.g. tilt 30 and orientation 180 give "30|180"; it is
    ''' filled in step with s_Temperatur under the same keys.
    ''' </summary>
    Private s_Einstrahlung As Dictionary(Of String, List(Of Double))
    Private s_Temperatur As Dictionary(Of String, List(Of Double))
#End Region


#Region "Funktionen"


    ''' <summary>
    ''' Copies the values in the dictionary's enumeration order and drops the keys.
    ''' </summary>
    Private Function getValues(p_Dict As Dictionary(Of Integer, Double)) As Double()
        Dim liste As New List(Of Double)
        liste.AddRange(From n In p_Dict Select n.Value)
        Return liste.ToArray
    End Function

    ''' <summary>
    ''' Skips roofs whose key is already cached, so duplicate or repeated roofs cost no service
    ''' call. The shared dictionaries themselves are returned, so they also hold entries from
    ''' earlier calls and not only the roofs asked for.
    ''' </summary>
    Public Function getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher(p_Dachinfolist As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)) As Tuple(Of Dictionary(Of String, List(Of Double)), Dictionary(Of String, List(Of Double)))
        Dim uebergabe = getuebergabe("")
        If Not g_projekt Is Nothing AndAlso Not g_projekt.Standort Is Nothing AndAlso Not getAktuellesDach() Is Nothing AndAlso Not uebergabe Is Nothing Then
            For Each di In p_Dachinfolist
                Dim dachstring = di.Neigung & "|" & di.Ausrichtung
                If Not s_Einstrahlung.ContainsKey(dachstring) Then
                    ' Each call writes this roof's tilt and orientation onto the shared uebergabe
                    ' object before querying.
                    Dim e = GetWetterDatenFuenfZehnMinutenWerte(uebergabe, di.Neigung, di.Ausrichtung)
                    s_Einstrahlung.Add(dachstring, e.Item1)
                    s_Temperatur.Add(dachstring, e.Item2)
                End If
            Next
            Return New Tuple(Of Dictionary(Of String, List(Of Double)), Dictionary(Of String, List(Of Double)))(s_Einstrahlung, s_Temperatur)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The passed object must be a ZeitschritteUebergabe or the casts fail; its tilt and
    ''' orientation are overwritten, so they keep the last roof's values afterwards.
    ''' </summary>
    Private Function GetWetterDatenFuenfZehnMinutenWerte(p_Uebergabe As Object, p_Neigung As Double, p_Ausrichtung As Double) As Tuple(Of List(Of Double), List(Of Double))
        Dim _service = New Galnelio.WetSynService.service
        Dim r = New Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe

        ' The service writes its results into r, so it has to be injected before
        ' GetZeitschritteFuenfZehnMinuten runs; the lists are then read from r, not from a return
        ' value.
        _service.Inject(r)

        CType(p_Uebergabe, Galnelio.WetSynService.ZeitschritteUebergabe).ZeitschritteParameter.Neigung = p_Neigung
        CType(p_Uebergabe, Galnelio.WetSynService.ZeitschritteUebergabe).ZeitschritteParameter.Ausrichtung = p_Ausrichtung

        _service.GetZeitschritteFuenfZehnMinuten(p_Uebergabe)
        Dim direkt = r.GesamtSchiefeEbende.ToList
        Return New Tuple(Of List(Of Double), List(Of Double))(r.GesamtSchiefeEbende.ToList, r.Temperatur.ToList)
    End Function


    ''' <summary>
    ''' The zone is set to 1 on every path; both coordinates fall back to 0 when there is no
    ''' project, site or current roof.
    ''' </summary>
    Public Sub getStandortdaten(ByRef r_zone As Integer, ByRef r_geoBreitengrad_grad As Double, ByRef r_geoLaengengrad_grad As Double)

        r_zone = 1

        If g_projekt Is Nothing Then
            r_geoBreitengrad_grad = 0
            r_geoLaengengrad_grad = 0
            Exit Sub
        End If

        If g_projekt.getStandort Is Nothing OrElse getAktuellesDach() Is Nothing Then
            r_geoBreitengrad_grad = 0
            r_geoLaengengrad_grad = 0
            Exit Sub
        End If

        r_geoBreitengrad_grad = g_projekt.getStandort.Breite
        r_geoLaengengrad_grad = g_projekt.getStandort.Laenge

    End Sub

    ''' <summary>
    ''' Chooses the file-extension pattern for location files depending on whether they are
    ''' encrypted.
    ''' </summary>
    Public Function getDateierweiterungDerStandortDateien(p_cryptedFiles As Boolean) As String
        If (p_cryptedFiles) Then
            Return ""
        End If

        Return "*"

    End Function

    ''' <summary>
    ''' Reads the site's mean monthly temperatures from its location file and maps each distinct
    ''' roof key to that list. Every key gets the same List instance, so a change through one key
    ''' shows under all keys.
    ''' </summary>
    Public Function getTemperatrurarray() As Dictionary(Of String, List(Of Double))

        Dim streamMittlereTemp As System.IO.StreamReader

        Dim mittlereMonatsTemp As Decimal()
        Dim temperaturarray = New List(Of Double)
        Dim dict = New Dictionary(Of String, List(Of Double))
        If g_projekt.Standort Is Nothing Then
            Return Nothing
        End If
        streamMittlereTemp = getKlartextStream(Galnelio.StandortListe.PfadStandorteInklSlash, g_projekt.Standort.ID, g_projekt.Standort.IDKomplett).Stream
        Try
            mittlereMonatsTemp = Galnelio.Standort.Standort.getMittTemperaturwerte(streamMittlereTemp)
        Finally
            If Not streamMittlereTemp Is Nothing Then streamMittlereTemp.Close()
        End Try
        If mittlereMonatsTemp Is Nothing Then Return Nothing


        For Each m In mittlereMonatsTemp
            temperaturarray.Add(m)
        Next
        For Each datsel In getDachInfoListe()
            Dim dachstring = datsel.Neigung & "|" & datsel.Ausrichtung
            If Not dict.ContainsKey(dachstring) Then
                dict.Add(dachstring, temperaturarray)
            End If
        Next

        Return dict

    End Function

    ''' <summary>
    ''' Gives the current roof an empty MiniModul when it has none, so the Equals check below has an
    ''' object to call.
    ''' </summary>
    Public Sub g_dlgMain_UserAuswahlModultypCanched_holeWerteVonGui(sender As Object, p_PVModul As PVModul)

        Dim neueDaten As DatenDachzeichnung = Nothing
        Try
            If Not getAktuellesDach() Is Nothing AndAlso getAktuellesDach.MiniModul Is Nothing Then
                getAktuellesDach.MiniModul = New PVModul()
            End If

            ' The inner test also needs no current roof, so a changed module on an existing roof
            ' adds nothing here. With no roof and a drawing selected, either a new drawing
            ' numbered 0 or a copy of the selected drawing is added, then tab 0 is made current.
            If getAktuellesDach() Is Nothing OrElse Not getAktuellesDach.MiniModul.Equals(p_PVModul) Then
                If getAktuellesDach() Is Nothing AndAlso TypeOf g_dlgMain.UserAuswahlModultyp.SelectedItem Is GUI.PVGenerator.UserDachZeichnung Then
                    If CType(g_dlgMain.UserAuswahlModultyp.SelectedItem, GUI.PVGenerator.UserDachZeichnung).DatenDachZ Is Nothing Then
                        neueDaten = New DatenDachzeichnung()
                        neueDaten.Nummer = 0
                        g_projekt.Dachzeichnungen.Add(neueDaten)
                        SetAktuelleTabwerte(0)
                    Else
                        g_projekt.Dachzeichnungen.Add(CType(g_dlgMain.UserAuswahlModultyp.SelectedItem, GUI.PVGenerator.UserDachZeichnung).DatenDachZ.Kopie(CType(g_dlgMain.UserAuswahlModultyp.SelectedItem, GUI.PVGenerator.UserDachZeichnung).DatenDachZ.Bezeichnung, False, True))
                        SetAktuelleTabwerte(0)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Module
