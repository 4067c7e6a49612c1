' Builds a lookup table that tells the bill of materials which sort group each catalogue article
' belongs to. getStuecklistensortierTabelle reads one database list per article kind and turns
' every entry into an Artikel with the matching converter. It stores each Artikel as a key in a
' Hashtable, with an ArtikelSortierung value. The base lists for every group except Schraube are
' always read. The lists of each additional maker are read only when
' GestellsystemManager.getMoeglicheHersteller contains that maker. Blocks run in a fixed order and
' never overwrite an entry, so the first block that yields an article decides its group.
Option Strict On
Option Explicit On
Option Infer Off

Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ
Imports System.Collections.Generic
Imports System.Collections
Imports Galnelio.Sprache
Imports System.Linq
Imports Galnelio.Forms
Imports Galnelio.Serialisation
Imports GalnelioInterface
Imports Galnelio.Web
Imports Galnelio.Berechnung
Imports Galnelio.Erfassung
Imports PVscout.Gestellsystem
Partial Public Module ModPVscout

#Region "Artikelverwaltung"
    ''' <summary>
    ''' Die Gruppen, nach denen die Stückliste sortiert wird, in ihrer Reihenfolge.
    ''' </summary>
    Public Enum ArtikelSortierung
        ''' <summary>
        ''' With no explicit values, members are numbered from 0 here up to 12 for Monitoringgeraet,
        ''' so comparing stored values follows declaration order. Inserting or reordering a member
        ''' shifts the number of every later member.
        ''' </summary>
        PvModul
        Wechselrichter
        KabelStrecke
        Verbindung
        Freischalter
        Modulverteiler
        Haken
        Klemme
        Schiene
        Unterkonstruktion
        Stützen
        ''' <summary>
        ''' Only maker-specific lists feed this group; the base lists have no screw block below.
        ''' </summary>
        Schraube
        ''' <summary>
        ''' Read by the last block of the table, so it can only go to articles that no earlier block
        ''' already claimed.
        ''' </summary>
        Monitoringgeraet
    End Enum

    ''' <summary>
    ''' Rebuilds the table from all database lists on every call and caches nothing here. Keys are
    ''' Artikel and values are boxed ArtikelSortierung, so a caller must cast what it reads back.
    ''' Looking up an article that no block produced gives Nothing from the Hashtable indexer rather
    ''' than an error.
    ''' </summary>
    Public Function getStuecklistensortierTabelle() As Hashtable
        ' Shared by every block below. Because each block only adds keys that are still missing,
        ' block order is the priority order between groups.
        Dim result As New Hashtable

        'Module___________________________________________________________________________________
        Dim pvModule As List(Of PVModul) = getPVModulDatabase()
        ' A list of Nothing skips the whole block and an empty list adds nothing, so a missing
        ' database leaves its articles without a group instead of failing.
        If pvModule IsNot Nothing Then
            ' ConvertAll creates a new List(Of Artikel) by calling the converter once per entry.
            ' Every converted article must be non-Nothing, because a Hashtable rejects a null key
            ' both in ContainsKey and in Add.
            For Each pvMod As Artikel In pvModule.ConvertAll(Of Artikel)(AddressOf ConvertPVModulToArtikel)
                ' Hashtable.Add throws an ArgumentException on a key already present, so this
                ' guard is what lets the same article appear in several lists. Whether two
                ' articles count as the same is decided by Artikel's Equals and GetHashCode. The
                ' first group recorded for an article is kept.
                If Not result.ContainsKey(pvMod) Then result.Add(pvMod, ArtikelSortierung.PvModul)
            Next
        End If

        'Wechselrichter___________________________________________________________________________
        Dim wechselrichterListe As List(Of PVscout.Artikel.Wechselrichter) = getWechselrichterDatabase()
        If wechselrichterListe IsNot Nothing Then
            ' Follows the module block, so an article that both lists return stays PvModul (0)
            ' rather than Wechselrichter (1).
            For Each wechs As Artikel In wechselrichterListe.ConvertAll(Of Artikel)(AddressOf ConvertWechselrichterToArtikel)
                If Not result.ContainsKey(wechs) Then result.Add(wechs, ArtikelSortierung.Wechselrichter)
            Next
        End If

        'Kabelstrecken____________________________________________________________________________
        Dim kabelListe As List(Of PVscout.Artikel.KabelStrecke) = getKabelStreckenDatabase()
        If kabelListe IsNot Nothing Then
            ' The loop variable's capitalised name is only a local; the stored value is still the
            ' enum member KabelStrecke.
            For Each Kabel As Artikel In kabelListe.ConvertAll(Of Artikel)(AddressOf ConvertKabelStreckeToArtikel)
                If Not result.ContainsKey(Kabel) Then result.Add(Kabel, ArtikelSortierung.KabelStrecke)
            Next
        End If

        'Ysteckerverkabelung______________________________________________________________________
        Dim ySteckerListe As List(Of Verbindung) = getYSteckerDatabase()
        If ySteckerListe IsNot Nothing Then
            ' Y-plug entries share the Verbindung group; no other list below assigns that group.
            For Each YSteck As Artikel In ySteckerListe.ConvertAll(Of Artikel)(AddressOf ConvertVerbindungToArtikel)
                If Not result.ContainsKey(YSteck) Then result.Add(YSteck, ArtikelSortierung.Verbindung)
            Next
        End If

        'Freischalter_____________________________________________________________________________
        Dim freischalterListe As List(Of PVscout.Artikel.Freischalter) = getFreischalterDatabase()
        If freischalterListe IsNot Nothing Then
            For Each frisch As Artikel In freischalterListe.ConvertAll(Of Artikel)(AddressOf ConvertFreischalterToArtikel)
                ' Same guard as above; an article already in the table keeps its earlier group.
                If Not result.ContainsKey(frisch) Then result.Add(frisch, ArtikelSortierung.Freischalter)
            Next
        End If

        'Modulverteiler___________________________________________________________________________
        Dim modulverteilerListe As List(Of PVscout.Artikel.Modulverteiler) = getModulverteilerDatabase()
        If modulverteilerListe IsNot Nothing Then
            ' Last of the always-read electrical blocks, before the mounting hardware groups
            ' start.
            For Each modulV As Artikel In modulverteilerListe.ConvertAll(Of Artikel)(AddressOf ConvertModulverteilerToArtikel)
                If Not result.ContainsKey(modulV) Then result.Add(modulV, ArtikelSortierung.Modulverteiler)
            Next
        End If

        'Hacken PVscout___________________________________________________________________________________
        Dim hakenListe As List(Of PVscout.Artikel.Haken) = getHakenDatabase()
        If hakenListe IsNot Nothing Then
            ' The base hook list is read before any maker list, so its group wins for an article
            ' that a maker list also returns.
            For Each hack As Artikel In hakenListe.ConvertAll(Of Artikel)(AddressOf ConvertHackenToArtikel)
                If Not result.ContainsKey(hack) Then result.Add(hack, ArtikelSortierung.Haken)
            Next
        End If

        ' getMoeglicheHersteller is called again for each maker block rather than once. If the
        ' maker is not listed, the block is skipped and none of its articles gets an entry.
        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia)) Then
            'Hacken Calnovia________________________________________________________________________________
            Dim hakenCalnovia As List(Of Calnovia.Artikel.Haken) = getDatabaseHakenCalnovia()
            If hakenCalnovia IsNot Nothing Then
                ' Maker hooks are added after the base hooks, so for a shared article only the
                ' base entry survives (both would be Haken anyway).
                For Each hack As Artikel In hakenCalnovia.ConvertAll(Of Artikel)(AddressOf ConvertCalnoviaHackenToMelvaToArtikel)
                    If Not result.ContainsKey(hack) Then result.Add(hack, ArtikelSortierung.Haken)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix)) Then
            'Hacken rallatix____________________________________________________________________________________
            Dim hakenRALLATIX As List(Of RALLATIX.Artikel.Haken) = getDatabaseHakenRALLATIX()
            If hakenRALLATIX IsNot Nothing Then
                For Each hack As Artikel In hakenRALLATIX.ConvertAll(Of Artikel)(AddressOf ConvertRALLATIXHackenToMelvaToArtikel)
                    If Not result.ContainsKey(hack) Then result.Add(hack, ArtikelSortierung.Haken)
                Next
            End If
        End If

        'Klemmen PVscout_________________________________________________________________________________
        Dim klemmenListe As List(Of PVscout.Artikel.Klemme) = getKlemmeDatabase()
        If klemmenListe IsNot Nothing Then
            ' Clamps are added after every hook list except Renvotro's, so an article present both
            ' as a hook and as a clamp keeps Haken. The exception is the Renvotro hook list
            ' itself, which is read later.
            For Each Klemme As Artikel In klemmenListe.ConvertAll(Of Artikel)(AddressOf ConvertKlemmenToArtikel)
                ' Example: an article returned by both the base hook list and the base clamp list
                ' was stored as Haken (6). ContainsKey is true here, so it is not changed to
                ' Klemme (7).
                If Not result.ContainsKey(Klemme) Then result.Add(Klemme, ArtikelSortierung.Klemme)
            Next
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia)) Then
            'Klemmen calnovia_______________________________________________________________________________
            Dim klemmenCalnovia As List(Of Calnovia.Artikel.Klemme) = getDatabaseKlemmenCalnovia()
            If klemmenCalnovia IsNot Nothing Then
                ' Runs after the base clamps, so any article those already placed keeps its group.
                For Each Klemme As Artikel In klemmenCalnovia.ConvertAll(Of Artikel)(AddressOf ConvertCalnoviaKlemmeToMelvaToArtikel)
                    If Not result.ContainsKey(Klemme) Then result.Add(Klemme, ArtikelSortierung.Klemme)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix)) Then
            'Klemmen rallatix___________________________________________________________________________________
            Dim klemmenRALLATIX As List(Of RALLATIX.Artikel.Klemme) = getDatabaseKlemmenRALLATIX()
            If klemmenRALLATIX IsNot Nothing Then
                ' Same guard; the article keeps whatever group an earlier hook or clamp block gave
                ' it.
                For Each Klemme As Artikel In klemmenRALLATIX.ConvertAll(Of Artikel)(AddressOf ConvertRALLATIXKlemmeToMelvaToArtikel)
                    If Not result.ContainsKey(Klemme) Then result.Add(Klemme, ArtikelSortierung.Klemme)
                Next
            End If
        End If

        ' Renvotro clamps are read before Renvotro hooks, the reverse of the Calnovia and
        ' rallatix order. An article in both Renvotro lists therefore stays Klemme.
        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro)) Then
            'Klemmen Renvotro____________________________________________________________________________________
            Dim klemmenRenvotro As List(Of Renvotro.Artikel.Klemme) = Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen()
            ' This maker's lists come from a separate database module, unlike the getters in this
            ' module used by the other blocks.
            If klemmenRenvotro IsNot Nothing Then
                For Each Klemme As Artikel In klemmenRenvotro.ConvertAll(Of Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertKlemmeToMelvaToArtikel)
                    If Not result.ContainsKey(Klemme) Then result.Add(Klemme, ArtikelSortierung.Klemme)
                Next
            End If
        End If

        ' This is the same maker check as the Renvotro clamp block, repeated so each category
        ' block stands on its own.
        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro)) Then
            'Hacken Renvotro_____________________________________________________________________________________
            Dim hakenRenvotro As List(Of Renvotro.Artikel.Haken) = Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken()
            If hakenRenvotro IsNot Nothing Then
                ' Example: an article returned by the base clamp list and by this hook list was
                ' stored as Klemme (7) earlier, so it is skipped and stays Klemme instead of Haken
                ' (6).
                For Each hack As Artikel In hakenRenvotro.ConvertAll(Of Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertHackenToMelvaToArtikel)
                    If Not result.ContainsKey(hack) Then result.Add(hack, ArtikelSortierung.Haken)
                Next
            End If
        End If

        'Schienen PVscout_________________________________________________________________________________
        Dim schienenListe As List(Of PVscout.Artikel.Schiene) = getSchieneDatabase()
        ' Rails are read only after every hook and clamp list, so an article already grouped as
        ' Haken or Klemme is not regrouped as Schiene (8).
        If schienenListe IsNot Nothing Then
            For Each Schiene As Artikel In schienenListe.ConvertAll(Of Artikel)(AddressOf ConvertSchieneToArtikel)
                If Not result.ContainsKey(Schiene) Then result.Add(Schiene, ArtikelSortierung.Schiene)
            Next
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia)) Then
            'Schienen Calnovia______________________________________________________________________________
            Dim schienenCalnovia As List(Of Calnovia.Artikel.Schiene) = getDatabaseSchieneCalnovia()
            If schienenCalnovia IsNot Nothing Then
                ' Same first-wins guard as the base rail block.
                For Each Schiene As Artikel In schienenCalnovia.ConvertAll(Of Artikel)(AddressOf ConvertCalnoviaSchieneToMelvaToArtikel)
                    If Not result.ContainsKey(Schiene) Then result.Add(Schiene, ArtikelSortierung.Schiene)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix)) Then
            'Schienen rallatix__________________________________________________________________________________
            Dim schienenRALLATIX As List(Of RALLATIX.Artikel.Schiene) = getDatabaseSchieneRALLATIX()
            If schienenRALLATIX IsNot Nothing Then
                ' Each maker block repeats the base pattern: null check, conversion, then add only
                ' if missing.
                For Each Schiene As Artikel In schienenRALLATIX.ConvertAll(Of Artikel)(AddressOf ConvertRALLATIXSchieneToMelvaToArtikel)
                    If Not result.ContainsKey(Schiene) Then result.Add(Schiene, ArtikelSortierung.Schiene)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro)) Then
            'Schienen Renvotro___________________________________________________________________________________
            Dim schienenRenvotro As List(Of Renvotro.Artikel.Schiene) = Renvotro.Datenbank.ModDatenbank.GetDatabaseSchiene()
            If schienenRenvotro IsNot Nothing Then
                ' Converted with this maker's own module converter, not one from this module.
                For Each Schiene As Artikel In schienenRenvotro.ConvertAll(Of Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertSchieneToMelvaToArtikel)
                    If Not result.ContainsKey(Schiene) Then result.Add(Schiene, ArtikelSortierung.Schiene)
                Next
            End If
        End If

        'UnterKonstruktion PVscout ___________________________________________________________________________________
        Dim unterkonstruktionListe As List(Of PVscout.Artikel.Unterkonstruktion) = getUnterkonstruktionDatabase()
        If unterkonstruktionListe IsNot Nothing Then
            ' Runs after the rail blocks, so an article also found among rails stays Schiene (8)
            ' rather than Unterkonstruktion (9).
            For Each UnterK As Artikel In unterkonstruktionListe.ConvertAll(Of Artikel)(AddressOf ConvertUnterkonstruktionToArtikel)
                If Not result.ContainsKey(UnterK) Then result.Add(UnterK, ArtikelSortierung.Unterkonstruktion)
            Next
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia)) Then
            'Unterkonstruktion Calnovia______________________________________________________________________
            Dim unterkonstruktionCalnovia As List(Of Calnovia.Artikel.Unterkonstruktion) = getDatabaseUnterkonstruktionCalnovia()
            If unterkonstruktionCalnovia IsNot Nothing Then
                ' Skipped entirely when the maker is not in getMoeglicheHersteller.
                For Each UnterK As Artikel In unterkonstruktionCalnovia.ConvertAll(Of Artikel)(AddressOf ConvertCalnoviaUnterkonstruktionToMelvaToArtikel)
                    If Not result.ContainsKey(UnterK) Then result.Add(UnterK, ArtikelSortierung.Unterkonstruktion)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix)) Then
            'Unterkonstruktionen rallatix_______________________________________________________________________
            Dim unterkonstruktionRALLATIX As List(Of RALLATIX.Artikel.Unterkonstruktion) = getDatabaseUnterkonstruktionRALLATIX()
            If unterkonstruktionRALLATIX IsNot Nothing Then
                For Each UnterK As Artikel In unterkonstruktionRALLATIX.ConvertAll(Of Artikel)(AddressOf ConvertRALLATIXUnterkonstruktionToMelvaToArtikel)
                    If Not result.ContainsKey(UnterK) Then result.Add(UnterK, ArtikelSortierung.Unterkonstruktion)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro)) Then
            'Unterkonstruktion Renvotro__________________________________________________________________________
            Dim unterkonstruktionRenvotro As List(Of Renvotro.Artikel.Unterkonstruktion) = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion()
            If unterkonstruktionRenvotro IsNot Nothing Then
                ' Last substructure source; later groups cannot claim an article stored here.
                For Each UnterK As Artikel In unterkonstruktionRenvotro.ConvertAll(Of Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertUnterkonstruktionToMelvaToArtikel)
                    If Not result.ContainsKey(UnterK) Then result.Add(UnterK, ArtikelSortierung.Unterkonstruktion)
                Next
            End If
        End If

        'Stützen PVscout__________________________________________________________________________________
        Dim stuetzenListe As List(Of PVscout.Artikel.Stuetzen) = getStuetzenDatabase()
        ' Renvotro has no Stützen block here, so Renvotro articles never receive the Stützen
        ' category from this table.
        If stuetzenListe IsNot Nothing Then
            For Each stuetz As Artikel In stuetzenListe.ConvertAll(Of Artikel)(AddressOf ConvertStuetzeToArtikel)
                ' Example: an article in both the base substructure list and the base support list
                ' was stored as Unterkonstruktion (9), so it stays 9 instead of Stützen (10).
                If Not result.ContainsKey(stuetz) Then result.Add(stuetz, ArtikelSortierung.Stützen)
            Next
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia)) Then
            'Stützen Calnovia_______________________________________________________________________________
            Dim stuetzenCalnovia As List(Of Calnovia.Artikel.Stuetze) = getDatabaseStuetzenCalnovia()
            If stuetzenCalnovia IsNot Nothing Then
                For Each stuetz As Artikel In stuetzenCalnovia.ConvertAll(Of Artikel)(AddressOf ConvertCalnoviaStuetzeToMelvaToArtikel)
                    ' Added after the base supports, so a shared article keeps its base entry.
                    If Not result.ContainsKey(stuetz) Then result.Add(stuetz, ArtikelSortierung.Stützen)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix)) Then
            'Stützen rallatix___________________________________________________________________________________
            Dim stuetzenRALLATIX As List(Of RALLATIX.Artikel.Stuetze) = getDatabaseStuetzenRALLATIX()
            If stuetzenRALLATIX IsNot Nothing Then
                For Each stuetz As Artikel In stuetzenRALLATIX.ConvertAll(Of Artikel)(AddressOf ConvertRALLATIXStuetzenToMelvaToArtikel)
                    If Not result.ContainsKey(stuetz) Then result.Add(stuetz, ArtikelSortierung.Stützen)
                Next
            End If
        End If

        ' Schraube (11) is filled only by maker blocks. If getMoeglicheHersteller contains none of
        ' these makers, no article in the table ever gets Schraube.
        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia)) Then
            'Schrauben Calnovia_____________________________________________________________________________
            Dim schraubenCalnovia As List(Of Calnovia.Artikel.Schraube) = getDatabaseSchraubenCalnovia()
            If schraubenCalnovia IsNot Nothing Then
                For Each schraub As Artikel In schraubenCalnovia.ConvertAll(Of Artikel)(AddressOf ConvertCalnoviaSchraubeToMelvaToArtikel)
                    If Not result.ContainsKey(schraub) Then result.Add(schraub, ArtikelSortierung.Schraube)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix)) Then
            'Schraueben rallatix________________________________________________________________________________
            Dim schraubenRALLATIX As List(Of RALLATIX.Artikel.Schraube) = getDatabaseSchraubenRALLATIX()
            If schraubenRALLATIX IsNot Nothing Then
                ' A screw that an earlier block already placed, for example as a support, keeps
                ' that group.
                For Each schraub As Artikel In schraubenRALLATIX.ConvertAll(Of Artikel)(AddressOf ConvertRALLATIXSchraubeToMelvaToArtikel)
                    If Not result.ContainsKey(schraub) Then result.Add(schraub, ArtikelSortierung.Schraube)
                Next
            End If
        End If

        If (GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro)) Then
            'Schrauben Renvotro__________________________________________________________________________________
            Dim schraubenRenvotro As List(Of Renvotro.Artikel.Schraube) = Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben()
            If schraubenRenvotro IsNot Nothing Then
                ' This is the last maker-dependent block; everything after it runs
                ' unconditionally.
                For Each schraub As Artikel In schraubenRenvotro.ConvertAll(Of Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertSchraubeToMelvaToArtikel)
                    If Not result.ContainsKey(schraub) Then result.Add(schraub, ArtikelSortierung.Schraube)
                Next
            End If
        End If

        'Monitoringgeräte_________________________________________________________________________
        Dim monitoringListe As List(Of PVscout.Artikel.Monitoring) = getMonitoringDatabasePVscout()
        ' Read unconditionally and last, so an article that any earlier list also returned keeps
        ' its earlier group rather than Monitoringgeraet (12).
        If monitoringListe IsNot Nothing Then
            For Each monitoringGeraet As Artikel In monitoringListe.ConvertAll(Of Artikel)(AddressOf ConvertMonitoringPVscoutToArtikel)
                If Not result.ContainsKey(monitoringGeraet) Then result.Add(monitoringGeraet, ArtikelSortierung.Monitoringgeraet)
            Next
        End If

        ' Returns a new table on every call. It holds one entry per distinct article across all
        ' lists that were read, and can be empty if every list was Nothing or empty.
        Return result

    End Function

#End Region

End Module
