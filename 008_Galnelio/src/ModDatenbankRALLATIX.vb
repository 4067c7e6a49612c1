' Loads the RALLATIX article catalogues (screws, rails, supports, substructures, clamps, hooks)
' and the rail type list from XML on first use, keeps them in module-level fields, and offers
' lookups over them. Each list getter fills its field when the field is Nothing or empty. For the
' article lists it then applies the manufacturer text pass and, when enabled, the availability and
' price passes. The single-item lookups call the getter and scan its list for the first match, so
' any lookup may trigger the load. reloadRALLATIXDatenbanken clears every field and calls each
' getter again. Two builder functions create fixed rail type and hook lists in code, apart from
' the caches, and the last group of functions only casts items to the common article type.
Imports Galnelio.Datentypen
Imports Galnelio.Typ

Module ModDatenbankRALLATIX

    ''' <summary>
    ''' Module-level caches. Each stays Nothing until its getter first runs, and
    ''' reloadRALLATIXDatenbanken sets them back to Nothing before reloading.
    ''' </summary>
    Private Database_RALLATIXStuetzen As List(Of RALLATIX.Artikel.Stuetze)
    Private Database_RALLATIXSchrauben As List(Of RALLATIX.Artikel.Schraube)
    Private Database_RALLATIXSchienen As List(Of RALLATIX.Artikel.Schiene)
    Private Database_RALLATIXKlemmen As List(Of RALLATIX.Artikel.Klemme)
    Private Database_RALLATIXHaken As List(Of RALLATIX.Artikel.Haken)
    Private Database_RALLATIXUnterkonstruktion As List(Of RALLATIX.Artikel.Unterkonstruktion)
    ''' <summary>
    ''' The rail type cache is filled from XML only. Unlike the six article caches above, it gets no
    ''' manufacturer text, availability or price pass.
    ''' </summary>
    Private Database_RALLATIXSchienentyp As List(Of RALLATIX.Typ.Schienentyp)

    ''' <summary>
    ''' Article keys of the cross connectors (getArtNrKreuzverbinder), each holding its own name.
    ''' </summary>
    Public Const NUF390602 As String = "NUF390602"
    Public Const NUF400684 As String = "NUF400684"
    Public Const NUF400685 As String = "NUF400685"

#Region "getDatabase"

    Public Function getDatabaseSchraubenRALLATIX() As List(Of RALLATIX.Artikel.Schraube)
        ' False converts to 0 in this comparison, so the cache is rebuilt when the field is
        ' Nothing or holds no items. An XML source that yields an empty list is therefore
        ' deserialised again on every call, and the text, availability and price passes run again
        ' each time.
        If Database_RALLATIXSchrauben Is Nothing OrElse Database_RALLATIXSchrauben.Count = False Then
            ' A fresh list replaces the field before deserialising. A list a caller obtained
            ' earlier is no longer the cache after a reload and keeps its old items.
            Database_RALLATIXSchrauben = New List(Of RALLATIX.Artikel.Schraube)

            ' The new list and the database path go to startDeSerialize. The getter returns
            ' whatever the field holds once this call and the passes below have run.
            Galnelio.Helper.XML.Serialisation(Of List(Of RALLATIX.Artikel.Schraube)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_RALLATIXSchrauben, Galnelio.Helper.XML.enumSerialisationType.ORGINAL, True)

            'Überschreibe mit PVscout Datenbank die zugehörigen Textdaten
            SetzeLive_HerstellerID(Of RALLATIX.Artikel.Schraube)(Database_RALLATIXSchrauben)

            'Aktualisiere die Preise aus der Online Datenbank
            If PreiseUndVerfügbarkeitAktiv() Then
                ' Availability is set before prices. Both calls run only while
                ' PreiseUndVerfügbarkeitAktiv returns True; otherwise these two passes are skipped
                ' entirely.
                SetzteVerfuegbarkeit(Of RALLATIX.Artikel.Schraube)(Database_RALLATIXSchrauben, True)
                SetNeuePreiseAusDb(Of RALLATIX.Artikel.Schraube)(Database_RALLATIXSchrauben, True)
            End If

        End If
        ' Returns the cached list itself, not a copy. Changes a caller makes to the list or its
        ' items show up in every later lookup.
        Return Database_RALLATIXSchrauben
    End Function

    Public Function getDatabaseSchraubenRALLATIX(p_ArtNum As Object) As RALLATIX.Artikel.Schraube
        Dim Schraube As RALLATIX.Artikel.Schraube
        ' The first screw whose Artikelnummer equals the argument is returned, so a later
        ' duplicate with the same number is never reached. No match gives Nothing.
        For Each Schraube In getDatabaseSchraubenRALLATIX()
            ' DirectCast throws InvalidCastException for any argument that is not a String, such
            ' as a boxed Integer. Calling Equals on the item's own Artikelnummer needs that value
            ' to be set on every screw scanned before the match.
            If Schraube.Artikelnummer.Equals(DirectCast(p_ArtNum, String)) Then
                Return Schraube
            End If
        Next
        Return Nothing
    End Function

    Public Function getDatabaseSchieneRALLATIX() As List(Of RALLATIX.Artikel.Schiene)
        ' Same lazy-load rule as the screw cache: rebuilt when Nothing or empty, text pass first,
        ' then availability and prices when enabled.
        If Database_RALLATIXSchienen Is Nothing OrElse Database_RALLATIXSchienen.Count = False Then
            Database_RALLATIXSchienen = New List(Of RALLATIX.Artikel.Schiene)

            Galnelio.Helper.XML.Serialisation(Of List(Of RALLATIX.Artikel.Schiene)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_RALLATIXSchienen, Galnelio.Helper.XML.enumSerialisationType.ORGINAL, True)

            'Überschreibe mit PVscout Datenbank die zugehörigen Textdaten
            SetzeLive_HerstellerID(Of RALLATIX.Artikel.Schiene)(Database_RALLATIXSchienen)

            'Aktualisiere die Preise aus der Online Datenbank
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Of RALLATIX.Artikel.Schiene)(Database_RALLATIXSchienen, True)
                SetNeuePreiseAusDb(Of RALLATIX.Artikel.Schiene)(Database_RALLATIXSchienen, True)
            End If

        End If
        Return Database_RALLATIXSchienen
    End Function

    Public Function getDatabaseSchieneRALLATIX(p_artNum As Object) As RALLATIX.Artikel.Schiene
        Dim schiene As RALLATIX.Artikel.Schiene
        For Each schiene In getDatabaseSchieneRALLATIX()
            ' The shared String.Equals tolerates Nothing on either side. An item without an
            ' article number is therefore skipped instead of causing an exception, unlike the
            ' instance Equals used for screws and hooks.
            If String.Equals(schiene.Artikelnummer, DirectCast(p_artNum, String)) Then
                Return schiene
            End If
        Next
        Return Nothing
    End Function

    Public Function getSchieneRALLATIXAusDB(p_Artikelnummer As Object) As PVscout.Interfaces.ITraegerprofil
        ' Same search as getDatabaseSchieneRALLATIX, returned through the ITraegerprofil
        ' interface. The result is Nothing when no rail has the article number.
        Return getDatabaseSchieneRALLATIX(p_Artikelnummer)
    End Function

    ''' <summary>
    ''' Gibt passende Schienen aus der Datenbank für eine Schienentyp zurück. (Für mehr als eine Schiene...)
    ''' </summary>
    ''' <param name="p_Schienentyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PassendeSchienenAusDB(p_Schienentyp As Object) As List(Of RALLATIX.Artikel.Schiene)
        ' Collects every rail carrying the article number named by the rail type, so one rail type
        ' can yield several catalogue entries with the same number, which are then ordered by
        ' length.
        Dim list As New List(Of RALLATIX.Artikel.Schiene)

        ' DirectCast throws InvalidCastException unless the argument is a
        ' RALLATIX.Typ.Schienentyp. Nothing passes the cast and then fails on the method call.
        Dim ArtikelNR As String = DirectCast(p_Schienentyp, RALLATIX.Typ.Schienentyp).getArtNrPassendeSchiene()
        For Each s In getDatabaseSchieneRALLATIX()
            ' Every rail in the cache is tested. When nothing matches, the empty list is returned
            ' without sorting.
            If s.Artikelnummer = ArtikelNR Then
                list.Add(s)
            End If
        Next

        'Sortieren nach der Länge
        If list.Count > 1 Then

            ' Sorting happens in a separate list, so the order of the cached rail list is left
            ' untouched.
            Dim sortedlist As New List(Of RALLATIX.Artikel.Schiene)
            sortedlist.AddRange(list)

            'Sortiert von Groß nach Klein
            Dim i, j As Integer
            ' Exchange sort into descending SchienenLaenge_mm. Pass i swaps in any later rail that
            ' is strictly longer, so after pass i slot i holds the longest remaining rail. For
            ' example, lengths 2000, 4000, 3000 become 4000, 2000, 3000 after i = 0 and 4000,
            ' 3000, 2000 after i = 1.
            For i = 0 To sortedlist.Count - 2
                For j = i + 1 To sortedlist.Count - 1
                    ' The strict less-than never swaps two equal lengths with each other directly,
                    ' but earlier swaps can still change their relative order.
                    If (sortedlist(i).SchienenLaenge_mm < sortedlist(j).SchienenLaenge_mm) Then
                        Dim temp As RALLATIX.Artikel.Schiene = sortedlist(i)
                        sortedlist(i) = sortedlist(j)
                        sortedlist(j) = temp
                    End If
                Next j
            Next i

            ' The sorted copy replaces the collected list, so the caller always gets rails longest
            ' first when there are two or more.
            list = sortedlist
        End If

        Return list
    End Function

    Public Function getDatabase_RALLATIXSchienentyp() As List(Of RALLATIX.Typ.Schienentyp)
        ' Rebuilt when Nothing or empty, like the article caches. The list is only deserialised
        ' here, with no further passes.
        If Database_RALLATIXSchienentyp Is Nothing OrElse Database_RALLATIXSchienentyp.Count = False Then
            Database_RALLATIXSchienentyp = New List(Of RALLATIX.Typ.Schienentyp)

            Galnelio.Helper.XML.Serialisation(Of List(Of RALLATIX.Typ.Schienentyp)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_RALLATIXSchienentyp, Galnelio.Helper.XML.enumSerialisationType.ORGINAL, True)
        End If
        Return Database_RALLATIXSchienentyp
    End Function

    Public Function getDatabase_RALLATIXSchienentyp(p_Bezeichnung As Object) As RALLATIX.Typ.Schienentyp
        Dim schienentyp As RALLATIX.Typ.Schienentyp
        ' The first rail type whose Bezeichnung equals the argument is returned. DirectCast throws
        ' for non-String arguments, and no match gives Nothing.
        For Each schienentyp In getDatabase_RALLATIXSchienentyp()
            If schienentyp.Bezeichnung = DirectCast(p_Bezeichnung, String) Then
                Return schienentyp
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds 20 rail types anew on every call and caches nothing. The result is not added to
    ''' Database_RALLATIXSchienentyp, so getDatabase_RALLATIXSchienentyp never returns these
    ''' objects.
    ''' </summary>
    Public Function erzeugeSchienenTypen() As List(Of RALLATIX.Typ.Schienentyp)
        Dim liste As New List(Of RALLATIX.Typ.Schienentyp)
        Dim schienentyp As RALLATIX.Typ.Schienentyp
        Dim profile() As Galnelio.Typ.Profilart

        ' The first type gets an empty profile list. Of the other nineteen, thirteen get
        ' Basisprofil and Modultraegerprofil, and the last six get Einlegeprofil only.
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_21_35, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        'Profil definieren
        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        ' Each type gets its own List built from the array, so reassigning profile for the next
        ' type leaves earlier lists unchanged. Every type in this function passes Nothing first
        ' and False fourth, and repeats one material resource for both material arguments.
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_21_V2_35, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_21_2xV1, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        ' This type and three others in the Basisprofil group use the 27MnCr5 material resource.
        ' All remaining types use ALU.
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_21_R4_10_36_12, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_27MnCr5, My.Resources.CALLENEX_Material_27MnCr5)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_21_R4_10_36_18, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_27MnCr5, My.Resources.CALLENEX_Material_27MnCr5)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_27_R4_12_55_13, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_31_R4_15_50, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_27MnCr5, My.Resources.CALLENEX_Material_27MnCr5)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_31_R4_15_50_Level12, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_27MnCr5, My.Resources.CALLENEX_Material_27MnCr5)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_41_R4_15_63_13, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_51_R6_15_50_13, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_51_R4_15_63_R4_18_63_13, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_51_R6_15_63_13, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_51_R6_15_80_13, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_61_R8_25_63_13, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        ' From here on, each type carries the single profile kind Einlegeprofil.
        profile = {Galnelio.Typ.Profilart.Einlegeprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_21_HW6_35_12, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Einlegeprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_27_SW_6_46_8, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Einlegeprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_35_35uni_60_12, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Einlegeprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_51_SW_8_78_8, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Einlegeprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_55_30uni_150_12, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        profile = {Galnelio.Typ.Profilart.Einlegeprofil}
        schienentyp = New RALLATIX.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)(profile), New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Schienentyp_CALLENEX_61_DW_12_155_10, "", "", "", "", ""), False, My.Resources.CALLENEX_Material_ALU, My.Resources.CALLENEX_Material_ALU)
        liste.Add(schienentyp)

        ' Holds 20 new objects per call, so one caller changing them does not affect another
        ' caller's list.
        Return liste
    End Function

    Public Function getDatabaseStuetzenRALLATIX() As List(Of RALLATIX.Artikel.Stuetze)
        If Database_RALLATIXStuetzen Is Nothing OrElse Database_RALLATIXStuetzen.Count = False Then
            Database_RALLATIXStuetzen = New List(Of RALLATIX.Artikel.Stuetze)

            Galnelio.Helper.XML.Serialisation(Of List(Of RALLATIX.Artikel.Stuetze)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_RALLATIXStuetzen, Galnelio.Helper.XML.enumSerialisationType.ORGINAL, True)

            'Überschreibe mit PVscout Datenbank die zugehörigen Textdaten
            SetzeLive_HerstellerID(Of RALLATIX.Artikel.Stuetze)(Database_RALLATIXStuetzen)

            'Aktualisiere die Preise aus der Online Datenbank
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Of RALLATIX.Artikel.Stuetze)(Database_RALLATIXStuetzen, True)
                SetNeuePreiseAusDb(Of RALLATIX.Artikel.Stuetze)(Database_RALLATIXStuetzen, True)
            End If

        End If
        Return Database_RALLATIXStuetzen
    End Function

    Public Function getDatabaseStuetzenRALLATIX(p_ArtikelNummer As Object) As RALLATIX.Artikel.Stuetze
        Dim artikel As RALLATIX.Artikel.Stuetze
        For Each artikel In getDatabaseStuetzenRALLATIX()
            If String.Equals(DirectCast(p_ArtikelNummer, String), artikel.Artikelnummer) Then
                Return artikel
            End If
        Next
        Return Nothing
    End Function

