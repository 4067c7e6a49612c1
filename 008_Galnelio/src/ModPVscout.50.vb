' Gathers the catalogue articles of one requested article group into a single new list. It draws
' on the program's own article lists and on the hook, clamp, rail, substructure, screw and support
' lists of each mounting maker that GestellsystemManager.getMoeglicheHersteller allows. For each
' source, a getter supplies a list and ConvertAll maps its entries to Galnelio.Artikel.Artikel. An
' availability test then decides which converted articles are appended to the shared result.
' Groups and makers are visited in a fixed order, so the returned list holds each source's
' articles as one block after the other. Most blocks let the caller's flag decide whether
' unavailable articles are dropped, while a few blocks drop them unconditionally.
Imports welvinex.Artikel
Imports LANNELIA.Artikel
Imports MiveTro.Artikel
Imports RALLATIX.Artikel
Imports PVscout.Gestellsystem
Imports roofsolutions.Artikel
Imports Calnovia.Artikel
Imports Galnelio.Artikel
Imports Lanvotra.Artikel
Imports System.Collections.Generic
Imports System.Linq
Imports System.Drawing
Imports Galnelio.Helper
Imports Galnelio.Typ
Imports IXRATEC.Datenbank
Imports IXRATEC.Artikel
Imports Galnelio.Serialisation

