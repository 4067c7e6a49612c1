' Builds part of the Calnovia rack system's material list: clamps and, unless accessories are
' switched off, one set of frame-height, screw and extra items per clamp, chosen by the module's
' frame thickness. It also counts safety hooks over the module fields and splits a total quantity
' into pack size and pack count. The cut-list functions each choose a base profile, then call
' fuelleVerfuegbareSchienen before the cutting routine. That call writes the stock profiles and
' the cut article into fields reached through the SchienenzuschnittCalnovia type name, so every
' caller shares them and the latest call overwrites them.
Option Strict Off
Option Explicit On
Imports Calnovia.Artikel
Imports Galnelio.Artikel
Imports Galnelio.Constants
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Dach
Imports Galnelio.Interface.Statik
Imports Galnelio.Lizenz.Helper
Imports Galnelio.Sprache
Imports Galnelio.Stueckliste
Imports Galnelio.Typ

Namespace PVscout.BaseGestellsystem
Partial Public Class Calnovia
    Inherits Global.PVscout.Dachzeichnung.BaseGestellsystem

#Region "Hilfsfunktionen: Klemmen"

    ''' <summary>
    ''' Adds clamps and clamp accessories for one module type to r_bill, tagging every item with
    ''' dz_id; r_bill is ByRef, so the caller's bill receives the joined items.
    ''' </summary>
    Private Sub klemmenHinzufuegen(ByRef r_bill As BillOfMaterials,
                                   ByVal p_PVModul As Galnelio.Artikel.PVModul,
                                   ByVal p_anzahlEndKlemmen As Integer,
                                   ByVal p_anzahlMittelKlemmen As Integer, ByVal dz_id As Integer)

        Dim zudachKlemme As Klemme
        Dim mittelKlemme As Klemme
        Dim anzahl As Integer

        Dim zusatzString As String
        Dim hoehenString As String
        Dim schraubenString As String

        Dim hoehenArtikel As Galnelio.Artikel.Artikel
        Dim schraubenArtikel As Galnelio.Artikel.Artikel
        Dim zusatzArtikel As Galnelio.Artikel.Artikel

        Dim akkuHaltesystemString As String
        Dim magnetString As String
        Dim contourHalterString As String
        Dim isoBeilagscheibeString As String

        Dim rahmenhoehe As Decimal

        ' Both clamps come from the module; a clamp that returns Nothing is skipped, but the
        ' accessories below are still counted for it.
        zudachKlemme = getEndklemme(p_PVModul)
        mittelKlemme = getMittelklemme(p_PVModul)

        ' Clamp items pass 1 as the third constructor argument, while accessory items pass their
        ' article's Verpackungseinheit.
        If zudachKlemme IsNot Nothing Then r_bill.joinItem(New BillOfMaterialsItem(-1, p_anzahlEndKlemmen, 1, zudachKlemme, dz_id))
        If mittelKlemme IsNot Nothing Then r_bill.joinItem(New BillOfMaterialsItem(-1, p_anzahlMittelKlemmen, 1, mittelKlemme, dz_id))

        ' With istOhneZubehoer set, only the two clamp items are added.
        If Me.istOhneZubehoer Then Return

        ' Article numbers for the four height variants, the screw and the extra item are fetched
        ' from the numbered string table by fixed keys.
        akkuHaltesystemString = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(340150)
        magnetString = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(340174)
        contourHalterString = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(340198)
        isoBeilagscheibeString = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(340222)
        hoehenString = ""
        schraubenString = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(273034)
        zusatzString = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397540)

        ' The module's frame thickness in mm alone selects which height variant is added.
        rahmenhoehe = p_PVModul.Dicke_mm

        ' Ranges are inclusive and compared as Decimal, so 30 and 50 pick the first variant and 33
        ' picks the second. A value such as 30.5, anything above 55 or anything below 0 matches no
        ' case, and hoehenString keeps its initial value.
        Select Case rahmenhoehe
            Case 0 To 30, 46 To 55
                hoehenString = akkuHaltesystemString
            Case 31 To 35
                hoehenString = magnetString
            Case 36 To 40
                hoehenString = contourHalterString
            Case 41 To 45
                hoehenString = isoBeilagscheibeString
        End Select

        hoehenArtikel = ModPVscout.getArtikelAusDB(hoehenString)
        schraubenArtikel = ModPVscout.getArtikelAusDB(schraubenString)
        zusatzArtikel = ModPVscout.getArtikelAusDB(zusatzString)

        ' Each clamp gets one of each accessory: 4 end and 6 middle clamps give 10 of each item.
        anzahl = p_anzahlEndKlemmen + p_anzahlMittelKlemmen

        If hoehenArtikel IsNot Nothing Then r_bill.joinItem(New BillOfMaterialsItem(-1, anzahl, hoehenArtikel.Verpackungseinheit, hoehenArtikel, dz_id))
        If schraubenArtikel IsNot Nothing Then r_bill.joinItem(New BillOfMaterialsItem(-1, anzahl, schraubenArtikel.Verpackungseinheit, schraubenArtikel, dz_id))
        If zusatzArtikel IsNot Nothing Then r_bill.joinItem(New BillOfMaterialsItem(-1, anzahl, zusatzArtikel.Verpackungseinheit, zusatzArtikel, dz_id))

    End Sub