#Region "Haken"

    ''' <summary>
    ''' Builds 14 hooks anew on each call. They are kept apart from the cached catalogue loaded by
    ''' getDatabaseHakenRALLATIX, and lookups by article number never see them.
    ''' </summary>
    Public Function erzeugeBefestigungsmittel() As List(Of RALLATIX.Artikel.Haken)
        Dim haken As New List(Of RALLATIX.Artikel.Haken)
        Dim dacheindeckung() As Galnelio.Typ.Dacheindeckung


        ' Every hook is filled the same way. Availability is True, the order number equals the
        ' article number, the unit is STUECK and the weight is 0. Each is not an own article, has
        ' no dynamic weight, is not a set, has pack size 1, and carries the current time as
        ' UpdateDatum. Only the article number, description texts and suitable roof coverings
        ' differ between hooks.
        Dim hk As New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980802001"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak1, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        ' BestellNummer copies Artikelnummer, so it must be assigned after the article number is
        ' set.
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE}
        ' A new List is built from the array for each hook, so later reassignment of
        ' dacheindeckung does not alter this hook's roof types.
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        ' Date.Now is read per hook, so hooks from two calls, and even hooks within one call, can
        ' carry different timestamps.
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        ' hk is rebound to a new object. The previous hook stays in the list, because the list
        ' holds its reference and nothing modifies it afterwards.
        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980800201"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak2, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.MOENCH_NONNE}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980802301"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak3, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.MOENCH_NONNE}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980802401"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak4, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.MOENCH_NONNE}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980802501"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak5, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.MOENCH_NONNE}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980802601"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak6, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.MOENCH_NONNE}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980803001"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak7, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.SCHIEFER}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        ' Hooks are added in the order written, which is not sorted by article number. This one
        ' sits between the 5980 numbers.
        hk.Artikelnummer = "5330800101"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak19, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980804001"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak8, "", "", "", "", "")
        ' Some hooks from here on set a second description text. The others pass six empty strings
        ' for it.
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak9, "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980804101"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak10, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_galvsendzimverzinkt, "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980804201"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak11, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_galvsendzimverzinkt, "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5980805401"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak12, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak13, "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        ' This hook lists two roof coverings. A test on GeeigneteDacheindeckungstypen for either
        ' of them finds it.
        dacheindeckung = {Galnelio.Typ.Dacheindeckung.BLECHFALZ, Galnelio.Typ.Dacheindeckung.KALZIPDACH}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5330806301"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak31, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, Galnelio.Typ.Dacheindeckung.WELLETERNIT}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        hk = New RALLATIX.Artikel.Haken
        hk.Artikelnummer = "5330807301"
        hk.ArtikelIstVerfuegbar = True

        hk.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(My.Resources.CALLENEX_Artikeldatenbank_haken_Hak33, "", "", "", "", "")
        hk.Beschreibung2 = New Galnelio.Datentypen.ArtikelText("", "", "", "", "", "")
        hk.BestellNummer = hk.Artikelnummer
        hk.Einheit = Galnelio.Typ.Unit.STUECK

        dacheindeckung = {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, Galnelio.Typ.Dacheindeckung.WELLETERNIT}
        hk.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung)(dacheindeckung)

        hk.Gewicht_kg = 0
        hk.Hersteller = My.Resources.Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH
        hk.IstEigenerArtikel = False
        hk.istGewichtDynamischBerechnet = False
        hk.istEinSet = False
        hk.Verpackungseinheit = 1S
        hk.UpdateDatum = Date.Now
        haken.Add(hk)

        ' Returns 14 hooks. They are never added to Database_RALLATIXHaken.
        Return haken
    End Function

    Public Function getDatabaseHakenRALLATIX() As List(Of RALLATIX.Artikel.Haken)
        ' Same lazy rule as the other caches, but here availability and prices are set before the
        ' manufacturer text pass. This is the reverse of the order in the other article getters.
        If Database_RALLATIXHaken Is Nothing OrElse Database_RALLATIXHaken.Count = False Then
            Database_RALLATIXHaken = New List(Of RALLATIX.Artikel.Haken)

            Galnelio.Helper.XML.Serialisation(Of List(Of RALLATIX.Artikel.Haken)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_RALLATIXHaken, Galnelio.Helper.XML.enumSerialisationType.ORGINAL, True)

            'Aktualisiere die Preise aus der Online Datenbank
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Of RALLATIX.Artikel.Haken)(Database_RALLATIXHaken, True)
                SetNeuePreiseAusDb(Of RALLATIX.Artikel.Haken)(Database_RALLATIXHaken, True)
            End If
            'Überschreibe mit PVscout Datenbank die zugehörigen Textdaten
            SetzeLive_HerstellerID(Of RALLATIX.Artikel.Haken)(Database_RALLATIXHaken)
        End If
        Return Database_RALLATIXHaken
    End Function

    Public Function getDatabaseHakenRALLATIX(p_Artikelnummer As Object) As RALLATIX.Artikel.Haken
        Dim haken As RALLATIX.Artikel.Haken
        ' Linear scan of the cached hooks. Only hooks loaded from XML are searched, not those
        ' built by erzeugeBefestigungsmittel.
        For Each haken In getDatabaseHakenRALLATIX()
            ' As with screws, DirectCast throws for non-String arguments. The instance Equals
            ' needs every hook scanned before the match to have an article number.
            If haken.Artikelnummer.Equals(DirectCast(p_Artikelnummer, String)) Then
                Return haken
            End If
        Next
        Return Nothing
    End Function