Partial Module ModPVscout

    ''' <summary>
    ''' Each block below is a separate If rather than ElseIf, so every group test runs on every
    ''' call. A group that matches no block, or whose sources are all missing or not allowed, yields
    ''' an empty list and never Nothing. The list is created fresh for each call, so adding to it or
    ''' removing from it leaves the catalogue lists untouched.
    ''' </summary>
    Public Function g_dlgMain_HoleArtiekelmitArtikelgruppe(ByVal p_ArtikelGruppe As ArtikelGruppe, ByVal p_beachteVerfuegbarkeit As Boolean) As List(Of Galnelio.Artikel.Artikel)
        ' This is the one accumulator for all blocks. Entries are only appended, in the order the
        ' blocks run, and are never sorted or removed. An article that two sources both supply
        ' therefore appears twice.
        Dim ListeArtikel As New List(Of Galnelio.Artikel.Artikel)

        ' PVSCOUT

        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.STUETZEN) AndAlso getStuetzenDatabase() IsNot Nothing Then
            ' Supports from the own catalogue come first, and RALLATIX supports for the same group
            ' are appended at the end. The getter is called once for the Nothing check and again
            ' here, so the check only protects ConvertAll if both calls return the same list.
            ' Inside the loop the variable Artikel shadows the type name Artikel.
            For Each Artikel In getStuetzenDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertStuetzeToArtikel)
                ' Most blocks use this keep rule: an article is skipped only when it is
                ' unavailable and p_beachteVerfuegbarkeit is True. Trace: ArtikelIstVerfuegbar
                ' False with flag True gives True AndAlso True, so nothing is added. With flag
                ' False the test is False and the Else branch adds the article. An available
                ' article always reaches the Else branch.
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ' What gets added is the object returned by ConvertStuetzeToArtikel, not the
                    ' raw entry of getStuetzenDatabase. ConvertAll converts the whole list before
                    ' the first availability test runs.
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If


        ' Calnovia screws are read here without asking getMoeglicheHersteller, so they are part
        ' of the SCHRAUBE result whatever makers the project allows.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.SCHRAUBE) AndAlso ModDatenbankCalnovia.getDatabaseSchraubenCalnovia() IsNot Nothing Then
            ' ConvertAll builds the complete converted list before the loop starts. If
            ' ConvertCalnoviaSchraubeToMelvaToArtikel throws for any entry, the function ends
            ' without returning the articles gathered so far.
            For Each Artikel In ModDatenbankCalnovia.getDatabaseSchraubenCalnovia.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaSchraubeToMelvaToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ' These Calnovia screws are the first SCHRAUBE entries in the result. The
                    ' maker screws from the later SCHRAUBE block follow after them.
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' From here down to the roof region, each block serves exactly one group from the own
        ' catalogue and makes no maker check. As with the supports, each getter runs twice, once
        ' in the Nothing test and once to feed the loop.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.FREISCHALTER) AndAlso getFreischalterDatabase() IsNot Nothing Then
            ' AddressOf hands the converter to ConvertAll as a delegate. The converter must accept
            ' the element type of the getter's list and return Galnelio.Artikel.Artikel or a
            ' subtype, which is what the loop and ListeArtikel.Add expect.
            For Each Artikel In getFreischalterDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertFreischalterToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' ConvertAll maps each entry to exactly one article. Example: five cable entries, two of
        ' them unavailable, give three articles with p_beachteVerfuegbarkeit True and five with
        ' False.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.KABEL) AndAlso getKabelStreckenDatabase() IsNot Nothing Then
            For Each Artikel In getKabelStreckenDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertKabelStreckeToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' The test matches the MONITORING_PVSCOUT group value only. Its articles come solely from
        ' getMonitoringDatabasePVscout via ConvertMonitoringPVscoutToArtikel.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.MONITORING_PVSCOUT) AndAlso getMonitoringDatabasePVscout() IsNot Nothing Then
            For Each Artikel In getMonitoringDatabasePVscout.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertMonitoringPVscoutToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' Module distributors use the same keep rule as the other own-catalogue blocks. When
        ' p_beachteVerfuegbarkeit is False, the result equals the converted getter list in its
        ' original order.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.MODULVERTEILER) AndAlso getModulverteilerDatabase() IsNot Nothing Then
            For Each Artikel In getModulverteilerDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertModulverteilerToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' PV modules come only from getPVModulDatabase. No maker list is consulted, so the allowed
        ' makers do not affect this group.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.PVMODUL) AndAlso getPVModulDatabase() IsNot Nothing Then
            For Each Artikel In getPVModulDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertPVModulToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' The WRPAKET group is read from getWechselrichterpakete, while WECHSELRICHTER below reads
        ' getWechselrichterDatabase. Packages and single inverters therefore come from separate
        ' lists and separate requests.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.WRPAKET) AndAlso getWechselrichterpakete() IsNot Nothing Then
            For Each Artikel In getWechselrichterpakete.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertWechselrichterpaketToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' The VERBINDUNG group is filled only from getYSteckerDatabase through
        ' ConvertVerbindungToArtikel. No other source adds connections in this function.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.VERBINDUNG) AndAlso getYSteckerDatabase() IsNot Nothing Then
            For Each Artikel In getYSteckerDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertVerbindungToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' Single inverters are filtered with the same flag-dependent rule as the packages above.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.WECHSELRICHTER) AndAlso getWechselrichterDatabase() IsNot Nothing Then
            For Each Artikel In getWechselrichterDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertWechselrichterToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' The DCOPTIMIZER group has one source and one converter. A Nothing getter result simply
        ' leaves the list empty for this group.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.DCOPTIMIZER) AndAlso getDCOptimizerDatabase() IsNot Nothing Then
            For Each Artikel In getDCOptimizerDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertDCOptimizerToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

        ' AKKU is the last own-catalogue group. Every block after this one, apart from the final
        ' RALLATIX support block, depends on which makers getMoeglicheHersteller returns.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.AKKU) AndAlso getAkkuDatabase() IsNot Nothing Then
            For Each Artikel In getAkkuDatabase.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ConvertAkkuToArtikel)
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If

