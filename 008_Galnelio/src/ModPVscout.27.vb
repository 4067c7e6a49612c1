Option Explicit On
Option Strict On
Option Infer Off

Imports Infragistics.Win.UltraWinGrid

Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Statik.Unterkonstruktion
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Interface.Winkelangaben
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.Statik.Antragsdokumentation
Imports Galnelio.Druck
Imports Galnelio.Druck.ReportPrintingFramework
Imports PVscout.Artikel


Partial Public Module ModPVscout


    Function getSchieneDatabase(ByVal p_Artnum As String) As Schiene


        Dim liste As List(Of Schiene) = getSchieneDatabase()

        If liste IsNot Nothing Then

            For Each lS As Schiene In liste

                ' String.Equals compares ordinally and case-sensitively. The first rail with that
                ' number wins, and Nothing is returned when none matches or the list is Nothing.
                If String.Equals(lS.Artikelnummer, p_Artnum) Then

                    Return lS

                End If

            Next

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Gibt eine Liste an allen Monitoring-Artikeln zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getMonitoringDatabasePVscout() As List(Of Monitoring)

        ' The cache is reloaded when it is Nothing or empty, so an empty catalogue file is read
        ' again on every call. Prices, availability and discount group are applied only at load
        ' time. A change of PreiseUndVerfügbarkeitAktiv after the first load has no effect until
        ' the cache is reloaded.
        If Database_Monitoring_PVscout Is Nothing OrElse _
            Database_Monitoring_PVscout.Count <= 0 Then


            ' The database path is passed without a file name, and the list is filled in place
            ' through the field.
            Serialisation(Of List(Of Monitoring)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Monitoring_PVscout, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of Monitoring)(Database_Monitoring_PVscout, True)
                SetNeuePreiseAusDb(Of Monitoring)(Database_Monitoring_PVscout, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of Monitoring)(Database_Monitoring_PVscout)

        End If

        Return Database_Monitoring_PVscout

    End Function