#End Region 'Haken

    Public Function getDatabaseUnterkonstruktionRALLATIX() As List(Of RALLATIX.Artikel.Unterkonstruktion)
        ' Same lazy-load steps as the screw and rail caches.
        If Database_RALLATIXUnterkonstruktion Is Nothing OrElse Database_RALLATIXUnterkonstruktion.Count = False Then
            Database_RALLATIXUnterkonstruktion = New List(Of RALLATIX.Artikel.Unterkonstruktion)

            Galnelio.Helper.XML.Serialisation(Of List(Of RALLATIX.Artikel.Unterkonstruktion)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_RALLATIXUnterkonstruktion, Galnelio.Helper.XML.enumSerialisationType.ORGINAL, True)

            'Überschreibe mit PVscout Datenbank die zugehörigen Textdaten
            SetzeLive_HerstellerID(Of RALLATIX.Artikel.Unterkonstruktion)(Database_RALLATIXUnterkonstruktion)

            'Aktualisiere die Preise aus der Online Datenbank
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Of RALLATIX.Artikel.Unterkonstruktion)(Database_RALLATIXUnterkonstruktion, True)
                SetNeuePreiseAusDb(Of RALLATIX.Artikel.Unterkonstruktion)(Database_RALLATIXUnterkonstruktion, True)
            End If

        End If
        Return Database_RALLATIXUnterkonstruktion
    End Function

    Public Function getDatabaseUnterkonstruktionRALLATIX(p_ArtikelNummer As Object) As RALLATIX.Artikel.Unterkonstruktion
        Dim uk As RALLATIX.Artikel.Unterkonstruktion
        For Each uk In getDatabaseUnterkonstruktionRALLATIX()
            ' String.Equals gives the same result whichever side holds the argument, and no match
            ' returns Nothing.
            If String.Equals(DirectCast(p_ArtikelNummer, String), uk.Artikelnummer) Then
                Return uk
            End If
        Next
        Return Nothing
    End Function

    Public Function getDatabaseKlemmenRALLATIX() As List(Of RALLATIX.Artikel.Klemme)
        ' Same lazy-load steps as the other article caches; the clamp lookups below both read this
        ' list.
        If Database_RALLATIXKlemmen Is Nothing OrElse Database_RALLATIXKlemmen.Count = False Then
            Database_RALLATIXKlemmen = New List(Of RALLATIX.Artikel.Klemme)

            Galnelio.Helper.XML.Serialisation(Of List(Of RALLATIX.Artikel.Klemme)).startDeSerialize(getPfadDatabaseInklDirectorySeparatorChar, Database_RALLATIXKlemmen, Galnelio.Helper.XML.enumSerialisationType.ORGINAL, True)
            'Überschreibe mit PVscout Datenbank die zugehörigen Textdaten
            SetzeLive_HerstellerID(Of RALLATIX.Artikel.Klemme)(Database_RALLATIXKlemmen)

            'Aktualisiere die Preise aus der Online Datenbank
            If PreiseUndVerfügbarkeitAktiv() Then
                SetzteVerfuegbarkeit(Of RALLATIX.Artikel.Klemme)(Database_RALLATIXKlemmen, True)
                SetNeuePreiseAusDb(Of RALLATIX.Artikel.Klemme)(Database_RALLATIXKlemmen, True)
            End If

        End If
        Return Database_RALLATIXKlemmen
    End Function

    Public Function getDatabaseKlemmenRALLATIX(p_ArtikelNummer As Object) As RALLATIX.Artikel.Klemme
        Dim klemmen As List(Of RALLATIX.Artikel.Klemme)

        klemmen = New List(Of RALLATIX.Artikel.Klemme)
        ' The list built on the line above is replaced at once by the cached list from the getter.
        klemmen = getDatabaseKlemmenRALLATIX()

        If klemmen IsNot Nothing Then
            For Each RALLATIXKlemme In klemmen
                If RALLATIXKlemme.Artikelnummer = DirectCast(p_ArtikelNummer, String) Then
                    ' Returns KlemmenArtikel.Copy rather than the cached element itself. The other
                    ' single-item lookups in this module hand back the cached item directly.
                    Return RALLATIXKlemme.Copy
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Function getDatabaseKlemmeRALLATIX(p_PVModulrahmen As Object, p_PVModulDicke_mm As Decimal, p_KlemmenArt As Object) As RALLATIX.Artikel.Klemme
        Dim klemmen As List(Of RALLATIX.Artikel.Klemme)

        klemmen = New List(Of RALLATIX.Artikel.Klemme)
        klemmen = getDatabaseKlemmenRALLATIX()

        If klemmen IsNot Nothing Then
            For Each KlemmenArtikel In klemmen
                ' A clamp matches when its RahmenArt equals p_PVModulrahmen, the module thickness
                ' lies within MinModulDicke_mm and MaxModulDicke_mm with both bounds inclusive,
                ' and its KlemmenArt equals p_KlemmenArt. For a clamp with range 30 to 40 mm, a
                ' thickness of 40 matches and 40.5 does not.
                If Galnelio.Typ.PVModulrahmen.Equals(KlemmenArtikel.RahmenArt, p_PVModulrahmen) Then
                    If KlemmenArtikel.MinModulDicke_mm <= p_PVModulDicke_mm Then
                        If KlemmenArtikel.MaxModulDicke_mm >= p_PVModulDicke_mm Then
                            If Galnelio.Typ.KlemmenArt.Equals(KlemmenArtikel.KlemmenArt, p_KlemmenArt) Then
                                ' The first matching clamp in catalogue order is copied and
                                ' returned. Later clamps that also fit are never considered, and
                                ' no match gives Nothing.
                                Return KlemmenArtikel.Copy
                            End If
                        End If
                    End If
                End If

            Next
        End If
        Return Nothing
    End Function

