' Resolves a bill-of-materials item to an article object by its article number, trying seven
' lookup sources in a fixed order and then six Calnovia database lists. Each source is queried
' with the same number, and the first one that reports a match supplies the result. The search
' stops there, so the order of the checks decides which object wins. If nothing matches, the
' function returns Nothing.
Imports GUI.Artikeldatei
Imports GUI.Schaltschrankdatei
Imports GUI.WarenkorbClass
Imports GUI.Zusammenbauteile
Imports S = Galnelio
Imports Galnelio.Stueckliste
Imports Velterex.Types
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports GUI.LizenzierungsModul
Imports Galnelio.Typ
Imports Galnelio.Typ.Frei
Imports Galnelio.Praes
Imports Galnelio.Schildplaene
Imports GUI.DatenbankModul
Imports Galnelio.DatenbankArtikeldatei
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinGrid

Namespace GUI.Warenkorb

Partial Public Class UserPreiskalkulation_PVscout
    Inherits Galnelio.UserControl

    Private Function GetArtikelNeu(ByVal artikel As Galnelio.Stueckliste.BillOfMaterialsItem) As Galnelio.Artikel.Artikel

        ' The key is artikel.Artikel.Artikelnummer, so the item passed in and its Artikel must not
        ' be Nothing, or a NullReferenceException is raised here before any source is searched.
        If SucheArtikelInQuelle1(artikel.Artikel.Artikelnummer) IsNot Nothing Then
            ' DirectCast throws InvalidCastException if the source returns an object that is not a
            ' Galnelio.Artikel.Artikel or derived from it.
            Return DirectCast(SucheArtikelInQuelle1(artikel.Artikel.Artikelnummer), Galnelio.Artikel.Artikel)
        End If

        ' Each later source is reached only when all earlier ones return Nothing. For example, a
        ' number known to both source 1 and source 2 yields source 1's object.
        If SucheArtikelInQuelle2(artikel.Artikel.Artikelnummer) IsNot Nothing Then
            Return DirectCast(SucheArtikelInQuelle2(artikel.Artikel.Artikelnummer), Galnelio.Artikel.Artikel)
        End If

        If SucheArtikelInQuelle3(artikel.Artikel.Artikelnummer) IsNot Nothing Then
            Return DirectCast(SucheArtikelInQuelle3(artikel.Artikel.Artikelnummer), Galnelio.Artikel.Artikel)
        End If

        If SucheArtikelInQuelle4(artikel.Artikel.Artikelnummer) IsNot Nothing Then
            Return DirectCast(SucheArtikelInQuelle4(artikel.Artikel.Artikelnummer), Galnelio.Artikel.Artikel)
        End If

        If SucheArtikelInQuelle5(artikel.Artikel.Artikelnummer) IsNot Nothing Then
            Return DirectCast(SucheArtikelInQuelle5(artikel.Artikel.Artikelnummer), Galnelio.Artikel.Artikel)
        End If

        If SucheArtikelInQuelle6(artikel.Artikel.Artikelnummer) IsNot Nothing Then
            Return DirectCast(SucheArtikelInQuelle6(artikel.Artikel.Artikelnummer), Galnelio.Artikel.Artikel)
        End If

        If SucheArtikelInQuelle7(artikel.Artikel.Artikelnummer) IsNot Nothing Then
            Return DirectCast(SucheArtikelInQuelle7(artikel.Artikel.Artikelnummer), Galnelio.Artikel.Artikel)
        End If

        ' Haken
        For Each haken As Calnovia.Artikel.Haken In ModDatenbankCalnovia.getDatabaseHakenCalnovia()
            ' The numbers are compared with VB's = operator, so the match follows the Option
            ' Compare setting in effect for this file.
            If haken.Artikelnummer = artikel.Artikel.Artikelnummer Then
                ' The first matching hook is returned at once. A later entry in the same list with
                ' the same number is never reached.
                Return haken
            End If
        Next

        ' Schienen
        For Each schiene As Calnovia.Artikel.Schiene In ModDatenbankCalnovia.getDatabaseSchieneCalnovia()
            If schiene.Artikelnummer = artikel.Artikel.Artikelnummer Then
                Return schiene
            End If
        Next

        ' Schrauben
        For Each schraube As Calnovia.Artikel.Schraube In ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()
            If schraube.Artikelnummer = artikel.Artikel.Artikelnummer Then
                Return schraube
            End If
        Next

        ' Klemmen
        For Each klemme As Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
            If klemme.Artikelnummer = artikel.Artikel.Artikelnummer Then
                Return klemme
            End If
        Next

        ' Artikel
        For Each art As Calnovia.Artikel.Artikel In ModDatenbankCalnovia.getDatabaseArtikelCalnovia()
            ' General articles are checked only after hooks, rails, screws and clamps. A number
            ' that also appears in the clamp list therefore returns the clamp.
            If art.Artikelnummer = artikel.Artikel.Artikelnummer Then
                Return art
            End If
        Next

        ' Schwellen
        For Each unterkonstruktion As Calnovia.Artikel.Unterkonstruktion In ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia()
            If unterkonstruktion.Artikelnummer = artikel.Artikel.Artikelnummer Then
                Return unterkonstruktion
            End If
        Next

        ' Reached only when no source and no list has the number, so callers must handle a Nothing
        ' result.
        Return Nothing

    End Function


End Class

End Namespace
