Imports System.IO
Imports Galnelio.Helper
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Welvotia.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Wirtschaftlichkeit
Imports System.Text


Partial Friend Module ModDatenbankGarleRen

#Region "Helfermethoden für die Aktuelle Datenbank"
    ''' <summary>
    ''' Erzeugt eine Liste aller betreffenden und funktionierenden Module unserer GarleRen Datenbank
    ''' </summary>
    Friend Sub erzeugeHerstellerListeAllerBetreffendenModule()

        Dim dictGarleRenModule As Dictionary(Of String, GarleRenModul) = get_GarleRen_PVscout_Zuordnung_aus_CSV()

        '######################################################
        ' Zeitaufwendig!!!!!!!!!!!!!!!!!
        '######################################################
        Dim solcalModule As List(Of PVModul) = getPVModulDatabase()

        Dim umbenannteNeueModule As String() = New String(7) {}
        umbenannteNeueModule(0) = "Alpin Technologie GmbH|Alpin Technologie GmbH|AT125-P156-6"
        umbenannteNeueModule(1) = ""
        umbenannteNeueModule(2) = ""
        umbenannteNeueModule(3) = ""
        umbenannteNeueModule(4) = ""
        umbenannteNeueModule(5) =
            "AXITEC Energy|AXIblackpremium HC|40/AP-xxxHC (5BB)"
        umbenannteNeueModule(6) = ""
        umbenannteNeueModule(7) = ""

        'Jetzt schreiben wir eine Liste mit allen betreffenden Herstellern!
        Dim betreffendePVScoutModuleMitSolCal As New List(Of String)(umbenannteNeueModule)
        For Each key As String In dictGarleRenModule.Keys
            ' The keys are the article numbers of the PV modules that the table assigns. A number is
            ' added only if it is not already in the list, so the fixed entries are not added twice.
            If (Not betreffendePVScoutModuleMitSolCal.Contains(key)) Then
                betreffendePVScoutModuleMitSolCal.Add(key)
            End If
        Next

        Dim betreffendeSolcalModule As New List(Of PVModul)
        ' Rows follow the database order, not the list order; every database module whose number
        ' is in the list gets its own row.
        For Each pvMod As PVModul In solcalModule
            If (betreffendePVScoutModuleMitSolCal.Contains(pvMod.getArtikelnummer())) Then
                betreffendeSolcalModule.Add(pvMod)
            End If
        Next

        ' Append is False, so each run replaces the previous list; a path starting with a
        ' backslash is rooted at the current drive.
        Dim stwStreamWriter As New StreamWriter("\Listen\HerstellerListe_Pruefungen.csv",
                                                False, System.Text.Encoding.UTF8)
        Try

            Dim kopfzeile As String = ""
            stwStreamWriter.WriteLine(kopfzeile)

            ' Fields are written unquoted, so a "#" inside a value would split that field into two
            ' columns.
            Dim separator As String = "#"
            For Each einPVModul As PVModul In betreffendeSolcalModule
                'Jetzt suchen wir uns alle relevanten Daten zusammen und geben sie aus:
                Dim myTempStringBuilder As New StringBuilder()

                'Artikelnummer
                myTempStringBuilder.Append(einPVModul.Artikelnummer)
                myTempStringBuilder.Append(separator)

                'Hersteller
                myTempStringBuilder.Append(einPVModul.Hersteller.ToString())
                myTempStringBuilder.Append(separator)

                'Bezeichnung
                myTempStringBuilder.Append(einPVModul.Bez(1))
                myTempStringBuilder.Append(separator)

                'Laenge
                myTempStringBuilder.Append(einPVModul.Laenge)
                myTempStringBuilder.Append(separator)

                'Breite
                myTempStringBuilder.Append(einPVModul.Breite)
                myTempStringBuilder.Append(separator)

                'Flaeche
                myTempStringBuilder.Append(einPVModul.Flaeche)
                myTempStringBuilder.Append(separator)

                'Technologie-Typ
                myTempStringBuilder.Append(einPVModul.Technologie)
                ' The weight is the last field and has no separator after it, so each row has eight
                ' fields and seven separators.
                myTempStringBuilder.Append(separator)

                'Gewicht
                myTempStringBuilder.Append(einPVModul.Gewicht)

                'Jetzt die Zeile in die Datei schreiben
                stwStreamWriter.WriteLine(myTempStringBuilder.ToString())
            Next

        Finally
            ' Close flushes the buffered rows to the file.
            stwStreamWriter.Close()
        End Try

    End Sub


    ''' <summary>
    ''' The Object is converted to Artikel at run time; Nothing passes through, and any other type
    ''' raises InvalidCastException.
    ''' </summary>
    Public Function ConvertVerblechungArtikelToArtikel(p_blech As Object) As Galnelio.Artikel.Artikel
        Return p_blech
    End Function

    Public Function ConvertAllgemeinArtikelToArtikel(p_Allgemein As Object) As Galnelio.Artikel.Artikel
        Return p_Allgemein
    End Function

    Public Function ConvertBuegelToArtikel(p_Buegel As Object) As Galnelio.Artikel.Artikel
        Return p_Buegel
    End Function

    Public Function ConvertProfilToArtikel(p_Profil As Object) As Galnelio.Artikel.Artikel
        Return p_Profil
    End Function

    ''' <summary>
    ''' Erzeugt eine originale Datenbank (baut auf der Originalen Datenbank mit einem Handlingsplan auf)
    ''' </summary>
    Friend Sub erzeugeOriginaleDatenbank()
        ' Alle Hinweise für den Umbau/Umbennung der Module hier!
        Welvotia.Importer.Importer.convertiereModuleUmbenennungen()
    End Sub
#End Region

End Module