#End Region 'getDatabase

#Region "Test"

    Public Sub hakenTest()
        Dim liste As List(Of RALLATIX.Artikel.Haken)
        Dim haken As RALLATIX.Artikel.Haken
        Dim beschreibung As String

        liste = New List(Of RALLATIX.Artikel.Haken)
        ' The getter call is what loads the hook cache. Each hook's German description is then
        ' read into a local that the next pass overwrites, and nothing is printed or returned.
        liste = getDatabaseHakenRALLATIX()

        For Each haken In liste
            beschreibung = ""
            If CObj(haken.Beschreibung1) IsNot Nothing Then
                beschreibung = haken.Beschreibung1.Beschreibung_de_DE
            End If
        Next
    End Sub

    Public Sub schienenTest()
        Dim schienentyp As RALLATIX.Typ.Schienentyp
        For Each schienentyp In getDatabase_RALLATIXSchienentyp()
            ' The default indexer is called with True twice, once for the Nothing test and once
            ' for the value. The value must convert to StatikWerteTabelle or CType throws, and
            ' rail types for which it gives Nothing are skipped.
            If schienentyp(True) IsNot Nothing Then
                Console.WriteLine(CType((schienentyp(True)), Galnelio.Statik.StatikWerteTabelle).Werte.Count)
            End If
        Next

        ' Waits for a line of console input before returning.
        Console.ReadLine()
    End Sub

