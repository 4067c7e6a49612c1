' Holds the kit article list for the Fenrimex package in one module-wide property and serves it to
' callers. getDatabaseBausatz fills that list on first use by deserialising a binary file from the
' database path. It then optionally updates availability and prices and sets internal maker IDs,
' and later calls return the same list. The overload by article number searches that list.
' ErzeugeBausatz builds a separate in-memory list of four fixed kit articles and neither reads nor
' changes the cached list.
Imports Galnelio.Helper.XML

Namespace Fenrimex.Datenbank
''' <summary>
''' In diesen Mudol liegt Bausatz
''' </summary>
Friend Module ModDatenbank

    'Paketkonfiguration
    Private DbErzeuge As Boolean = False
    ''' <summary>
    ''' Shared cache for the whole application domain; Nothing or an empty list means not loaded
    ''' yet.
    ''' </summary>
    Public Property DatabaseBausatz As List(Of Fenrimex.Artikel.Bausatz)


#Region " Bausatzinformationen "
    ''' <summary>
    ''' Creates MockUp Database for Hersteller
    ''' </summary>
    Public Function ErzeugeBausatz() As List(Of Fenrimex.Artikel.Bausatz)
        ' Each call creates new objects, so the results of two calls are distinct instances, each
        ' with its own UpdateDatum.
        Dim hersteller As New List(Of Fenrimex.Artikel.Bausatz)
        With hersteller
            'Schiene universal CAL2, ND 210mm                     '2176004,00 Stück
            Dim H1 As New Fenrimex.Artikel.Bausatz
            ' Article numbers are strings and keep the leading zero, so a lookup must pass the
            ' same eight-character form to match.
            H1.Artikelnummer = "02176004"
            H1.Beschreibung1 = New Galnelio.Datentypen.ArtikelText("Schiene universal CAL2, ND 210mm", "'2176004,00 Stück", String.Empty, String.Empty, String.Empty, String.Empty)
            H1.ArtikelIstVerfuegbar = True
            H1.Einheit = Galnelio.Typ.Unit.STUECK
            H1.Hersteller = "FENRIMEX AG"
            H1.UpdateDatum = DateTime.Now
            H1.Verpackungseinheit = 1
            .Add(H1)
            'Endklammer SP-010, schmal, SW32                      '2176031,00 Stück
            Dim H2 As New Fenrimex.Artikel.Bausatz
            H2.Artikelnummer = "02176031"
            H2.Beschreibung1 = New Galnelio.Datentypen.ArtikelText("Endklammer SP-010, schmal, SW32", "'2176031,00 Stück", String.Empty, String.Empty, String.Empty, String.Empty)
            H2.ArtikelIstVerfuegbar = True
            H2.Einheit = Galnelio.Typ.Unit.STUECK
            H2.Hersteller = "FENRIMEX AG"
            H2.UpdateDatum = DateTime.Now
            H2.Verpackungseinheit = 1
            .Add(H2)
            'SB Mittelklammer Modul 32-50mm                     '2176071,00 Stück
            Dim H3 As New Fenrimex.Artikel.Bausatz
            H3.Artikelnummer = "02176071"
            H3.Beschreibung1 = New Galnelio.Datentypen.ArtikelText("SB Mittelklammer Modul 32-50mm", "'2176071,00 Stück", String.Empty, String.Empty, String.Empty, String.Empty)
            H3.ArtikelIstVerfuegbar = True
            H3.Einheit = Galnelio.Typ.Unit.STUECK
            H3.Hersteller = "FENRIMEX AG"
            H3.UpdateDatum = DateTime.Now
            H3.Verpackungseinheit = 1
            .Add(H3)
            'SB Endklammer Modul Unterseitig schmal,SW30       '2176426,00 Stück
            Dim H4 As New Fenrimex.Artikel.Bausatz
            H4.Artikelnummer = "02176426"
            H4.Beschreibung1 = New Galnelio.Datentypen.ArtikelText("SB Endklammer Modul Unterseitig schmal,SW30", "'2176426,00 Stück", String.Empty, String.Empty, String.Empty, String.Empty)
            H4.ArtikelIstVerfuegbar = True
            H4.Einheit = Galnelio.Typ.Unit.STUECK
            H4.Hersteller = "FENRIMEX AG"
            H4.UpdateDatum = DateTime.Now
            H4.Verpackungseinheit = 1
            .Add(H4)

        End With
        ErzeugeBausatz = hersteller
    End Function

    ''' <summary>
    ''' gets all hersteller which are avaliable
    ''' </summary>
    Public Function getDatabaseBausatz() As List(Of Fenrimex.Artikel.Bausatz)
        ' An empty list is treated like no list, so a file that yields no entries is read again on
        ' every call.
        If DatabaseBausatz Is Nothing OrElse DatabaseBausatz.Count = 0 Then
            DatabaseBausatz = New List(Of Fenrimex.Artikel.Bausatz)
            ' The list is created first and passed in so the deserialiser has a target to fill.
            Serialisation(Of List(Of Fenrimex.Artikel.Bausatz)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar, DatabaseBausatz, enumSerialisationType.Binary, True)
            '   auf Preise und Verfügbarkeit setzen
            If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv Then
                ' Availability is set before prices, and both only when the style setting enables
                ' them; the ID step below runs after every load.
                Call ModPVscout.SetzteVerfuegbarkeit(DatabaseBausatz, True)
                Call ModPVscout.SetNeuePreiseAusDb(DatabaseBausatz, True)
            End If
            '   auf interne IDs setzen
            Call ModPVscout.SetzeLive_HerstellerID(DatabaseBausatz)
        End If
        ' Callers get the shared list itself, so changes they make to it are seen by every later
        ' caller.
        getDatabaseBausatz = DatabaseBausatz
    End Function

    ''' <summary>
    ''' gets a Hersteller based on the ArtNum
    ''' </summary>
    ''' <param name="p_ArtNum"></param>
    Public Function getDatabaseBausatz(ByVal p_ArtNum) As Fenrimex.Artikel.Bausatz
        ' p_ArtNum has no declared type and is an Object; String.Equals(Object) matches only a
        ' String with the same characters, so a number such as 2176004 never matches.
        Dim tmp As Fenrimex.Artikel.Bausatz = Nothing

        For Each hersteller As Fenrimex.Artikel.Bausatz In getDatabaseBausatz()
            If hersteller.Artikelnummer.Equals(p_ArtNum) Then
                ' Only available articles count: a matching number whose article is unavailable is
                ' skipped and the search goes on, so the result is the first available match or
                ' Nothing.
                If hersteller.ArtikelIstVerfuegbar Then
                    tmp = hersteller
                    Exit For
                End If
            End If
        Next hersteller

        getDatabaseBausatz = tmp
    End Function
#End Region

End Module
End Namespace
