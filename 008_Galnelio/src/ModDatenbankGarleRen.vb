' Looks up Welvotia articles from lists that are cached for the module's lifetime and filled from
' a binary database file. The parameterless getter loads the general article list lazily: it loads
' only when no GarleRen modules check blocks it and the cache is empty, and then sets live
' manufacturer IDs and, if enabled, availability and prices. The lookup-by-number functions scan
' these lists and return the first entry with the same number. The sheet lookup matches by
' material number, surface, kind and type and returns a clone. If nothing matches, it builds a new
' sheet article instead.
Imports Galnelio.Datentypen
Imports Galnelio.Typ


Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.Typ.Unit
Imports Galnelio.Artikel

Imports Galnelio.Berechnung.FormelnMechanik
Imports Galnelio.Interface
Imports Galnelio.Statik

Partial Module ModDatenbankGarleRen
    ''' <summary>
    ''' A "sep=" header line that names the tab character as the CSV column delimiter, followed by a
    ''' line feed.
    ''' </summary>
    Private c_Extension_Separator As Object = "sep=" & vbTab & vbLf
    Private c_Extension_CSV As Object = ".csv"
    ''' <summary>
    ''' Both placeholders appear twice, so each argument is written both plainly and in the
    ''' bracketed form.
    ''' </summary>
    Private c_FormatErrorLog As Object = "{0}; {1}; [{0}]{1}"

    '-------------------------------------------------------------------------
    '-------------------------------Welvotia---------------------------------
    '-------------------------------------------------------------------------

    Dim Database_Welvotia_sonstigeArtikel As New List(Of Welvotia.Artikel.Artikel)
    Dim Database_Welvotia_BlecheVerblechung As New List(Of Welvotia.Artikel.BlecheVerblechung)
    Dim Database_Welvotia_Profile As New List(Of Welvotia.Artikel.Profil)
    Dim Database_Welvotia_Buegel As New List(Of Welvotia.Artikel.Buegel)
    Dim Database_Welvotia_FremdKunden As New List(Of Welvotia.Typ.FremdKunde)

    Dim g_ErrorLogModuleCsvEinlesen As List(Of String)
    Dim m_GarlerenModule As Dictionary(Of String, GarleRenModul)
    Dim m_GarleRen_PVscout_Zuordnung As Dictionary(Of String, GarleRenModul)

    ''' <summary>
    ''' The parameter is untyped Object, so the comparisons are late-bound. The function returns
    ''' Nothing for an empty number, a missing list or no match, and otherwise returns the first
    ''' match in list order. Calling the list getter may trigger the initial load.
    ''' </summary>
    Public Function getDatabaseSonstigeArtikelWelvotia(ByVal p_Artikelnummer) As Welvotia.Artikel.Artikel
        If p_Artikelnummer = "" Then Return Nothing

        Dim ArtikelListe As List(Of Welvotia.Artikel.Artikel) = ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia()
        If ArtikelListe Is Nothing Then Return Nothing

        For Each rArtikel As Welvotia.Artikel.Artikel In ArtikelListe
            If rArtikel Is Nothing Then Continue For
            If rArtikel.getArtikelNummer = p_Artikelnummer Then
                Return rArtikel
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Liste mit Preisen die von der Welvotia GmbH sersverwendet werden.
    ''' </summary>
    Public Function getDatabaseSonstigeArtikelWelvotia() As List(Of Welvotia.Artikel.Artikel)
        ' Without GarleRen modules an empty list is returned each time and the cache stays
        ' untouched.
        If GarlerenModuleVerhanden() = False Then
            Return New List(Of Welvotia.Artikel.Artikel)
        End If

        ' An empty cache counts as not loaded. If a load produces no entries, the next call tries
        ' deserializing again.
        If Database_Welvotia_sonstigeArtikel Is Nothing OrElse Database_Welvotia_sonstigeArtikel.Count = 0 Then

            '-------------------------------------------------
            'Inklusive Profile 
            Database_Welvotia_sonstigeArtikel = New List(Of Welvotia.Artikel.Artikel)
            ' The file is read in binary form into the freshly created list, replacing whatever
            ' the cache held.
            Serialisation(Of List(Of Welvotia.Artikel.Artikel)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Welvotia_sonstigeArtikel, enumSerialisationType.Binaer, True)
            ' Manufacturer IDs are set on the loaded entries before availability and prices are
            ' applied to them.
            SetzeLive_HerstellerID(Database_Welvotia_sonstigeArtikel)

            'Preise und Verfügbarkeit aus Datenbank besorgen
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Database_Welvotia_sonstigeArtikel, True)
                SetNeuePreiseAusDb(Database_Welvotia_sonstigeArtikel, True)
            End If

        End If

        Return Database_Welvotia_sonstigeArtikel
    End Function

    ''' <summary>
    ''' Muss immer die Artikelnummer inklusive Hersteller zurückgeben, ansonten baut Galnelio diese zusammen.
    ''' </summary>
    Public Function getDatabaseBlecheWelvotia(ByVal p_Artikelnummer) As Welvotia.Artikel.BlecheVerblechung
        ' This follows the same pattern as the general lookup: Nothing for an empty number, a
        ' missing list or no match, and otherwise the first entry whose number is equal.
        If p_Artikelnummer = "" Then Return Nothing

        Dim ArtikelListe As List(Of Welvotia.Artikel.BlecheVerblechung) = getDatabaseBlecheWelvotia()
        If ArtikelListe Is Nothing Then Return Nothing

        For Each rArtikel As Welvotia.Artikel.BlecheVerblechung In ArtikelListe
            If rArtikel Is Nothing Then Continue For
            If rArtikel.getArtikelNummer = p_Artikelnummer Then
                Return rArtikel
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Neuen Wert zurückgeben, da Garleren es nicht zurückgibt
    ''' </summary>
    Public Function getDatabaseBlecheWelvotia(ByVal p_Garleren As String, _
                                               ByVal p_Oberflache As Object, _
                                               ByVal p_ArtDerVerblechung As ArtDerVerblechung, _
                                               ByVal p_BlechTyp As Integer) As Welvotia.Artikel.BlecheVerblechung

        ' The new list is discarded at once because the getter's result replaces it.
        Dim ArtikelListe As New List(Of Welvotia.Artikel.BlecheVerblechung)
        ArtikelListe = getDatabaseBlecheWelvotia()

        'Muss funktionieren, weil Datenbank aus Welvotia importiert wird aber aufgefüllt werden kann falls neuer Wert dazukommt 
        If ArtikelListe IsNot Nothing Then
            For Each rArtikel As Welvotia.Artikel.BlecheVerblechung In ArtikelListe
                If rArtikel Is Nothing Then Continue For

                ' The two material numbers 236876 and 130616 are treated as interchangeable: a
                ' request for 130616 also matches an entry stored as 236876, and the reverse.
                ' After that, surface, kind and sheet type must all agree.
                If rArtikel.ZuschnittMatnrPKT = p_Garleren _
                    OrElse (rArtikel.ZuschnittMatnrPKT = "236876" AndAlso p_Garleren = "130616") _
                    OrElse (rArtikel.ZuschnittMatnrPKT = "130616" AndAlso p_Garleren = "236876") Then
                    If rArtikel.ZuschnittOberflaechenPKT.Contains(p_Oberflache) Then
                        If rArtikel.ArtDerVerblechung = p_ArtDerVerblechung Then
                            If rArtikel.Blechtyp = p_BlechTyp Then
                                ' The first full match wins. Returning a clone keeps the caller's
                                ' changes out of the cached list.
                                Return rArtikel.Clone()
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' This is reached only when no cached entry matched, or when the list is Nothing. The
        ' article built here is never added to the cache, so repeated calls with the same
        ' attributes each build a new one.
        Try
            Dim UnbekanntText As String = ""
            Dim ArtikelnummerBlech As String = ""

            ' The kind selects the description text and the number suffix. Several kinds share the
            ' same text composition, and the FFH and VKF_28mm_Nr9 case assigns nothing, so the
            ' initial values remain.
            Select Case p_ArtDerVerblechung
                Case Is = ArtDerVerblechung.BBR_ICH_HABS_Nicht_Farbe
                    UnbekanntText = decryptMySystem("05DIVp3BX12284hnRUuuQ==") & "" & decryptMySystem("")
                    ArtikelnummerBlech = ArtikelnummerBlech & ""
                Case Is = ArtDerVerblechung.BBR_ICH_HABS_NICHT_VZMK
                    UnbekanntText = decryptMySystem("05DIVp3BX12284hnRUuuQ==") & "" & decryptMySystem("HNAEoefzG5o=")
                    ArtikelnummerBlech = ArtikelnummerBlech & ""
                Case Is = ArtDerVerblechung.ClickUndTich_VZMK
                    UnbekanntText = decryptMySystem("05DIVp3BX12284hnRUuuQ==") & "" & decryptMySystem("HNAEoefzG5o=")
                    ArtikelnummerBlech = ArtikelnummerBlech & ""
                Case Is = ArtDerVerblechung.ClickUndTich_lackiert
                    UnbekanntText = decryptMySystem("05DIVp3BX12284hnRUuuQ==") & "" & decryptMySystem("")
                    ArtikelnummerBlech = ArtikelnummerBlech & ""
                Case Is = ArtDerVerblechung.BBR_ICH_HABS_CLICK_TYP
                    UnbekanntText = decryptMySystem("05DIVp3BX12284hnRUuuQ==") & "" & decryptMySystem("")
                    ArtikelnummerBlech = ArtikelnummerBlech & ""
                Case Is = ArtDerVerblechung.FFH, ArtDerVerblechung.VKF_28mm_Nr9

            End Select

            ' The one text fills all six text slots of the long text.
            Dim Langtext As New ArtikelText(UnbekanntText, UnbekanntText, UnbekanntText, UnbekanntText, UnbekanntText, UnbekanntText)

            'GarleRen, für neue Zuschnitte vorberietet 
            Dim Artikel As New Welvotia.Artikel.BlecheVerblechung(ArtikelnummerBlech, Langtext, New ArtikelText, STUECK, "", "", "", p_Oberflache, p_ArtDerVerblechung, Nothing)

            ' The new article carries the unit STUECK together with the requested surface and
            ' kind, while the other text and number fields are passed as empty.
            Return Artikel

        Catch ex As Exception
            ' Any failure is shown to the user with the function name and the exception text, and
            ' then Nothing is returned, so callers must expect Nothing.
            MessageBox.Show("getDatabaseBlecheWelvotia()" & vbCrLf & ex.ToString())
            Return Nothing
        End Try
    End Function

End Module