#End Region 'Test

#Region "Reload"

    Public Sub reloadRALLATIXDatenbanken()
        ' Each cache is set to Nothing and its getter is called at once, so all seven reload from
        ' XML, and the article lists repeat their text, availability and price passes. If a getter
        ' throws, the sequence stops and the caches after it keep their old lists.
        Database_RALLATIXSchrauben = Nothing
        getDatabaseSchraubenRALLATIX()

        Database_RALLATIXSchienen = Nothing
        getDatabaseSchieneRALLATIX()

        Database_RALLATIXStuetzen = Nothing
        getDatabaseStuetzenRALLATIX()

        Database_RALLATIXUnterkonstruktion = Nothing
        getDatabaseUnterkonstruktionRALLATIX()

        Database_RALLATIXKlemmen = Nothing
        getDatabaseKlemmenRALLATIX()

        Database_RALLATIXSchienentyp = Nothing
        ' Rail types reload from XML alone. The list from erzeugeSchienenTypen is not involved.
        getDatabase_RALLATIXSchienentyp()

        Database_RALLATIXHaken = Nothing
        ' Hooks are reloaded last and, as in their getter, get prices before the text pass.
        getDatabaseHakenRALLATIX()

    End Sub

#End Region 'Reload

#Region "ConvertToGalnelio"

    ''' <summary>
    ''' Only a cast, not a conversion. The object must already be a Galnelio.Artikel.Artikel or
    ''' InvalidCastException is thrown, and Nothing comes back as Nothing.
    ''' </summary>
    Public Function ConvertRALLATIXSchieneToMelvaToArtikel(p_schiene As Object) As Galnelio.Artikel.Artikel
        Return DirectCast(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertRALLATIXKlemmeToMelvaToArtikel(p_schiene As Object) As Galnelio.Artikel.Artikel
        ' Same cast as the rail version above. The clamp argument must already be a
        ' Galnelio.Artikel.Artikel.
        Return DirectCast(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertRALLATIXUnterkonstruktionToMelvaToArtikel(p_schiene As Object) As Galnelio.Artikel.Artikel
        Return DirectCast(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertRALLATIXStuetzenToMelvaToArtikel(p_schiene As Object) As Galnelio.Artikel.Artikel
        Return DirectCast(p_schiene, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertRALLATIXSchraubeToMelvaToArtikel(p_Schraube As Object) As Galnelio.Artikel.Artikel
        Return DirectCast(p_Schraube, Galnelio.Artikel.Artikel)
    End Function

    Public Function ConvertRALLATIXHackenToMelvaToArtikel(p_hacken As Object) As Galnelio.Artikel.Artikel
        ' Hooks from getDatabaseHakenRALLATIX or from erzeugeBefestigungsmittel both pass through
        ' this same cast.
        Return DirectCast(p_hacken, Galnelio.Artikel.Artikel)
    End Function

#End Region

End Module
