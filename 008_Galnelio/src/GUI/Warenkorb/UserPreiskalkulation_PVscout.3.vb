' Refreshes the prices of the parts stored in each PV roof drawing from the article databases, as
' part of the price calculation control. A button handler only raises an event so that listeners
' reset the databases for the offer data. The refresh routine walks every roof returned by
' ModPVscout.getDaecher, looks up each part by its Artikelnummer and swaps in a Clone of the
' database article only when the price differs. Parts such as the hook, module and screw are held
' in more than one place per roof, so a changed article is written to each holder. Modules come
' from ModPVscout; the Calnovia hooks, screws, supports and rails come from ModDatenbankCalnovia.
#Region "Using"



#End Region 'Using

Namespace GUI.Warenkorb
Partial Public Class UserPreiskalkulation_PVscout
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Methoden"

    ''' <summary>
    ''' Does no work itself: the click only raises SetzeDatenbankenenAngebotdaten with this control
    ''' as sender and passes the click's EventArgs on unchanged.
    ''' </summary>
    Private Sub buArtikelDialogOeffnen_Click(ByVal sender As Object, ByVal e As EventArgs)
        'Event anstossen, um die Datenbanken neu zu setzen
        RaiseEvent SetzeDatenbankenenAngebotdaten(Me, e)
    End Sub

    ''' <summary>
    ''' Updates the roof data in place and returns nothing. The same rule holds for every part: a
    ''' missing part, an article not found in the database (Nothing) or an equal price leaves the
    ''' stored object untouched, so fields other than the price are only refreshed when the price
    ''' changed. Example: a stored Schiene1 at 12.50 with the database at 13.00 is replaced by a
    ''' clone at 13.00, while a database price of 12.50 keeps the old object.
    ''' </summary>
    Private Sub aktualisierePreiseDerStuecklisteGsys()

        For Each datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung In ModPVscout.getDaecher()

            ' Empty entries in the roof list are skipped rather than ending the loop.
            If datenDachzeichnung Is Nothing Then Continue For

            ' Modul des Gestellsystems
            Dim gestellCalnovia As PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia = TryCast(datenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia)
            ' TryCast yields Nothing for other rack types, so this step runs only for Calnovia
            ' racks; gestellCalnovia is reused by the module step further down.
            If gestellCalnovia IsNot Nothing Then
                Dim neuesGestellModul As Galnelio.Artikel.PVModul = DirectCast(ModPVscout.getPVModulAusDB(gestellCalnovia.Modul.Artikelnummer), Galnelio.Artikel.PVModul)
                If neuesGestellModul IsNot Nothing AndAlso neuesGestellModul.Preis <> gestellCalnovia.Modul.Preis Then
                    gestellCalnovia.Modul = DirectCast(neuesGestellModul.Clone(), Galnelio.Artikel.PVModul)
                End If
            End If

            'Haken (a roof without Calnovia's base system, as a new roof or another maker's, has none)
            Dim haken As Calnovia.Artikel.Haken = If(TypeOf datenDachzeichnung.BasisGestellsystem IsNot PVscout.BaseGestellsystem.Calnovia, Nothing, DirectCast(CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Dachhaken, Calnovia.Artikel.Haken))
            If haken IsNot Nothing Then
                Dim neuerHaken As Calnovia.Artikel.Haken = DirectCast(ModDatenbankCalnovia.getDatabaseHakenCalnovia(haken.Artikelnummer), Calnovia.Artikel.Haken)
                If neuerHaken IsNot Nothing AndAlso neuerHaken.Preis <> haken.Preis Then
                    ' The hook is kept both on BasisGestellsystem and on the Calnovia rack. Each
                    ' one gets its own Clone() of the catalogue hook so that both carry the new
                    ' price.
                    CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Dachhaken = neuerHaken.Clone()
                    If CType(datenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia) IsNot Nothing Then
                        CType(datenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).Befestigungsmittel = neuerHaken.Clone()
                    End If
                End If
            End If

            ' Modul
            Dim modul As Galnelio.Artikel.PVModul = CType(datenDachzeichnung.Modul, Galnelio.Artikel.PVModul)
            If modul IsNot Nothing Then
                Dim neuesModul As Galnelio.Artikel.PVModul = DirectCast(ModPVscout.getPVModulAusDB(modul.Artikelnummer), Galnelio.Artikel.PVModul)
                ' This step runs after the rack-module step, so when the roof module's price
                ' changed it overwrites whatever that step put on the Calnovia rack, even if the
                ' rack held a different article number.
                If neuesModul IsNot Nothing AndAlso neuesModul.Preis <> modul.Preis Then
                    ' The roof module is also written to the Calnovia rack's Modul, so the roof
                    ' and the rack show the same price.
                    datenDachzeichnung.Modul = DirectCast(neuesModul.Clone(), Galnelio.Interface.Zeichnung.IPVModul)
                    If gestellCalnovia IsNot Nothing Then
                        gestellCalnovia.Modul = DirectCast(neuesModul.Clone(), Galnelio.Artikel.PVModul)
                    End If
                End If
            End If

            ' The parts below are those of the roof's Calnovia base system: a roof without one (a new roof, another maker's) has none.
            If TypeOf datenDachzeichnung.BasisGestellsystem IsNot PVscout.BaseGestellsystem.Calnovia Then Continue For

            ' Schraube
            Dim schraube As Calnovia.Artikel.Schraube = DirectCast(CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Holzschraube, Calnovia.Artikel.Schraube)
            ' From here on the Calnovia casts of BasisGestellsystem cannot fail, since the type
            ' test above lets only Calnovia base systems reach this point.
            If schraube IsNot Nothing Then
                Dim neueSchraube As Calnovia.Artikel.Schraube = DirectCast(ModDatenbankCalnovia.getDatabaseSchraubenCalnovia(schraube.Artikelnummer), Calnovia.Artikel.Schraube)
                If neueSchraube IsNot Nothing AndAlso neueSchraube.Preis <> schraube.Preis Then
                    ' Besides BasisGestellsystem, the screw is mirrored into a field that depends
                    ' on the rack type: the Holzschraube of Aufstaenderung, KlemmsystemEinlagig or
                    ' ZweilaigigesKlemmsystem.
                    CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Holzschraube = neueSchraube.Clone()
                    ' The branches are tested in order and the first match wins. The MelvaTo and
                    ' BasisGestellsystem branches write nothing, so a rack matching one of them
                    ' keeps its old screw and only BasisGestellsystem gets the new one.
                    If TypeOf datenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.AufstaenderungMelvaTo Then
                    ElseIf TypeOf datenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.EinlagigMelvaTo Then
                    ElseIf TypeOf datenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.BasisGestellsystem Then
                    ElseIf TypeOf datenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.Aufstaenderung Then
                        CType(datenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.Aufstaenderung).Holzschraube = neueSchraube.Clone()
                    ElseIf TypeOf datenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig Then
                        CType(datenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig).Holzschraube = neueSchraube.Clone()
                    ElseIf TypeOf datenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem Then
                        CType(datenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem).Holzschraube = neueSchraube.Clone()
                    End If
                End If
            End If

            'Stütze
            Dim stuetze As Calnovia.Artikel.Stuetze = DirectCast(CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Stuetze, Calnovia.Artikel.Stuetze)
            If stuetze IsNot Nothing Then
                Dim neueStuetze As Calnovia.Artikel.Stuetze = DirectCast(ModDatenbankCalnovia.getDatabaseStuetzenCalnovia(stuetze.Artikelnummer), Calnovia.Artikel.Stuetze)
                ' Supports and both rails follow the same lookup-and-clone rule but live only on
                ' BasisGestellsystem, so there is no second holder to update.
                If neueStuetze IsNot Nothing AndAlso neueStuetze.Preis <> stuetze.Preis Then
                    CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Stuetze = DirectCast(neueStuetze.Clone(), Calnovia.Artikel.Stuetze)
                End If
            End If

            ' Schiene 1
            Dim schiene1 As Calnovia.Artikel.Schiene = DirectCast(CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Schiene1, Calnovia.Artikel.Schiene)
            If schiene1 IsNot Nothing Then
                ' Both rails are looked up in the same rail table, each by its own Artikelnummer,
                ' so two rails of one article each receive a separate clone.
                Dim neueSchiene1 As Calnovia.Artikel.Schiene = DirectCast(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(schiene1.Artikelnummer), Calnovia.Artikel.Schiene)
                If neueSchiene1 IsNot Nothing AndAlso neueSchiene1.Preis <> schiene1.Preis Then
                    CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Schiene1 = DirectCast(neueSchiene1.Clone(), Calnovia.Artikel.Schiene)
                End If
            End If

            ' Schiene 2
            Dim schiene2 As Calnovia.Artikel.Schiene = DirectCast(CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Schiene2, Calnovia.Artikel.Schiene)
            If schiene2 IsNot Nothing Then
                Dim neueSchiene2 As Calnovia.Artikel.Schiene = DirectCast(ModDatenbankCalnovia.getDatabaseSchieneCalnovia(schiene2.Artikelnummer), Calnovia.Artikel.Schiene)
                If neueSchiene2 IsNot Nothing AndAlso neueSchiene2.Preis <> schiene2.Preis Then
                    CType(datenDachzeichnung.BasisGestellsystem, PVscout.BaseGestellsystem.Calnovia).Schiene2 = DirectCast(neueSchiene2.Clone(), Calnovia.Artikel.Schiene)
                End If
            End If

        Next

    End Sub

#End Region 'Methoden

End Class
End Namespace