#Region "Getter - DB"

    Private Database_StandorteProjekt As ALVAVEL.Ertrag.StandortProjekt

    Function getStandorteProjektDatabase() As ALVAVEL.Ertrag.StandortProjekt

        ' The location data is loaded only when the field is Nothing, from the project location
        ' path rather than the catalogue path. No prices or discount groups apply.
        If Database_StandorteProjekt Is Nothing Then

            Serialisation(Of ALVAVEL.Ertrag.StandortProjekt).startDeSerialize(SFPfadangaben.getPfadStandortDatenProjektInklDirectorySeparatorChar(), Database_StandorteProjekt, enumSerialisationType.XmlVerschluesselt, False)

        End If

        Return Database_StandorteProjekt

    End Function

    Private Database_DbPreise As List(Of DbPreise)

    Function getDbPreiseDatabase() As List(Of DbPreise)

        ' The price table itself receives no prices, availability or discount group. It is only
        ' reloaded while Nothing or empty.
        If Database_DbPreise Is Nothing OrElse _
           Database_DbPreise.Count = 0 Then

            Serialisation(Of List(Of DbPreise)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_DbPreise, enumSerialisationType.XmlVerschluesselt, False)

        End If

        Return Database_DbPreise

    End Function

    Private Database_Verfuegbarkeit As List(Of Verfuegbarkeit)

    Function getVerfuegbarkeitDatabase() As List(Of Verfuegbarkeit)

        ' The availability table is loaded raw, with no prices or discount group. It is only
        ' reloaded while Nothing or empty.
        If Database_Verfuegbarkeit Is Nothing OrElse _
           Database_Verfuegbarkeit.Count = 0 Then

            Serialisation(Of List(Of Verfuegbarkeit)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Verfuegbarkeit, enumSerialisationType.XmlVerschluesselt, False)

        End If

        Return Database_Verfuegbarkeit

    End Function

    ''' <summary>
    ''' Gibt eine Liste an allen Stützen zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getStuetzenDatabase() As List(Of Stuetzen)

        If Database_Stuetzen Is Nothing OrElse _
            Database_Stuetzen.Count <= 0 Then


            Serialisation(Of List(Of Stuetzen)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Stuetzen, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of Stuetzen)(Database_Stuetzen, True)
                SetNeuePreiseAusDb(Of Stuetzen)(Database_Stuetzen, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of Stuetzen)(Database_Stuetzen)

        End If

        Return Database_Stuetzen

    End Function


    Function getSicherungDB(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Sicherung

        Dim liste As List(Of Galnelio.Artikel.Sicherung) = getSicherungDB()

        If liste IsNot Nothing Then

            For Each s As Galnelio.Artikel.Sicherung In liste

                If s.Artikelnummer = p_Artikelnummer Then

                    ' Only entries of the PVscout.Artikel.Sicherung type whose isNotNull is true
                    ' are returned. Other entries with the same number are passed over and the
                    ' search continues, so a later duplicate can still match.
                    If TypeOf s Is PVscout.Artikel.Sicherung AndAlso _
                        DirectCast(s, PVscout.Artikel.Sicherung).isNotNull Then

                        Return DirectCast(s, PVscout.Artikel.Sicherung)

                    End If

                End If

            Next

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Liefert eine Sicherung mit einer bestimmten Stromstärge
    ''' </summary>
    ''' <param name="p_Stromstaerke"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getSicherungDB(ByVal p_Stromstaerke As Double) As Galnelio.Artikel.Sicherung
        Dim liste As List(Of Galnelio.Artikel.Sicherung) = getSicherungDB()
        Dim lSi As Galnelio.Artikel.Sicherung

        If liste IsNot Nothing Then

            For Each lSi In liste

                ' Stromstaerke is compared with exact Double equality, and the first match in list
                ' order wins. Nothing is returned when the list is Nothing or no current matches.
                If lSi.Stromstaerke = p_Stromstaerke Then

                    If TypeOf lSi Is Galnelio.Artikel.Sicherung Then

                        Return CType(lSi, Galnelio.Artikel.Sicherung)

                    End If

                End If

            Next
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Gibt eine Liste an allen Sicherungen zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getSicherungDB() As List(Of Galnelio.Artikel.Sicherung)

        If Database_Sicherung Is Nothing OrElse _
            Database_Sicherung.Count <= 0 Then


            Serialisation(Of List(Of Galnelio.Artikel.Sicherung)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Sicherung, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of Galnelio.Artikel.Sicherung)(Database_Sicherung, True)
                SetNeuePreiseAusDb(Of Galnelio.Artikel.Sicherung)(Database_Sicherung, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of Galnelio.Artikel.Sicherung)(Database_Sicherung)

        End If

        Return Database_Sicherung

    End Function

    ''' <summary>
    ''' Gibt eine Liste an allen Haken zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getHakenDatabase() As List(Of PVscout.Artikel.Haken)

        If Database_Haken Is Nothing OrElse _
            Database_Haken.Count <= 0 Then


            Serialisation(Of List(Of PVscout.Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Haken, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of PVscout.Artikel.Haken)(Database_Haken, True)
                SetNeuePreiseAusDb(Of PVscout.Artikel.Haken)(Database_Haken, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of PVscout.Artikel.Haken)(Database_Haken)

        End If

        Return Database_Haken

    End Function

    ''' <summary>
    ''' Gibt eine Liste an allen Unterkonstruktion zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getUnterkonstruktionDatabase() As List(Of PVscout.Artikel.Unterkonstruktion)

        If Database_Unterkonstruktion Is Nothing OrElse _
            Database_Unterkonstruktion.Count <= 0 Then


            Serialisation(Of List(Of PVscout.Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Unterkonstruktion, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of PVscout.Artikel.Unterkonstruktion)(Database_Unterkonstruktion, True)
                SetNeuePreiseAusDb(Of PVscout.Artikel.Unterkonstruktion)(Database_Unterkonstruktion, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of PVscout.Artikel.Unterkonstruktion)(Database_Unterkonstruktion)

        End If

        Return Database_Unterkonstruktion

    End Function

    ''' <summary>
    ''' Gibt eine Liste an allen Klemmen zurück.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getKlemmeDatabase() As List(Of Klemme)

        ' Klemmen are reloaded only when the field is Nothing, and no prices or availability are
        ' applied. The discount group is set on every call, not only on load.
        If Database_Klemme Is Nothing Then


            Serialisation(Of List(Of Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Klemme, enumSerialisationType.XmlVerschluesselt, False)

        End If

        ' Setzt die Rabatgruppe in die Artikel ein
        Return setzeArtikelRabattgruppe(Of Klemme)(Database_Klemme)

    End Function

    Function getPVModul_PVForumDatabase() As List(Of PVModul)

        If Database_PVModul_PVForum Is Nothing OrElse Database_PVModul_PVForum.Count = 0 Then
            Serialisation(Of List(Of PVModul)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), "", Database_PVModul_PVForum, enumSerialisationType.XmlVerschluesselt)


            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of PVModul)(Database_PVModul_PVForum, True)
                SetNeuePreiseAusDb(Of PVModul)(Database_PVModul_PVForum, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of PVModul)(Database_PVModul_PVForum)

        End If

        Return Database_PVModul_PVForum

    End Function

    ''' <summary>
    ''' Gibt die Paramerter der Database_PVModul_PVscout zurück. Das heißt, 
    ''' ab version 1.6 werden Vor- und Nachteile, Ausnahmen der Verteiler, etc. ebenso berücksichtigt.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getPVModulDatabase() As List(Of PVModul)

        ' A new list is built on every call, so callers can add or remove entries without changing
        ' either module cache.
        Dim liste_PVModul As New List(Of PVModul)

        ' Wenn die PVModul_PVForumDatenbank nothing ist, dann ist sie auch nicht aktiviert worden. 
        If Database_PVModul_PVscout Is Nothing OrElse Database_PVModul_PVscout.Count > 0 Then

            liste_PVModul.AddRange(getPVModul_PVscoutDatabase)

        End If

        ' Wenn die PVScoutdatenbank gar nicht aktiviert ist, dann greifen wir auf beide 
        ' DB-Dateien zu, sonst genügt die PVModul_PVscout
        If PVForumDBAktiv() AndAlso getPVModul_PVForumDatabase() IsNot Nothing Then ' Wenn die Database_PVModul_PVForum nicht aktiv dann Files trotzdem nicht importiert! (Nothing)

            If Database_PVModul_PVForum Is Nothing OrElse Database_PVModul_PVForum.Count > 0 Then

                liste_PVModul.AddRange(getPVModul_PVForumDatabase)

            End If

        End If


        Return liste_PVModul

    End Function


    ''' <summary>
    ''' Gibt die Paramerter der Database_PVModul_PVscout zurück. Das heißt, 
    ''' ab version 1.6 werden Vor- und Nachteile, Ausnahmen der Verteiler, etc. ebenso berücksichtigt.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getPVModul_PVscoutDatabase() As List(Of PVModul)


        ' Wenn die PVModul_PVForumDatenbank nothing ist, dann ist sie auch nicht aktiviert worden. 
        If Database_PVModul_PVscout Is Nothing OrElse Database_PVModul_PVscout.Count = 0 Then

            ' startDeSerialize files
            Serialisation(Of List(Of PVModul)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_PVModul_PVscout, enumSerialisationType.XmlVerschluesselt, False)

            ' The catalogue entries are copied into a new list first, so the user modules are
            ' still merged even when deserialization left the field Nothing. After this block the
            ' cache is never Nothing.
            Dim liste As New List(Of PVModul)

            If Database_PVModul_PVscout IsNot Nothing Then

                For Each lpm As PVModul In Database_PVModul_PVscout

                    liste.Add(lpm)

                Next

            End If

            ' Sollen die Benuterelemente aktiv sein, so werden 
            ' diese hier hinzugefügt
            For Each lPM As PVModul In getBenuterPVModulDatabase()

                liste.Add(lPM)

            Next

            ' The cache is replaced by a merged list of catalogue modules followed by user
            ' modules. Later calls return this merged list, so user modules added to the file
            ' afterwards are not seen until the field is Nothing or empty again.
            Database_PVModul_PVscout = New List(Of PVModul)

            Database_PVModul_PVscout.AddRange(liste)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                ' User modules already had availability, prices and the discount group set in
                ' getBenuterPVModulDatabase. Here they pass through the same steps again together
                ' with the catalogue entries.
                SetzteVerfuegbarkeit(Of PVModul)(Database_PVModul_PVscout, True)
                SetNeuePreiseAusDb(Of PVModul)(Database_PVModul_PVscout, True)

            End If

            ' On the loading call the result of setzeArtikelRabattgruppe is returned. On later
            ' calls the cached field is returned.
            Return setzeArtikelRabattgruppe(Of PVModul)(Database_PVModul_PVscout)

        End If

        Return Database_PVModul_PVscout

    End Function

    Function getBenuterPVSpeicherDatabase(ByVal p_Artikelnummer As String) As PvSpeicher

        Dim liste As List(Of PvSpeicher) = getBenuterPVSpeicherDatabase()

        If liste IsNot Nothing Then

            For Each lm As PvSpeicher In liste

                ' The first storage article with that number wins. Since the list is read from the
                ' file each time, every call returns a freshly loaded object.
                If lm.Artikelnummer = p_Artikelnummer Then

                    Return CType(lm, PvSpeicher)

                End If

            Next

        End If

        Return Nothing

    End Function


    ''' <summary>
    ''' There is no cache. The user file is deserialized, numbered and priced on every call.
    ''' </summary>
    Function getBenuterPVSpeicherDatabase() As List(Of PvSpeicher)

        Dim liste As New List(Of PvSpeicher)

        Serialisation(Of List(Of PvSpeicher)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), liste, enumSerialisationType.XmlVerschluesselt, False)

        ' Beim Import über eine CSV Datei werden Benutzereigene Artikel angelegt. 
        ' Diese sind ohne Herstellerangabe und ohne Artikelnummer
        ' Dadurch kann dieser Artikel leicht von den anderen Unterschieden / identifiziert werden. 
        ' Zudem kann dieser dann auch zurückgesetzt werden, das heißt gelöscht werden. 
        ' Hier haben wir das nun aktiviert. 
        Dim lcsv_Artikel As PvSpeicher
        For Each lcsv_Artikel In liste

            ' Every entry from the user file is flagged as the user's own article, so it can be
            ' told apart from catalogue items.
            lcsv_Artikel.IstEigenerArtikel = True

        Next

        ' Setzt Preise und Verfügbarkeit in die Artikel.
        If PreiseUndVerfügbarkeitAktiv() Then

            SetzteVerfuegbarkeit(Of PvSpeicher)(liste, True)
            SetNeuePreiseAusDb(Of PvSpeicher)(liste, True)

        End If

        ' This is set when any article received a new number, and decides whether the user file is
        ' rewritten.
        Dim aktualisiereBenutzerDatenbank As Boolean = False

        ' Bekommt alle Artikel, die noch nicht gesetzt wurden eine artikelnummer. 
        For Each lPVSpeicher As PvSpeicher In liste

            ' Every stored storage article must have a non-Nothing Artikelnummer, because IndexOf
            ' is called on it. Any number without "S_" gets a fresh one from
            ' getNextBenutzerPVSpeicherArtikelnummer.
            If lPVSpeicher.Artikelnummer.IndexOf("S_") = -1 Then ' Über die _ kann man sich sicher sein, dass die ANr gesetzt wurde. 

                Dim AnummberfromNextProject As String = getNextBenutzerPVSpeicherArtikelnummer()

                lPVSpeicher.Artikelnummer = AnummberfromNextProject

                aktualisiereBenutzerDatenbank = True

            End If

        Next


        ' The user file is written back only when at least one number was assigned. Because this
        ' list is read from the file again on every call, skipping the write would hand out new
        ' numbers each time.
        If aktualisiereBenutzerDatenbank Then

            Serialisation(Of List(Of PvSpeicher)).startSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), liste, enumSerialisationType.XmlVerschluesselt, False)

        End If


        Return setzeArtikelRabattgruppe(Of PvSpeicher)(liste)

    End Function

    ''' <summary>
    ''' Alle Module, die der Anwender definiert hat. 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getBenuterPVModulDatabase() As List(Of PVModul)

        ' Not cached, so the user file is read on every call. Unlike storage articles, no
        ' Artikelnummer is assigned or saved back here.
        Dim liste As New List(Of PVModul)

        Serialisation(Of List(Of PVModul)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), liste, enumSerialisationType.XmlVerschluesselt, False)

        ' Beim Import über eine CSV Datei werden Benutzereigene Artikel angelegt. 
        ' Diese sind ohne Herstellerangabe und ohne Artikelnummer
        ' Dadurch kann dieser Artikel leicht von den anderen Unterschieden / identifiziert werden. 
        ' Zudem kann dieser dann auch zurückgesetzt werden, das heißt gelöscht werden. 
        ' Hier haben wir das nun aktiviert. 
        Dim lcsv_Artikel As PVModul
        For Each lcsv_Artikel In liste

            lcsv_Artikel.IstEigenerArtikel = True

        Next

        ' Setzt Preise und Verfügbarkeit in die Artikel.
        If PreiseUndVerfügbarkeitAktiv() Then

            SetzteVerfuegbarkeit(Of PVModul)(liste, True)
            SetNeuePreiseAusDb(Of PVModul)(liste, True)

        End If


        Return setzeArtikelRabattgruppe(Of PVModul)(liste)

    End Function

    ''' <summary>
    ''' Liefert alle Verteiler, die der Anwender in der UserDatei abgespeichert hat.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getBenutzerModulverteilerDatabase() As List(Of Galnelio.Artikel.Modulverteiler)

        ' Not cached, and unlike modules and storage articles these entries are not flagged as
        ' IstEigenerArtikel.
        Dim liste As New List(Of Galnelio.Artikel.Modulverteiler)

        Serialisation(Of List(Of Galnelio.Artikel.Modulverteiler)).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(False), liste, enumSerialisationType.XmlVerschluesselt, False)

        ' Setzt Preise und Verfügbarkeit in die Artikel.
        If PreiseUndVerfügbarkeitAktiv() Then

            SetzteVerfuegbarkeit(Of Galnelio.Artikel.Modulverteiler)(liste, True)
            SetNeuePreiseAusDb(Of Galnelio.Artikel.Modulverteiler)(liste, True)

        End If


        Return setzeArtikelRabattgruppe(Of Galnelio.Artikel.Modulverteiler)(liste)

    End Function

    ''' <summary>
    ''' Liefert alle YStecker
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function getYSteckerDatabase() As List(Of Verbindung)

        If Database_YStecker Is Nothing OrElse _
            Database_YStecker.Count = 0 Then

            Serialisation(Of List(Of Verbindung)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_YStecker, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of Verbindung)(Database_YStecker, True)
                SetNeuePreiseAusDb(Of Verbindung)(Database_YStecker, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of Verbindung)(Database_YStecker)

        End If

        Return Database_YStecker

    End Function

#End Region

#Region "Getter DB - neu ModulverteilerDB"

    Function getModulverteilerDatabase() As List(Of PVscout.Artikel.Modulverteiler)

        If Database_Modulverteiler Is Nothing OrElse _
            Database_Modulverteiler.Count = 0 Then

            Serialisation(Of List(Of PVscout.Artikel.Modulverteiler)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar(), Database_Modulverteiler, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of PVscout.Artikel.Modulverteiler)(Database_Modulverteiler, True)
                SetNeuePreiseAusDb(Of PVscout.Artikel.Modulverteiler)(Database_Modulverteiler, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of PVscout.Artikel.Modulverteiler)(Database_Modulverteiler)

        End If

        Return Database_Modulverteiler

    End Function

#End Region


#Region "Getter DB - neu WechselrichterpaketeDB"

    Function getWechselrichterpakete() As List(Of Wechselrichterpaket)

        If Database_Wechselrichterpakete Is Nothing OrElse _
            Database_Wechselrichterpakete.Count = 0 Then

            Serialisation(Of List(Of Wechselrichterpaket)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_Wechselrichterpakete, enumSerialisationType.XmlVerschluesselt, False)

            ' Setzt Preise und Verfügbarkeit in die Artikel.
            If PreiseUndVerfügbarkeitAktiv() Then

                SetzteVerfuegbarkeit(Of Wechselrichterpaket)(Database_Wechselrichterpakete, True)
                SetNeuePreiseAusDb(Of Wechselrichterpaket)(Database_Wechselrichterpakete, True)

            End If

            ' Setzt die Rabatgruppe in die Artikel ein
            setzeArtikelRabattgruppe(Of Wechselrichterpaket)(Database_Wechselrichterpakete)


        End If

        Return Database_Wechselrichterpakete

    End Function

#End Region



End Module
