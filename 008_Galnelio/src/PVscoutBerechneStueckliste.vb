' Builds bills of materials for roofs: one for the mounting system and one for the PV modules and
' their dummy modules. In both methods a roof ID of -1 means every roof, and any other value means
' just that roof. calcBillOfMaterials looks up each selected roof through ModPVscout.getDach and
' lets that roof's mounting-system object add its items to one shared list.
' calcBillOfMaterialsModul walks the passed drawing data directly. It adds a line for the
' connected modules and, when needed, a line for dummy modules, pricing each module from the
' database.
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Stueckliste
Imports Galnelio.Auslegung

Public Class PVscoutBerechneStueckliste
    Public Function calcBillOfMaterials(p_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DachId As Integer, p_FeldId As Integer) As BillOfMaterials

        '----------------------------------------------------------------------------------
        'Gestellsystemstuecklisten
        '----------------------------------------------------------------------------------

        Dim DachIDArr() As Integer

        ' -1 selects all roofs; any other value is used as the only ID, even if no drawing has
        ' that ID.
        If p_DachId <> -1 Then 'nur für Dach berechnen
            DachIDArr = New Integer() {p_DachId}

        Else
            'stückliste für alle Dächer ausgeben


            'dachlist aufbauen
            Dim DachIDList As New List(Of Integer)

            ' IDs come from the drawing list and are sorted, so roofs are processed in ascending
            ' ID order whatever the order of p_DachDaten.
            For Each Zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung In p_DachDaten
                DachIDList.Add(Zeichnung.ID)
            Next

            'liste sortieren
            DachIDList.Sort()

            'liste in Array übertragen
            DachIDArr = DachIDList.ToArray
        End If


        ' A single list is created and passed to every roof's berechneStueckliste, so items from
        ' all selected roofs end up together; p_FeldId is used only here.
        Dim Stueckliste As New BillOfMaterials(Projekt.StuecklistenNameGestellsystem, p_DachId, p_FeldId)
        Dim Dach As PVscout.Dachzeichnung.DatenDachzeichnung

        For Each DachID As Integer In DachIDArr
            ' Roofs are fetched through ModPVscout rather than taken from p_DachDaten; an ID with
            ' no roof there is skipped instead of failing.
            Dach = ModPVscout.getDach(DachID)

            If Dach Is Nothing Then
                Continue For
            End If

            If Dach.ListeModulfelder IsNot Nothing Then
                ' Roofs without at least one connected module add nothing to the mounting-system
                ' list.
                If Dach.getAnzahlModuleVerschaltet() > 0 Then
                    If Dach.BaseGestellsystem IsNot Nothing Then

                        ' Each roof is computed with field ID -1, whatever field was requested,
                        ' and appends into the shared Stueckliste.
                        Dach.BaseGestellsystem.berechneStueckliste(p_DachDaten, DachID, -1, Stueckliste)

                    End If
                End If
            End If
        Next

        Return Stueckliste

    End Function


    Public Function calcBillOfMaterialsModul(p_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DachId As Integer, p_FeldId As Integer) As BillOfMaterials

        '----------------------------------------------------------------------------------
        'PV modul stückliste
        '
        'Blindmodule
        '----------------------------------------------------------------------------------

        Dim ModulAnz As Integer = 0
        Dim ModulAnzKwp As Single = 0.0

        ' The list starts as Nothing; if no roof qualifies, addArtikelZuStueckliste is never
        ' called and Nothing is returned.
        Dim Stueckliste As BillOfMaterials = Nothing

        If p_DachId = -1 Then
            'auf komplettes Projekt beziehen
            For Each Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung In p_DachDaten

                ' The parameter is reassigned so that each addArtikelZuStueckliste call below gets
                ' the current roof's ID rather than -1.
                p_DachId = Dach.ID

                Dim PVModul As Galnelio.Artikel.PVModul
                ' If the roof holds no PVModul, a new empty module is used, so the database lookup
                ' and item still run on its default values.
                If TypeOf Dach.PVModul Is Galnelio.Artikel.PVModul Then
                    PVModul = DirectCast(Dach.PVModul, Galnelio.Artikel.PVModul)
                Else
                    PVModul = New Galnelio.Artikel.PVModul
                End If
                ' Der Preis ist der der Datenbank (Angebotsdaten), wie bei den Wechselrichterzeilen, nicht der beim Belegen kopierte.
                Dim lModulAusDB As Galnelio.Artikel.PVModul = ModPVscout.getPVModulAusDB(PVModul.Artikelnummer)
                ' The module is a reference type and DirectCast keeps the same object, so the
                ' database price is written onto the roof's own module. It stays unchanged when
                ' the article is not found.
                If lModulAusDB IsNot Nothing Then PVModul.Preis = lModulAusDB.Preis


                If Dach.ListeModulfelder IsNot Nothing Then
                    If Dach.getAnzahlModuleVerschaltet > 0 Then
                        ' Example: a roof with 20 connected and 2 unconnected modules gets one
                        ' line with 20 of its module here and, below, one line with 2 dummy
                        ' modules for its frame.
                        addArtikelZuStueckliste(Stueckliste, Projekt.StuecklistenNameGestellsystem, p_DachId, p_FeldId, New BillOfMaterialsItem(-1, Dach.getAnzahlModuleVerschaltet(), 1, PVModul, Dach.ID), True)
                        ModulAnz += Dach.getAnzahlModuleVerschaltet()
                        ModulAnzKwp += System.Convert.ToSingle(PVModul.Pmpp_W * Dach.getAnzahlModuleVerschaltet() / 1000)

                        If Dach.getAnzahlModuleUnVerschaltet() > 0 Then

                            'blindmodule
                            Dim BlindModul As Galnelio.Artikel.PVModul = getCisBlindmodul(PVModul.ModulRahmen)

                            If BlindModul IsNot Nothing Then

                                addArtikelZuStueckliste(Stueckliste, Projekt.StuecklistenNameGestellsystem, p_DachId, p_FeldId, New BillOfMaterialsItem(-1, Dach.getAnzahlModuleUnVerschaltet(), 1, BlindModul, Dach.ID), True)

                            End If

                        End If
                    End If
                End If
            Next
        Else
            'nur für bestimmtes Dach

            Dim Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
            ' The first drawing with a matching ID wins; later duplicates are ignored, and with no
            ' match the method returns Nothing.
            For Each Item As Galnelio.Dachzeichnung.Data.Dachzeichnung In p_DachDaten
                If Item.ID = p_DachId Then
                    Dach = Item
                    Exit For
                End If
            Next

            If Dach IsNot Nothing Then

                Dim PVModul As Galnelio.Artikel.PVModul
                If TypeOf Dach.PVModul Is Galnelio.Artikel.PVModul Then
                    PVModul = DirectCast(Dach.PVModul, Galnelio.Artikel.PVModul)
                Else
                    PVModul = New Galnelio.Artikel.PVModul
                End If
                ' Der Preis ist der der Datenbank (Angebotsdaten), wie bei den Wechselrichterzeilen, nicht der beim Belegen kopierte.
                Dim lModulAusDB As Galnelio.Artikel.PVModul = ModPVscout.getPVModulAusDB(PVModul.Artikelnummer)
                If lModulAusDB IsNot Nothing Then PVModul.Preis = lModulAusDB.Preis


                If Dach.ListeModulfelder IsNot Nothing Then
                    If Dach.getAnzahlModuleVerschaltet > 0 Then
                        addArtikelZuStueckliste(Stueckliste, Projekt.StuecklistenNameGestellsystem, p_DachId, p_FeldId, New BillOfMaterialsItem(-1, Dach.getAnzahlModuleVerschaltet(), 1, PVModul, Dach.ID), True)
                        ModulAnz += Dach.getAnzahlModuleVerschaltet()
                        ModulAnzKwp += System.Convert.ToSingle(PVModul.Pmpp_W * Dach.getAnzahlModuleVerschaltet() / 1000)

                        If Dach.getAnzahlModuleUnVerschaltet() > 0 Then

                            'blindmodule
                            Dim BlindModul As Galnelio.Artikel.PVModul = getCisBlindmodul(PVModul.ModulRahmen)

                            If BlindModul IsNot Nothing Then

                                addArtikelZuStueckliste(Stueckliste, Projekt.StuecklistenNameGestellsystem, p_DachId, p_FeldId, New BillOfMaterialsItem(-1, Dach.getAnzahlModuleUnVerschaltet(), 1, BlindModul, Dach.ID), True)

                            End If

                        End If
                    End If
                End If

            End If
        End If

        Return Stueckliste

    End Function

End Class