#End Region

    ''' <summary>
    ''' Sums safety hooks over all module fields that have mitSicherheitsHaken set.
    ''' </summary>
    Private Function calcAnzahlSicherheitsHaken(ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim modulfeld As Modulfield
        Dim anzahl As Integer = 0

        For Each modulfeld In p_DatenDachzeichnung.ListeModulfelder
            If modulfeld.mitSicherheitsHaken Then
                ' Each field gives one hook per column for every gap between adjacent rows: 3 rows
                ' by 5 columns give 2 × 5 = 10, and a single-row field gives 0.
                anzahl += (modulfeld.AnzahlZeilen - 1) * modulfeld.AnzahlSpalten
            End If
        Next

        Return anzahl
    End Function

    ''' <summary>
    ''' Returns pack size in X and pack count in Y. Totals up to 50 form a single pack of the whole
    ''' amount.
    ''' </summary>
    Private Function getVerpackungsAnzahlUndVEP(ByVal p_gesamtanzahl As Integer) As System.Drawing.Point
        Dim vep As Integer
        Dim anzahlPakete As Integer

        vep = p_gesamtanzahl
        anzahlPakete = 1

        ' CInt rounds to the nearest integer with ties to even. 80 gives size CInt(1.6) = 2 and
        ' count 40, and 75 gives size CInt(1.5) = 2 and count CInt(37.5) = 38.
        If p_gesamtanzahl > 50 Then
            vep = CInt(Math.Max(p_gesamtanzahl / 50, 1))
            anzahlPakete = CInt(p_gesamtanzahl / vep)
        End If

        ' Above 100 this block replaces the result of the block before: 120 gives size 12 and
        ' count 10, and 125 gives size CInt(12.5) = 12 and count CInt(10.42) = 10.
        If p_gesamtanzahl > 100 Then
            vep = CInt(Math.Max(p_gesamtanzahl / 10, 1))
            anzahlPakete = CInt(p_gesamtanzahl / vep)
        End If

        Return New System.Drawing.Point(vep, anzahlPakete)
    End Function

    ''' <summary>
    ''' Cuts the given rails from the base profile and returns them as IProfil, the same steps as
    ''' getListeGrundSchienenZugesaegt_IProfil.
    ''' </summary>
    Public Function getListeSchienenZugesaegt_IProfil(ByVal p_ListeSchienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_NurStangenWare As Boolean) _
                                                    As System.Collections.Generic.List(Of Galnelio.Interface.Statik.IProfil)

        Dim grundSchiene As Schiene
        Dim zuschnitt As List(Of IProfil)

        grundSchiene = Me.getGrundProfil

        ' The stock list must be filled before berechneListeIProfilZugesaegt runs, since it
        ' overwrites the shared stock and cut values for this system.
        fuelleVerfuegbareSchienen(grundSchiene)
        zuschnitt = Me.berechneListeIProfilZugesaegt(p_ListeSchienen, grundSchiene, p_NurStangenWare)

        Return zuschnitt


    End Function

    ''' <summary>
    ''' Same sequence as the base-rail variant, but cuts from the cross profile returned by
    ''' getQuerProfil.
    ''' </summary>
    Public Function getListeQuerschienenZugesaegt_IProfil(ByVal p_ListeQuerschienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Data.Rail),
                                                      ByVal p_PVModul As Galnelio.Artikel.PVModul,
                                                      ByVal p_Mittelschiene As Boolean,
                                                      ByVal p_NurStangenWare As Boolean) As System.Collections.Generic.List(Of Galnelio.Interface.Statik.IProfil)

        Dim grundSchiene As Schiene
        Dim zuschnitt As List(Of IProfil)

        ' Only the profile passed to the cutting routine changes; the shared stock list is still
        ' built from the system's article numbers.
        grundSchiene = Me.getQuerProfil

        fuelleVerfuegbareSchienen(grundSchiene)
        zuschnitt = Me.berechneListeIProfilZugesaegt(p_ListeQuerschienen, grundSchiene, p_NurStangenWare)
        Return zuschnitt

    End Function
    ''' <summary>
    ''' Repeats the steps of getListeSchienenZugesaegt_IProfil with the base profile.
    ''' </summary>
    Public Function getListeGrundSchienenZugesaegt_IProfil(ByVal p_ListeSchienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Data.Rail),
                                                      ByVal p_PVModul As Galnelio.Artikel.PVModul,
                                                      ByVal p_NurStangenWare As Boolean) As System.Collections.Generic.List(Of Galnelio.Interface.Statik.IProfil)

        Dim grundSchiene As Schiene
        Dim zuschnitt As List(Of IProfil)

        grundSchiene = Me.getGrundProfil

        fuelleVerfuegbareSchienen(grundSchiene)
        zuschnitt = Me.berechneListeIProfilZugesaegt(p_ListeSchienen, grundSchiene, p_NurStangenWare)
        Return zuschnitt

    End Function

    ''' <summary>
    ''' Ruft ZuschnittOptimierung auf und gibt interne Profildarstellung zurück
    ''' </summary>
    Public Function getListeSchienenZugesaegt(ByVal p_ListeSchienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Data.Rail), ByVal p_NurStangenWare As Boolean) _
                                            As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Data.Rail)

        Dim grundSchiene As Schiene
        Dim zuschnitt As List(Of Galnelio.Dachzeichnung.Data.Rail)

        grundSchiene = Me.getGrundProfil

        fuelleVerfuegbareSchienen(grundSchiene)
        ' Same stock setup as the IProfil variants, but the result is returned as Rail items.
        zuschnitt = Me.berechneListeDachzeichnungItemZugesaegt(p_ListeSchienen, False, grundSchiene, p_NurStangenWare)

        Return zuschnitt

    End Function

    ''' <summary>
    ''' Verfügbare schienen festlegen
    ''' </summary>
    Private Sub fuelleVerfuegbareSchienen(ByVal p_Grundschiene As Schiene)
        ' A new list is built on each call, so the list stored in the shared field reflects only
        ' the latest system settings.
        Dim schienenListe As List(Of Galnelio.Interface.Statik.IProfil)

        schienenListe = New List(Of Galnelio.Interface.Statik.IProfil)

        ' Stock order is always base rail first, then the cross rail only when mitQuerschiene is
        ' set. DirectCast passes Nothing through and throws if the article is not an IProfil.
        If Me.istStandardSchienensystem Then
            schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerGrundschiene), IProfil))
            If Me.mitQuerschiene Then
                schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerQuerschiene), IProfil))
            End If
            ' Written through the type name, so every later cutting call by any instance sees this
            ' list until the next fill replaces it.
            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = schienenListe
            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerZuschnitt), IProfil)

        ElseIf Me.istSpezialSchienensystem Then

            ' For a special system whose base rail number, trimmed and uppercased, starts with the
            ' fixed prefix, fixed article numbers from the string table replace the system's own
            ' numbers. Other special rails fall back to the standard handling.
            If p_Grundschiene.Artikelnummer.Trim().ToUpper().StartsWith(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(360720)) Then
                schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(388096)), IProfil))
                If Me.mitQuerschiene Then
                    schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(388120)), IProfil))
                End If
                Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = schienenListe
                Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = DirectCast(ModPVscout.getArtikelAusDB(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(388072)), IProfil)
            Else
                schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerGrundschiene), IProfil))
                If Me.mitQuerschiene Then
                    schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerQuerschiene), IProfil))
                End If
                Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = schienenListe
                Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerZuschnitt), IProfil)
            End If

        ElseIf Me.istAlternativSchienensystem Then
            ' The alternative system is handled exactly like the standard one.
            schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerGrundschiene), IProfil))
            If Me.mitQuerschiene Then
                schienenListe.Add(DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerQuerschiene), IProfil))
            End If
            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = schienenListe
            ' If none of the three system flags is set, nothing is assigned and the shared fields
            ' keep the values from the previous fill.
            Global.Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = DirectCast(ModPVscout.getArtikelAusDB(Me.Schienensystem.ArtikelnummerZuschnitt), IProfil)
        End If
    End Sub
End Class
End Namespace
