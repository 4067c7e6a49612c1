' Loads the Calnovia article lists from XML into module-level fields on first use and keeps them
' cached for later calls. Each list getter deserializes from the database path, sets the
' manufacturer ID, and applies availability and prices only when that feature is active. Lookup
' overloads scan a cached list for the first entry that matches an article number or clamp
' criteria. The helpers either clear the cached fields, or clear and immediately refill them.
#Region "Imports"

Imports LVSBauart
Imports Calnovia.Artikel
Imports Calnovia.Artikel.Schiene
Imports Calnovia.Artikel.Stuetze
Imports Calnovia.Artikel.Schraube
Imports Calnovia.Typ
Imports Galnelio.Statik
Imports Galnelio.Helper
Imports Galnelio.Konfiguration
Imports Galnelio.Interface.ToolTools
Imports Galnelio.Interface.Daten.Artikel
Imports Galnelio.Interface.Projektierung
Imports Galnelio.Interface.Projektierung.Spezifikation
Imports Galnelio.Interface
Imports Galnelio.Diagramm
Imports System.Linq.Enumerable
Imports Calnovia.Artikel.Diagramm
Imports Galnelio.Sprache
Imports Calnovia.Artikel.DachkantenProfil
Imports Calnovia.Artikel.IDachkantenProfil

#End Region
Partial Module ModDatenbankCalnovia
#Region "Felder"
#End Region

