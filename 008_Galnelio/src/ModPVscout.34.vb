' Finds the data file for a PV location, reads irradiance frequency classes and coordinates from
' it, and builds weather input from database raw data. getKlartextStream first remaps the ID and
' name through changeStandortID, then tries the name and then the ID, each as a plain-text and
' then an encrypted file, then scans the folder for a matching prefix. If all of these fail, it
' returns an empty stream. getEinstrahlungsHaefigkeitenarray opens that stream from the shared
' folder, passes it to Standort.getEinstrahlungsdaten and closes it, and getLeistung_Wmin and the
' per-roof dictionary build on it. getuebergabe reads g_projekt and database raw data to fill a
' WetSynService transfer object.
Imports System.IO
Imports ALVAVEL.Ertrag

Imports velterex.dto
Imports ReportPrintingFramework
Imports Galnelio
Imports Galnelio.Auslegung.ZweiAchser
Imports Galnelio.Auslegung.ZweiAchser.Algorithmen
Imports Galnelio.Auslegung.ZweiAchser.Pool
Imports Galnelio.Auslegung.ZweiAchser.Verschattung

Partial Public Module ModPVscout

    ''' <summary>Die Standortdateien im Klartext sind in der Codepage des Systems geschrieben.</summary>
    Private ReadOnly StandortEncoding As System.Text.Encoding = System.Text.Encoding.Default

    ''' <summary>Der Ordner der Standortdateien mit Trennzeichen am Ende.</summary>
    Private ReadOnly Property KlarTextStandortePath As String
        Get
            ' The array and stream lookups and the coordinate readers in this module take their
            ' folder from this property.
            Return Galnelio.StandortListe.PfadStandorteInklSlash
        End Get
    End Property

    ''' <summary>Die Endung der Standortdateien, verschlüsselt oder im Klartext.</summary>
    Private Function getDateiendung(ByVal p_verschluesselt As Boolean) As String
        ' False gives the plain-text extension and True the encrypted one; getKlartextStream tries
        ' both for every candidate.
        Return Galnelio.StandortListe.getDateierweiterungDerStandortDateien(p_verschluesselt)
    End Function

    ''' <summary>Die Datei des Standorts (Kennung oder Name) mit ihrer Endung im Standortordner.</summary>
    Private Function ConvertID2File(ByVal p_PfadStandorte As String, ByVal p_Standort As String, ByVal p_Dateiendung As String) As String
        ' The location string and the extension are joined without any separator, and only then
        ' combined with the folder.
        Return Path.Combine(p_PfadStandorte, p_Standort & p_Dateiendung)
    End Function

    ''' <summary>
    ''' bei Weiterentwicklung sönderbedingung hinzufügen
    ''' </summary>
    ''' <param name="r_StandortID"></param>
    ''' <param name="r_StandortName"></param>
    ''' <remarks></remarks>
    Public Sub changeStandortID(ByRef r_StandortID As String, ByRef r_StandortName As String)
        ' Each check sees the values left by the checks before it, but no replacement here matches
        ' a later check, so at most one rule applies; IDs not listed pass through unchanged.
        If r_StandortID = "ID_01" Then
            r_StandortID = "ID_02"
            r_StandortName = "Name_01"
        End If
        If r_StandortID = "ID_03" Then
            r_StandortID = "ID_04"
            r_StandortName = "Name_02"
        End If
        If r_StandortID = "ID_05" Then
            r_StandortID = "ID_06"
            ' The name is set to the new ID here, so the name-based lookup in getKlartextStream
            ' searches for that ID first.
            r_StandortName = "ID_06"
        End If
        If r_StandortID = "ID_07" Then
            r_StandortID = "ID_08"
            r_StandortName = "Name_03"
        End If
        If r_StandortID = "ID_09" Then
            r_StandortID = "ID_10"
            r_StandortName = "Name_04"
        End If
        If r_StandortID = "ID_11" Then
            r_StandortID = "ID_12"
            r_StandortName = "ID_12"
        End If
        If r_StandortID = "ID_13" Then
            r_StandortID = "ID_14"
            r_StandortName = "ID_14"
        End If
        If r_StandortID = "ID_15" Then
            ' The ID stays the same in this case and the two below; only the name is replaced.
            r_StandortID = "ID_15"
            r_StandortName = "Name_05"
        End If
        If r_StandortID = "ID_16" Then
            r_StandortID = "ID_16"
            r_StandortName = "Name_06"
        End If
        If r_StandortID = "ID_17" Then
            r_StandortID = "ID_17"
            r_StandortName = "Name_07"
        End If
        ' These last four cases need both the ID and the name to match; the ID alone is not
        ' enough.
        If r_StandortID = "ID_18" And r_StandortName = "ID_19" Then
            r_StandortID = "ID_19"
            r_StandortName = "Name_08"
        End If
        If r_StandortID = "ID_20" And r_StandortName = "ID_21" Then
            r_StandortID = "ID_22"
            r_StandortName = "Name_09"
        End If
        If r_StandortID = "ID_20" And r_StandortName = "ID_23" Then
            r_StandortID = "ID_22"
            r_StandortName = "Name_10"
        End If
        If r_StandortID = "ID_20" And r_StandortName = "ID_24" Then
            r_StandortID = "ID_24"
            r_StandortName = "Name_11"
        End If
    End Sub


    ''' <summary>
    ''' giebt den Standortstream zurück; falls keiner gefunden wird, einen leeren Standortstream
    ''' </summary>
    ''' <param name="p_PfadStandorte">Pfad zu den Standortdateien (Ort)</param>
    ''' <param name="r_StandortID">Bezeichnung des Standorts (im Dateisystem)</param>
    ''' <returns>Standortstream</returns>
    ''' <remarks></remarks>
    Public Function getKlartextStream(p_PfadStandorte As String, ByRef r_StandortID As String, ByRef r_StandortName As String) As Galnelio.Standort.StandortStream
        Dim s_Pfad As String
        Dim s_Pfad1 As String
        Dim s_Pfad2 As String
        Dim s_Pfad3 As String

        Dim di As DirectoryInfo
        Dim streamStandort As Galnelio.Standort.StandortStream
        Dim arrInfo() As FileInfo
        Dim i As Integer

        ' This runs before any lookup and writes back through ByRef, so the caller's ID and name
        ' hold the replaced values afterward.
        changeStandortID(r_StandortID, r_StandortName)

        ' The name is tried before the ID, and for each one the plain-text file wins over the
        ' encrypted one if both exist.
        s_Pfad = ConvertID2File(p_PfadStandorte, r_StandortName, getDateiendung(False))
        s_Pfad1 = ConvertID2File(p_PfadStandorte, r_StandortName, getDateiendung(True))
        If File.Exists(s_Pfad) Then
            ' The third argument lets StreamReader detect the encoding from a byte-order mark and
            ' fall back to the system code page otherwise.
            Return New Galnelio.Standort.StandortStream(New StreamReader(s_Pfad, StandortEncoding, True), r_StandortName)
        ElseIf File.Exists(s_Pfad1) Then
            ' Encrypted files are read through g_SerializerStandorte, and its result is used
            ' directly as the reader.
            Return New Galnelio.Standort.StandortStream(CType(g_SerializerStandorte.Deserialize(s_Pfad1, False), StreamReader), r_StandortName)
        End If

        s_Pfad2 = ConvertID2File(p_PfadStandorte, r_StandortID, getDateiendung(False))
        s_Pfad3 = ConvertID2File(p_PfadStandorte, r_StandortID, getDateiendung(True))
        ' When found by ID, the stream is labelled with the ID instead of the name.
        If File.Exists(s_Pfad2) Then
            Return New Galnelio.Standort.StandortStream(New StreamReader(s_Pfad2, StandortEncoding, True), r_StandortID)
        ElseIf File.Exists(s_Pfad3) Then
            Return New Galnelio.Standort.StandortStream(CType(g_SerializerStandorte.Deserialize(s_Pfad3, False), StreamReader), r_StandortID)
        End If

        ' Versucht, den Standort unter den Dateien des Standortordners zu finden
        Try
            ' Any exception in the scan, such as a missing folder, is caught and leads to the
            ' empty stream at the end.
            di = New DirectoryInfo(p_PfadStandorte)
            arrInfo = di.GetFiles()
            i = 0

            While i < arrInfo.Length
                ' The first file, in GetFiles order, whose name starts with the location name is
                ' taken; an empty name matches the first file.
                If arrInfo(i).Name.StartsWith(r_StandortName) Then
                    ' The file is read through the serializer whatever its extension, and its
                    ' label is the file name with the encrypted extension removed.
                    streamStandort = New Galnelio.Standort.StandortStream(CType(g_SerializerStandorte.Deserialize(Path.Combine(p_PfadStandorte, arrInfo(i).Name), False), StreamReader), arrInfo(i).Name.Replace(getDateiendung(True), ""))
                    Return streamStandort
                End If

                i = i + 1
            End While
        Catch ex As Exception

        End Try

        ' A Nothing reader with an empty label is the not-found result, so callers must check
        ' Stream before using it.
        Return New Galnelio.Standort.StandortStream(Nothing, "")

    End Function

    Public Function getLeistung_Wmin(p_StandortID As String, p_StandortName As String, p_Neigung_grad As Integer, p_Ausrichtung_grad As Integer) As Integer
        Dim Leistung_Wmin As Integer
        Dim HäufMax As Integer
        Dim arrHäufigkeit() As Integer
        Dim Faktor As Integer

        ' A Nothing array from the lookup gives 0 watts.
        arrHäufigkeit = getEinstrahlungsHaefigkeitenarray(p_StandortID, p_StandortName, p_Neigung_grad, p_Ausrichtung_grad)
        If (arrHäufigkeit Is Nothing) Then
            Return 0
        End If
        ' Only the first class decides whether the sum is computed; e.g. {0, 5, 2} returns 0
        ' although later classes are nonzero.
        If arrHäufigkeit(0) > 0 Then
            Leistung_Wmin = 0
            ' Every class is weighted by its index plus one; e.g. {3, 5, 2} gives
            ' 1*3 + 2*5 + 3*2 = 19.
            HäufMax = arrHäufigkeit.Length - 1
            For Faktor = 0 To HäufMax
                Leistung_Wmin += (Faktor + 1) * arrHäufigkeit(Faktor)
            Next
            Return Leistung_Wmin
        End If
        Return 0
    End Function

    Public Function getEinstrahlungsHaefigkeitenarray(p_StandortID As String, p_StandortName As String, p_Neigung_grad As Integer, p_Ausrichtung_grad As Integer) As Integer()
        Dim streamEingabe As StreamReader
        Dim arrHäufigkeit() As Integer = Nothing

        ' The ID and name are local copies here, so the replacements made by changeStandortID do
        ' not reach callers of this method.
        streamEingabe = getKlartextStream(KlarTextStandortePath, p_StandortID, p_StandortName).Stream

        ' The reader may be Nothing when no file was found; it is passed on as it is.
        arrHäufigkeit = Galnelio.Standort.Standort.getEinstrahlungsdaten(streamEingabe, p_Neigung_grad, p_Ausrichtung_grad)

        ' This method is the only holder of the reader, so it closes it here, and the null check
        ' covers the not-found case.
        If Not streamEingabe Is Nothing Then
            streamEingabe.Close()
        End If
        Return arrHäufigkeit
    End Function

    Public Function getEinstrahlungsHaeufigkeitenarray() As Dictionary(Of String, List(Of Integer))
        ' Returns Nothing if the project, its location or the current roof is missing.
        If Not g_projekt Is Nothing AndAlso Not g_projekt.Standort Is Nothing AndAlso Not getAktuellesDach() Is Nothing Then

            Dim d_array As New Dictionary(Of String, List(Of Integer))
            Dim s_key As String

            For Each dach In getDachInfoListe()
                ' Roofs with the same tilt and orientation share one key, e.g. 30|180 (the key the
                ' yield calculation and getTemperatrurarray use), and only the first entry is kept.
                s_key = dach.Neigung & "|" & dach.Ausrichtung
                ' One unreadable roof makes the whole result Nothing and discards the arrays
                ' already collected; this check reads the file for every roof, even one whose key
                ' already exists.
                If getEinstrahlungsHaefigkeitenarray(g_projekt.Standort.ID, g_projekt.Standort.IDKomplett, CInt(dach.Neigung), CInt(dach.Ausrichtung)) Is Nothing Then
                    Return Nothing
                End If
                If Not d_array.ContainsKey(s_key) Then
                    ' ToList stores the array as a list under the tilt and orientation key.
                    d_array.Add(s_key, getEinstrahlungsHaefigkeitenarray(g_projekt.Standort.ID, g_projekt.Standort.IDKomplett, CInt(dach.Neigung), CInt(dach.Ausrichtung)).ToList)
                End If
            Next
            Return d_array
        Else
            Return Nothing
        End If
    End Function


    Public Function getStandortBreitengrad_Grad(p_StandortID As String) As Single
        Dim Standort As Galnelio.Standort.Standort = Nothing

        ' The ID is used as given, without the remapping that changeStandortID applies to stream
        ' lookups.
        Standort = New Galnelio.Standort.Standort(KlarTextStandortePath, p_StandortID)
        If Not Standort Is Nothing Then
            Return Standort.getBreitengrad_Grad
        Else
            Return Single.MinValue
        End If
    End Function

    Public Function getStandortLaengengrad_Grad(p_StandortID As String) As Single
        Dim Standort As Galnelio.Standort.Standort = Nothing

        ' This does the same as the latitude reader but returns the longitude.
        Standort = New Galnelio.Standort.Standort(KlarTextStandortePath, p_StandortID)
        If Not Standort Is Nothing Then
            Return Standort.getLaengengrad_Grad
        Else
            Return Single.MinValue
        End If
    End Function

    Private Function getuebergabe(Optional p_StandortIDKomplett As String = "") As Galnelio.WetSynService.ZeitschritteUebergabe
        Dim uebergabe As Galnelio.WetSynService.ZeitschritteUebergabe
        Dim rohdaten As ALVAVEL.Ertrag.Rohdaten = Nothing

        ' An empty argument means the project's location; a project without location has no raw
        ' data.
        If p_StandortIDKomplett = "" AndAlso g_projekt.Standort Is Nothing Then
            Return Nothing
        ElseIf p_StandortIDKomplett = "" Then
            rohdaten = CType(getRohdatenAusDB(g_projekt.Standort.IDKomplett), ALVAVEL.Ertrag.Rohdaten)
        Else
            rohdaten = CType(getRohdatenAusDB(p_StandortIDKomplett), ALVAVEL.Ertrag.Rohdaten)
        End If
        ' With no raw data for the location, the caller gets Nothing instead of a partly filled
        ' transfer object.
        If rohdaten Is Nothing Then
            Return Nothing
        End If

        ' The raw data part copies the cloud distribution and coordinates as they are and converts
        ' irradiance and temperatures through getValues.
        uebergabe = New Galnelio.WetSynService.ZeitschritteUebergabe
        uebergabe.Rohdaten = New Galnelio.WetSynService.Rohdaten
        uebergabe.Rohdaten.Wolkenverteilung = rohdaten.Wolkenverteilung
        uebergabe.Rohdaten.Standortkoordinaten = rohdaten.Standortkoordinaten
        uebergabe.Rohdaten.Einstrahlungsdaten = getValues(rohdaten.Einstrahlungen)
        uebergabe.Rohdaten.Temperaturwerte = getValues(rohdaten.Temperaturen)

        uebergabe.ZeitschritteParameter = New Galnelio.WetSynService.ZeitschritteParameter
        ' Albedo is fixed at 0.2, and tilt and orientation are both 0 instead of coming from a
        ' roof; the span is always one year.
        uebergabe.ZeitschritteParameter.Albedo = 0.2
        uebergabe.ZeitschritteParameter.Neigung = 0.0
        uebergabe.ZeitschritteParameter.Zeitzone = rohdaten.Zeitzone
        uebergabe.ZeitschritteParameter.Ausrichtung = 0.0
        uebergabe.ZeitschritteParameter.Stuetzstellendichte = CInt(rohdaten.Stuetzstellendichte)
        ' The year goes through Integer before becoming text, e.g. a value of 7 becomes "7".
        uebergabe.ZeitschritteParameter.Startjahr = CStr(CInt(rohdaten.Jahr))
        If uebergabe.ZeitschritteParameter.Startjahr Is Nothing Then
            uebergabe.ZeitschritteParameter.Startjahr = CStr(1)
        End If
        uebergabe.ZeitschritteParameter.HoeheUeberNormalNull = CDbl(rohdaten.HNN)
        uebergabe.ZeitschritteParameter.AnzahlJahre = 1

        Return uebergabe
    End Function

End Module
