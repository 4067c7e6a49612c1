' Recomputes the mounting systems for the PV modules drawn on the roof.
' GestellsystemeMitIModulfeldBerechnen first has erstelleStatischeModulfelder group the drawn
' modules into module fields through the frame system's IModulfeld. It then empties the element
' lists of the roof and lets each field lay its system into them, while one requirement list
' collects from all fields. The inWork flag is held for the whole placement loop and cleared
' before the follow-up passes on the roof elements run. getSchienenFuerBedarfsliste condenses
' rails of one kind into counts per length.
Imports GUI.Ribbon.Tabs
Imports GUI.PVGenerator
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung.Drawing
Imports System.Drawing.Imaging
Imports Galnelio.Controls

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, IReloadable

    ''' <summary>
    ''' Berechnet die Gestellsysteme der Modulfelder.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GestellsystemeMitIModulfeldBerechnen()
        ' Only filled by the placement loop; it starts empty at each call.
        Dim listeElemente As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe

        ' Runs before the clearing below. With no modules it leaves StatikModulfelder empty.
        Me.erstelleStatischeModulfelder()

        ' Both dimension lists get fresh empty instances, so measurements from an earlier run are
        ' not carried into the new layout.
        CType(RoofComplete.Data, PVscout.Dachzeichnung.DatenDachzeichnung).AbmessungenStatikModulfelder_m = New List(Of PointF)
        DirectCast(RoofComplete.Data, Galnelio.Dachzeichnung.Data.Dachzeichnung).ListeDachabmessungen = New List(Of Galnelio.Dachzeichnung.Data.Item)

        'Schienen löschen
        RoofComplete.RoofElements.ListeSchienen.Clear()

        ' These lists are emptied before the fields lay their systems, so that after the loop they
        ' hold only elements of this run.
        RoofComplete.RoofElements.RafterPoints.Clear()

        RoofComplete.RoofElements.ListeBuegel.Clear()

        RoofComplete.RoofElements.ListeVerblechungen.Clear()

        RoofComplete.RoofElements.listeQuerlattung.Clear()

        'Aktualisieren in der Auflistung
        TryCast(RoofComplete.Data, PVscout.Dachzeichnung.DatenDachzeichnung).PosHorizontalePfeile.UpdateGrid()
        TryCast(RoofComplete.Data, PVscout.Dachzeichnung.DatenDachzeichnung).PosVertikalePfeile.UpdateGrid()
        TryCast(RoofComplete.Data, PVscout.Dachzeichnung.DatenDachzeichnung).ModulfeldInfoAluGrid.AktualisiereGrid()

        ' For Obrotor, both temporary parts lists are reset on the base system and on the frame
        ' system, so the new placement does not add to old counts.
        If TypeOf RoofComplete.Data.Gestellsystem Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
            'Temp Stueckliste loeschen
            CType(CType(RoofComplete.Data, PVscout.Dachzeichnung.DatenDachzeichnung).BasisGestellsystem, PVscout.BaseGestellsystem.Obrotor).TempStueckliste = New Dictionary(Of String, Double)
            CType(CType(RoofComplete.Data, PVscout.Dachzeichnung.DatenDachzeichnung).BasisGestellsystem, PVscout.BaseGestellsystem.Obrotor).TempStuecklisteKostenpflichtig = New Dictionary(Of String, Double)
            CType(RoofComplete.Data.Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).TempStueckliste = New Dictionary(Of String, Double)
            CType(RoofComplete.Data.Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).TempStuecklisteKostenpflichtig = New Dictionary(Of String, Double)
        End If

        ' One list shared by all fields: each field receives it in the loop, and the filled list
        ' is then handed to zusaetzlicheInformationenSpeichern.
        listeElemente = New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()

        ' Each new field first lays its system (as the rail extension does before laying again,
        ' with inWork set, so the span check of the roof's rails waits until they are all laid).
        Me.inWork = True
        For Each modulfeld As IModulFeld In StatikModulfelder
            modulfeld.setzeGestellsystem()
            modulfeld.setzeGestellsystemInRoofelemente(Me.RoofComplete.RoofElements, listeElemente)
        Next
        Me.inWork = False

        ' These three calls run only after the loop and after inWork is reset, on the roof
        ' elements as laid by all fields together.
        Me.RoofComplete.RoofElements.ErstelleKzuLoecher(False)

        RoofComplete.RoofElements.setzeDachBereichZurueckInnen(1)

        RoofComplete.RoofElements.setzeBuegelSchienenToNothing()

        ' Passes the requirement list collected from every field.
        Me.zusaetzlicheInformationenSpeichern(listeElemente)

    End Sub

    Private Sub erstelleStatischeModulfelder()
        Dim daten = CType(RoofComplete.Data, PVscout.Dachzeichnung.DatenDachzeichnung)

        ' Set before the early returns, so the caller never loops over fields left from an earlier
        ' run.
        StatikModulfelder = New List(Of IModulFeld)
        ' A missing module list and an empty one both end here with no fields.
        If Me.RoofComplete.RoofElements.ListePVModule Is Nothing Then Return
        If Me.RoofComplete.RoofElements.ListePVModule.Count = 0 Then Return

        ' Stays 0 for every frame system other than FixZ; for FixZ the front edge position of its
        ' height setting is passed to the fields.
        Dim gestellsystemhoehe As Double = 0
        If TypeOf daten.Gestellsystem Is PVscout.Gestellsystem.Calnovia.FixZ Then
            gestellsystemhoehe = CType(daten.Gestellsystem, PVscout.Gestellsystem.Calnovia.FixZ).GestellsystemHoehe.PositionVorderkante
        End If

        Dim modulfeldAusDachzeichnung As IModulFeld
        ' The frame system hands its module field over IGestellsystem.IModulfeld.
        modulfeldAusDachzeichnung = CType(CType(daten.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).IModulfeld, IModulFeld)

        ' Spacings are read and passed in mm, as the fields compare them with the modules'
        ' positions in mm. The True pair comes first, then the False pair, each as vertical then
        ' horizontal.
        StatikModulfelder = modulfeldAusDachzeichnung.erzeugeZusammenGefassteModulFelder(RoofComplete.RoofElements.ListePVModule,
                                                                       daten.BaseGestellsystem.getAbstandPVModuleVertikal_mm(True, TryCast(daten.Modul, Galnelio.Artikel.PVModul)),
                                                                       daten.BaseGestellsystem.getAbstandPVModuleHorizontal_mm(True, TryCast(daten.Modul, Galnelio.Artikel.PVModul)),
                                                                       daten.BaseGestellsystem.getAbstandPVModuleVertikal_mm(False, TryCast(daten.Modul, Galnelio.Artikel.PVModul)),
                                                                       daten.BaseGestellsystem.getAbstandPVModuleHorizontal_mm(False, TryCast(daten.Modul, Galnelio.Artikel.PVModul)),
                                                                       RoofComplete, gestellsystemhoehe)
    End Sub

    ''' <summary>
    ''' Counts the rails of one kind by their length in mm and returns one item per distinct length,
    ''' holding the count and the length with 0 as first argument. The SortedDictionary keeps the
    ''' keys ascending, so the items come out from shortest to longest.
    ''' </summary>
    Private Shared Function getSchienenFuerBedarfsliste(ByVal p_ListeSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_artderSchiene As enumArtDerSchiene) As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem)
        Dim schienenAuflistung As New SortedDictionary(Of Decimal, Integer)

        Dim einschienensamelen As Decimal

        For Each schiene In p_ListeSchienen
            If schiene.ArtDerSchiene = p_artderSchiene Then

                einschienensamelen = 0
                If schiene.istHorizontal Then
                    ' A horizontal rail is measured by the width of its bounds, any other by the
                    ' height; for example a vertical rail with bounds 40 x 2000 counts as 2000.
                    einschienensamelen = CType(schiene.GetGraphicsPath_mm.GetBounds().Width, Decimal)
                Else
                    einschienensamelen = CType(schiene.GetGraphicsPath_mm.GetBounds().Height, Decimal)
                End If

                ' Lengths are compared exactly as Decimal, so 2000 and 2000.5 become two separate
                ' entries.
                If schienenAuflistung.ContainsKey(einschienensamelen) Then
                    Dim AnzSchiene = schienenAuflistung(einschienensamelen)

                    schienenAuflistung(einschienensamelen) = AnzSchiene + 1
                Else
                    schienenAuflistung.Add(einschienensamelen, 1)
                End If
            End If
        Next

        Dim listeschienen As New List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem)

        ' Example: rails of 3100, 2000 and 2000 mm give the items (0, 2, 2000) and (0, 1, 3100),
        ' in that order.
        For Each einSamel In schienenAuflistung.Keys
            Dim schienenPartliste As New Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem(0, schienenAuflistung(einSamel), einSamel)
            listeschienen.Add(schienenPartliste)
        Next

        Return listeschienen
    End Function

End Class

End Namespace