#Region "Sub's und Funktionen"
#Region "Database"

    ''' <summary>
    ''' The list is read again whenever the field is Nothing or empty. If the XML yields no entries,
    ''' every call therefore deserializes the file again.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionCalnovia() As List(Of Unterkonstruktion)
        If Database_UnterkonstruktionCalnovia Is Nothing OrElse (Database_UnterkonstruktionCalnovia.Count = 0) Then
            Database_UnterkonstruktionCalnovia = New List(Of Unterkonstruktion)
            XML.Serialisation(Of List(Of Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_UnterkonstruktionCalnovia, XML.enumSerialisationType.XML, True)
            SetzeLive_HerstellerID(Database_UnterkonstruktionCalnovia)
            ' Availability and new prices are applied only while PreiseUndVerfügbarkeitAktiv
            ' returns True. Otherwise the entries keep the values that were deserialized.
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_UnterkonstruktionCalnovia, True)
                SetNeuePreiseAusDb(Database_UnterkonstruktionCalnovia, True)
            End If
        End If
        Return Database_UnterkonstruktionCalnovia
    End Function


    ''' <summary>
    ''' Does a linear scan of the cached list and returns the first entry with an equal article
    ''' number, or Nothing if none matches. The parameter has no declared type, so the comparison is
    ''' resolved at run time.
    ''' </summary>
    Public Function getDatabaseUnterkonstruktionCalnovia(ByVal p_ArtikelNummer) As Unterkonstruktion
        Dim k_DBUnterkosntruktion As List(Of Unterkonstruktion) = getDatabaseUnterkonstruktionCalnovia()
        Dim tmpReturn As Unterkonstruktion = Nothing
        For Each DBZeile As Unterkonstruktion In k_DBUnterkosntruktion
            If p_ArtikelNummer = DBZeile.ArtikelNummer Then
                tmpReturn = DBZeile
                Exit For
            End If
        Next
        Return tmpReturn
    End Function

    ''' <summary>
    ''' Uses the same load-once rule as the substructure getter. Here the rule applies to the clamp
    ''' list.
    ''' </summary>
    Public Function getDatabaseKlemmenCalnovia() As List(Of Klemme)
        If DatabaseCalnovia_Klemmen Is Nothing OrElse (DatabaseCalnovia_Klemmen.Count = 0) Then
            DatabaseCalnovia_Klemmen = New List(Of Klemme)
            XML.Serialisation(Of List(Of Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, DatabaseCalnovia_Klemmen, XML.enumSerialisationType.XML, True)
            SetzeLive_HerstellerID(DatabaseCalnovia_Klemmen)
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(DatabaseCalnovia_Klemmen, True)
                SetNeuePreiseAusDb(DatabaseCalnovia_Klemmen, True)
            End If
        End If

        Return DatabaseCalnovia_Klemmen
    End Function

    ''' <summary>
    ''' Returns the first clamp whose article number equals the argument, or Nothing when no clamp
    ''' matches.
    ''' </summary>
    Public Function getDatabaseKlemmenCalnovia(ByVal p_ArtikelNummer) As Klemme
        Dim tmpDBKlemmen As List(Of Klemme) = Nothing
        Dim tmpReturn As Klemme = Nothing

        If (tmpDBKlemmen Is Nothing) Then
            tmpDBKlemmen = getDatabaseKlemmenCalnovia()
        Else
            tmpDBKlemmen = New List(Of Klemme)
        End If
        If (Not tmpDBKlemmen Is Nothing) Then
            For Each DBZeile As Klemme In tmpDBKlemmen
                If (DBZeile.ArtikelNummer = p_ArtikelNummer) Then
                    tmpReturn = CType(DBZeile, Klemme)
                    Exit For
                End If
            Next
        Else
            Return Nothing
        End If
        Return tmpReturn
    End Function

    ''' <summary>
    ''' All three conditions must hold for a clamp to match: an equal module frame, a module
    ''' thickness within the clamp's inclusive min and max range, and an equal clamp type. For
    ''' example, a clamp with min 30 mm and max 40 mm matches a thickness of 30 or 40 but not 41.
    ''' </summary>
    Public Function getDatabaseKlemmenCalnovia(ByVal p_PVModulrahmen As Object, ByVal p_PVModulDicke_mm As Decimal, ByVal p_KlemmenArt As Object) As Klemme
        Dim tmpDBKlemmen As List(Of Klemme) = Nothing
        Dim tmpReturn As Klemme = Nothing

        If (tmpDBKlemmen Is Nothing) OrElse (Not tmpDBKlemmen.Count >= 0) Then
            tmpDBKlemmen = getDatabaseKlemmenCalnovia()
        Else
            tmpDBKlemmen = New List(Of Klemme)
        End If

        If Not tmpDBKlemmen Is Nothing Then
            For Each DBZeile As Klemme In tmpDBKlemmen
                If (DBZeile.Modulrahmen = p_PVModulrahmen) Then
                    If (DBZeile.Modulhöhe_min_mm <= p_PVModulDicke_mm) AndAlso (DBZeile.Modulhöhe_max_mm >= p_PVModulDicke_mm) Then
                        If (DBZeile.KlemmenArt = p_KlemmenArt) Then
                            tmpReturn = CType(DBZeile, Klemme)
                            Exit For
                        End If
                    End If
                End If
            Next
        Else
            Return Nothing
        End If
        Return tmpReturn
    End Function

#End Region

#Region "Tests"
    ''' <summary>
    ''' Walks the hook list and reads each wood thickness into a string. A missing value becomes an
    ''' empty string.
    ''' </summary>
    Sub hakenTest()
        Dim DatabaseCalnovia_Haken As List(Of Haken) = Nothing
        If DatabaseCalnovia_Haken Is Nothing Then
            DatabaseCalnovia_Haken = New List(Of Haken)
            DatabaseCalnovia_Haken = getDatabaseHakenCalnovia()
        End If

        For Each item As Haken In DatabaseCalnovia_Haken
            Dim tmpString As String
            If Not item.AufdachmontageHolzerDicke_mm Is Nothing Then
                tmpString = item.AufdachmontageHolzerDicke_mm
            Else
                tmpString = ""
            End If
            Dim tmp As Boolean = True
        Next
    End Sub
    ''' <summary>
    ''' Reads the static value table of each non-null rail type. Debug.Print output appears only in
    ''' debug builds.
    ''' </summary>
    Sub schienenTest()
        For Each item As Schienentyp In getDatabase_CalnoviaSchienentyp()
            If Not item Is Nothing Then
                Dim tmpwerte As Galnelio.Statik.StatikWerteTabelle = item.StatikWerteTabelle
                Dim werte = tmpwerte.Werte
                Debug.Print("TEst")
            End If
        Next
        ' Reached after all rail types have been visited.
        Debug.Print("TEst")
    End Sub

#End Region

#Region "Helferlein"
    ''' <summary>
    ''' Sets each cached field to Nothing and then calls its getter. Because a getter reloads only
    ''' when its field is Nothing or empty, this forces a fresh read of every list, including prices
    ''' and availability.
    ''' </summary>
    Sub reloadDatenbanken()
        Database_CalnoviaArtikel = Nothing
        getDatabaseArtikelCalnovia()
        Database_CalnoviaSchrauben = Nothing
        getDatabaseSchraubenCalnovia()
        Database_CalnoviaSchienen = Nothing
        getDatabaseSchieneCalnovia()
        Database_CalnoviaStuetzen = Nothing
        getDatabaseStuetzenCalnovia()
        Database_UnterkonstruktionCalnovia = Nothing
        getDatabaseUnterkonstruktionCalnovia()
        DatabaseCalnovia_Klemmen = Nothing
        getDatabaseKlemmenCalnovia()
        Database_CalnoviaDKArtikel = Nothing
        getDatabaseDKArtikelCalnovia()
        DB_SCHIENEN_TYP = Nothing
        getDatabase_CalnoviaSchienentyp()
        Database_HakenCalnovia = Nothing
        getDatabaseHakenCalnovia()
    End Sub

    ''' <summary>
    ''' Only clears the cached fields. Each list is reloaded lazily the next time its getter is
    ''' called, so no file is read here.
    ''' </summary>
    Sub resetDatenbanken()
        Database_UnterkonstruktionCalnovia = Nothing
        Database_HakenCalnovia = Nothing
        Database_CalnoviaDKArtikel = Nothing
        DB_SCHIENEN_TYP = Nothing
        DatabaseCalnovia_Klemmen = Nothing
        Database_CalnoviaStuetzen = Nothing
        Database_CalnoviaSchienen = Nothing
        Database_CalnoviaSchrauben = Nothing
        Database_CalnoviaArtikel = Nothing
    End Sub
#End Region
#End Region

End Module