#Region "Dach"

        ' Hook sources run in this maker order: RALLATIX, Renvotro, Calnovia, Velterex, LANNELIA,
        ' Lanvotra, MiveTro, welvinex, IXRATEC, Zenlalio. getMoeglicheHersteller is fetched again
        ' for every maker test instead of being stored once.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.HACKEN) Then

            ' AndAlso stops before the getter when the maker is not allowed. A disallowed maker's
            ' list is therefore never fetched here, and its Nothing test never runs.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix) AndAlso ModDatenbankRALLATIX.getDatabaseHakenRALLATIX IsNot Nothing Then
                For Each Artikel In ModDatenbankRALLATIX.getDatabaseHakenRALLATIX.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXHackenToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            ' Renvotro hooks ignore p_beachteVerfuegbarkeit, so unavailable Renvotro hooks are always
            ' left out. GetDatabaseHaken must not return Nothing here, or ConvertAll throws a
            ' NullReferenceException.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro) Then
                For Each Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertHackenToMelvaToArtikel)
                    ' Example with p_beachteVerfuegbarkeit False: an unavailable RALLATIX hook is
                    ' in the result, but an unavailable Renvotro hook is not.
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            ' Calnovia hooks follow the flag, unlike Calnovia rails further down, which always
            ' drop unavailable entries.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia) AndAlso ModDatenbankCalnovia.getDatabaseHakenCalnovia IsNot Nothing Then
                For Each Artikel In ModDatenbankCalnovia.getDatabaseHakenCalnovia.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaHackenToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            ' Velterex lists already hold articles, so they are looped directly without ConvertAll.
            ' getDatabaseHakenVelterex(True) is called twice, once for the check and once for the
            ' loop.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Velterex) AndAlso ModDatenbankVelterex.getDatabaseHakenVelterex(True) IsNot Nothing Then
                For Each Artikel In ModDatenbankVelterex.getDatabaseHakenVelterex(True)
                    ' The Velterex elements reach the availability test and ListeArtikel.Add
                    ' exactly as the getter yields them. They must therefore already be usable as
                    ' Galnelio.Artikel.Artikel.
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.LANNELIA) AndAlso ModDatenbankLANNELIA.getDatabaseHakenLANNELIA IsNot Nothing Then
                ' The loop variable is typed Haken, so each converted element is cast to Haken as
                ' the loop reaches it. An element of another Artikel subtype raises
                ' InvalidCastException and ends the call. The same typed loop is used for the
                ' LANNELIA, Lanvotra, MiveTro, welvinex, IXRATEC and Zenlalio hooks.
                For Each Artikel As Galnelio.Artikel.Haken In ModDatenbankLANNELIA.getDatabaseHakenLANNELIA.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIAHackenToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Lanvotra) AndAlso ModDatenbankLanvotra.getDatabaseHakenLanvotra IsNot Nothing Then
                ' The Lanvotra hook block has the same shape as the LANNELIA one: a maker check, a
                ' Nothing check on the getter, the Haken cast, and the flag-dependent keep rule.
                For Each Artikel As Galnelio.Artikel.Haken In ModDatenbankLanvotra.getDatabaseHakenLanvotra.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraHackenToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.MiveTro) AndAlso ModDatenbankMiveTro.getDatabaseHakenMiveTro IsNot Nothing Then
                ' MiveTro hooks follow p_beachteVerfuegbarkeit, so with the flag False their
                ' unavailable entries stay in the result.
                For Each Artikel As Galnelio.Artikel.Haken In ModDatenbankMiveTro.getDatabaseHakenMiveTro.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroHackenToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If


            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.welvinex) AndAlso ModDatenbankWelvinex.getDatabaseHakenWelvinex IsNot Nothing Then
                For Each Artikel As Galnelio.Artikel.Haken In ModDatenbankWelvinex.getDatabaseHakenWelvinex.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexHackenToMelvaToArtikel)
                    ' welvinex hooks always drop unavailable articles, regardless of
                    ' p_beachteVerfuegbarkeit.
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.IXRATEC) AndAlso ModDatenbankIXRATEC.getDatabaseHakenIXRATEC IsNot Nothing Then
                ' IXRATEC hooks sit between the welvinex and Zenlalio hooks. Both neighbours
                ' always drop unavailable articles, while this block keeps them when the flag is
                ' False.
                For Each Artikel As Galnelio.Artikel.Haken In ModDatenbankIXRATEC.getDatabaseHakenIXRATEC.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECHackenToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Zenlalio) AndAlso ModDatenbankZenlalio.getDatabaseHakenZenlalio IsNot Nothing Then
                For Each Artikel As Galnelio.Artikel.Haken In ModDatenbankZenlalio.getDatabaseHakenZenlalio.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioHackenToMelvaToArtikel)
                    ' Zenlalio hooks likewise always drop unavailable articles, regardless of
                    ' p_beachteVerfuegbarkeit.
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

        End If

        ' For clamps, every maker follows p_beachteVerfuegbarkeit except Renvotro.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.KLEMMEN) Then

            ' Clamp makers run as RALLATIX, Calnovia, Renvotro, Velterex, LANNELIA, Lanvotra,
            ' MiveTro, IXRATEC, welvinex, Zenlalio. This differs from the hook order, so a maker
            ' can hold a different position in the two results.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix) AndAlso ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX IsNot Nothing Then
                For Each Artikel In ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia) AndAlso ModDatenbankCalnovia.getDatabaseKlemmenCalnovia IsNot Nothing Then
                ' The Calnovia clamps follow the flag, and they come before any Renvotro clamps in
                ' the result.
                For Each Artikel In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            ' Renvotro clamps always drop unavailable articles. GetDatabaseKlemmen must not return
            ' Nothing, or ConvertAll throws.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro) Then
                For Each Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ' Only available Renvotro clamps reach this Add. For clamps, this is the
                        ' one maker whose availability test leaves out p_beachteVerfuegbarkeit.
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            ' Velterex clamps come from getDatabaseModulklemmenVelterex and are added without a
            ' conversion step.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Velterex) AndAlso ModDatenbankVelterex.getDatabaseModulklemmenVelterex IsNot Nothing Then
                For Each Artikel In ModDatenbankVelterex.getDatabaseModulklemmenVelterex
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            ' Unlike the LANNELIA hook loop, this loop leaves the variable untyped. Converted
            ' clamps are therefore added as Galnelio.Artikel.Artikel without any cast to a
            ' subtype.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.LANNELIA) AndAlso ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA IsNot Nothing Then
                For Each Artikel In ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIAKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Lanvotra) AndAlso ModDatenbankLanvotra.getDatabaseKlemmenLanvotra IsNot Nothing Then
                For Each Artikel In ModDatenbankLanvotra.getDatabaseKlemmenLanvotra.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.MiveTro) AndAlso ModDatenbankMiveTro.getDatabaseKlemmenMiveTro IsNot Nothing Then
                ' MiveTro clamps use the same flag-dependent rule as the remaining clamp makers
                ' below.
                For Each Artikel In ModDatenbankMiveTro.getDatabaseKlemmenMiveTro.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.IXRATEC) AndAlso ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC IsNot Nothing Then
                ' IXRATEC clamps come before the welvinex clamps here, while the hook order puts
                ' welvinex first.
                For Each Artikel In ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If


            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.welvinex) AndAlso ModDatenbankWelvinex.getDatabaseKlemmenWelvinex IsNot Nothing Then
                For Each Artikel In ModDatenbankWelvinex.getDatabaseKlemmenWelvinex.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Zenlalio) AndAlso ModDatenbankZenlalio.getDatabaseKlemmenZenlalio IsNot Nothing Then
                For Each Artikel In ModDatenbankZenlalio.getDatabaseKlemmenZenlalio.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioKlemmeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If
        End If

        ' For rails, RALLATIX, Renvotro and Calnovia always drop unavailable articles. The other makers
        ' follow p_beachteVerfuegbarkeit.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.SCHIENE) Then

            ' Rail makers run as RALLATIX, Renvotro, Calnovia, Velterex, IXRATEC, LANNELIA,
            ' Lanvotra, MiveTro, welvinex, Zenlalio. IXRATEC comes earlier here than in the hook
            ' and clamp orders.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix) AndAlso ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX IsNot Nothing Then
                For Each Artikel In ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXSchieneToMelvaToArtikel)
                    ' p_beachteVerfuegbarkeit is not consulted, so unavailable RALLATIX rails are
                    ' left out even when the caller wants them.
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro) Then
                ' GetDatabaseSchiene must not return Nothing, or ConvertAll throws. Unavailable
                ' Renvotro rails are always left out.
                For Each Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseSchiene.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertSchieneToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia) AndAlso ModDatenbankCalnovia.getDatabaseSchieneCalnovia IsNot Nothing Then
                For Each Artikel In ModDatenbankCalnovia.getDatabaseSchieneCalnovia.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaSchieneToMelvaToArtikel)
                    ' p_beachteVerfuegbarkeit is not consulted, so unavailable Calnovia rails are
                    ' left out even when the caller wants them.
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Velterex) AndAlso ModDatenbankVelterex.getDatabaseSchienenVelterex IsNot Nothing Then
                ' getDatabaseSchienenVelterex is called without an argument, unlike
                ' getDatabaseHakenVelterex(True) for hooks. The elements are added as the getter
                ' yields them.
                For Each Artikel In ModDatenbankVelterex.getDatabaseSchienenVelterex
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.IXRATEC) AndAlso ModDatenbankIXRATEC.getDatabaseSchieneIXRATEC IsNot Nothing Then
                ' IXRATEC rails are looped without ConvertAll, so the elements of
                ' getDatabaseSchieneIXRATEC are added as they are, with no conversion step.
                For Each Artikel In ModDatenbankIXRATEC.getDatabaseSchieneIXRATEC
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.LANNELIA) AndAlso ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA IsNot Nothing Then
                ' The LANNELIA through Zenlalio rail blocks all apply the flag-dependent rule.
                ' With p_beachteVerfuegbarkeit False, only the RALLATIX, Renvotro and Calnovia
                ' rails are thinned to available entries.
                For Each Artikel In ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIASchieneToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Lanvotra) AndAlso ModDatenbankLanvotra.getDatabaseSchieneLanvotra IsNot Nothing Then
                ' Lanvotra rails are converted by ConvertLanvotraSchieneToMelvaToArtikel and
                ' filtered by the flag.
                For Each Artikel In ModDatenbankLanvotra.getDatabaseSchieneLanvotra.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraSchieneToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.MiveTro) AndAlso ModDatenbankMiveTro.getDatabaseSchieneMiveTro IsNot Nothing Then
                For Each Artikel In ModDatenbankMiveTro.getDatabaseSchieneMiveTro.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroSchieneToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.welvinex) AndAlso ModDatenbankWelvinex.getDatabaseSchieneWelvinex IsNot Nothing Then
                For Each Artikel In ModDatenbankWelvinex.getDatabaseSchieneWelvinex.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexSchieneToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Zenlalio) AndAlso ModDatenbankZenlalio.getDatabaseSchieneZenlalio IsNot Nothing Then
                For Each Artikel In ModDatenbankZenlalio.getDatabaseSchieneZenlalio.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioSchieneToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If
        End If

        ' For substructures, only Renvotro ignores p_beachteVerfuegbarkeit. The other makers keep
        ' unavailable articles when it is False.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.UNTERKONSTRUKTRION) Then

            ' Substructure makers run as RALLATIX, Renvotro, Calnovia, Velterex, LANNELIA,
            ' Lanvotra, IXRATEC, MiveTro, welvinex, Zenlalio. This order also differs from the
            ' hook, clamp and rail orders.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix) AndAlso ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX IsNot Nothing Then
                For Each Artikel In ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro) Then
                ' GetDatabaseUnterkonstruktion must not return Nothing, or ConvertAll throws.
                ' Unavailable Renvotro articles are always left out.
                For Each Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertUnterkonstruktionToMelvaToArtikel)
                    ' Worked case: five Renvotro substructure entries, two of them unavailable,
                    ' give three articles whether p_beachteVerfuegbarkeit is True or False. Five
                    ' such RALLATIX entries give three with the flag True and five with it False.
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Calnovia) AndAlso ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia IsNot Nothing Then
                For Each Artikel In ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankCalnovia.ConvertCalnoviaUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            ' For Velterex the substructure group is filled from getDatabaseSonstigesVelterex, added
            ' without a conversion step.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Velterex) AndAlso ModDatenbankVelterex.getDatabaseSonstigesVelterex IsNot Nothing Then
                For Each Artikel In ModDatenbankVelterex.getDatabaseSonstigesVelterex
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.LANNELIA) AndAlso ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA IsNot Nothing Then
                ' LANNELIA substructures use their own getter and converter, separate from the
                ' LANNELIA hook, clamp and rail lists.
                For Each Artikel In ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLANNELIA.ConvertLANNELIAUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Lanvotra) AndAlso ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra IsNot Nothing Then
                For Each Artikel In ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.IXRATEC) AndAlso ModDatenbankIXRATEC.getDatabaseUnterkonstruktionIXRATEC IsNot Nothing Then
                ' IXRATEC substructures go through ConvertAll, unlike IXRATEC rails, which are
                ' added without conversion.
                For Each Artikel In ModDatenbankIXRATEC.getDatabaseUnterkonstruktionIXRATEC.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.MiveTro) AndAlso ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro IsNot Nothing Then
                For Each Artikel In ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankMiveTro.ConvertMiveTroUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.welvinex) AndAlso ModDatenbankWelvinex.getDatabaseUnterkonstruktionWelvinex IsNot Nothing Then
                For Each Artikel In ModDatenbankWelvinex.getDatabaseUnterkonstruktionWelvinex.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Zenlalio) AndAlso ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio IsNot Nothing Then
                ' Zenlalio substructures are the last entries added for the UNTERKONSTRUKTRION
                ' group.
                For Each Artikel In ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioUnterkonstruktionToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If
        End If

        ' Maker screws are added here on top of the Calnovia screws gathered near the top of the
        ' function.
        If ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.SCHRAUBE) Then

            ' Exactly five makers add screws here: welvinex, Renvotro, Lanvotra, IXRATEC and
            ' Zenlalio. Calnovia is not among them, so Calnovia screws enter the result once, from
            ' the earlier block.
            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.welvinex) AndAlso ModDatenbankWelvinex.getDatabaseSchraubenWelvinex IsNot Nothing Then
                For Each Artikel In ModDatenbankWelvinex.getDatabaseSchraubenWelvinex.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankWelvinex.ConvertWelvinexSchraubeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Renvotro) Then
                ' GetDatabaseSchrauben must not return Nothing, or ConvertAll throws. Unavailable
                ' Renvotro screws are always left out, whatever p_beachteVerfuegbarkeit says.
                For Each Artikel In Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf Renvotro.Datenbank.ModDatenbank.ConvertSchraubeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Lanvotra) AndAlso ModDatenbankLanvotra.getDatabaseSchraubenLanvotra IsNot Nothing Then
                ' Lanvotra screws follow the flag and come after any Renvotro screws.
                For Each Artikel In ModDatenbankLanvotra.getDatabaseSchraubenLanvotra.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankLanvotra.ConvertLanvotraSchraubeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.IXRATEC) AndAlso ModDatenbankIXRATEC.getDatabaseSchraubenIXRATEC IsNot Nothing Then
                For Each Artikel In ModDatenbankIXRATEC.getDatabaseSchraubenIXRATEC.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankIXRATEC.ConvertIXRATECSchraubeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

            If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.Zenlalio) AndAlso ModDatenbankZenlalio.getDatabaseSchraubenZenlalio IsNot Nothing Then
                ' Zenlalio screws are the last SCHRAUBE entries. The result order for this group
                ' is Calnovia, welvinex, Renvotro, Lanvotra, IXRATEC, Zenlalio.
                For Each Artikel In ModDatenbankZenlalio.getDatabaseSchraubenZenlalio.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankZenlalio.ConvertZenlalioSchraubeToMelvaToArtikel)
                    If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                        'nichts tun
                    Else
                        ListeArtikel.Add(Artikel)
                    End If
                Next
            End If

        End If

        ' RALLATIX supports are appended after the own-catalogue supports gathered at the top. This
        ' test checks the maker first, then the group, so getMoeglicheHersteller is queried on
        ' every call whatever group is requested.
        If GestellsystemManager.getMoeglicheHersteller.Contains(Hersteller.rallatix) AndAlso ArtikelGruppe.Equals(p_ArtikelGruppe, ArtikelGruppe.STUETZEN) AndAlso ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX IsNot Nothing Then
            For Each Artikel In ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX.ConvertAll(Of Galnelio.Artikel.Artikel)(AddressOf ModDatenbankRALLATIX.ConvertRALLATIXStuetzenToMelvaToArtikel)
                ' When both support blocks run with the flag True, a STUETZEN result holds the
                ' available own-catalogue supports followed by the available RALLATIX supports.
                If Not Artikel.ArtikelIstVerfuegbar AndAlso p_beachteVerfuegbarkeit Then
                    'nichts tun
                Else
                    ListeArtikel.Add(Artikel)
                End If
            Next
        End If


#End Region

        ' ListeArtikel is returned as built, possibly empty, with no sorting or removal of
        ' duplicates. Callers therefore see the articles in source order.
        Return ListeArtikel
    End Function

End Module
