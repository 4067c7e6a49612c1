' Supplies the drawing geometry of a roof layout: start points of roof objects by ID, closed
' outlines of PV modules grouped by orientation, the extremes of the roof corner items, and the
' state and position of each roof hook. Almost every getter is a thin wrapper that passes a region
' kind, a wish index and an error-only flag to getEckpunkteVonLinksUnten_m, so the geometry itself
' is built there. The rest reads the shared collections ListeDachobjekte, ModulAusrichtungen,
' m_listeDachEckpunkte, m_listeDachhaken and ListePVModule directly. Every GraphicsPath handed out
' is created new on each call.
Imports System.Xml.Serialization
Imports System.Drawing.Drawing2D
Imports Galnelio.Translation

Namespace Data
Partial Public Class Dachzeichnung
    Implements IXmlSerializable

#Region "Fähnchenzeichnung"

    ''' <summary>
    ''' Returns the origin (0,0) as a fallback when the list is Nothing, empty or holds no object
    ''' with this ID, so a caller cannot tell "not found" from an object that really starts at the
    ''' origin.
    ''' </summary>
    Public Function getStartPunktDachobjektVonUntenLinks_m(ByVal p_ID As Integer) As PointF
        If ListeDachobjekte Is Nothing Then
            Return New PointF(0, 0)
        End If

        ' An empty list gives the same (0,0) as a failed search; this return only skips the loop.
        If ListeDachobjekte.Count <= 0 Then
            Return New PointF(0, 0)
        End If

        ' Nothing entries are skipped, and the first object with a matching ID wins, so later
        ' duplicates of that ID are never returned.
        For Each objekt As Dachobjekt In ListeDachobjekte
            If Not objekt Is Nothing Then
                If objekt.ID = p_ID Then
                    Return objekt.StartPunktVonUntenLinks_m
                End If
            End If
        Next

        Return New PointF(0, 0)
    End Function


    ''' <summary>
    ''' Builds a new dictionary on every read: each value from ModulAusrichtungen becomes a key
    ''' mapped to one closed polygon path per module that the default indexer Me(index) yields. A
    ''' repeated value in ModulAusrichtungen would make Dictionary.Add throw ArgumentException. The
    ''' GraphicsPath objects are new each time, so the reader owns them and should dispose them.
    ''' </summary>
    Public ReadOnly Property PVModuleEckpunkteVonLinksUnten_m As Dictionary(Of Integer, IList(Of GraphicsPath))
        Get
            Dim returnList As New Dictionary(Of Integer, IList(Of GraphicsPath))
            For Each index As Integer In ModulAusrichtungen
                returnList.Add(index, New List(Of GraphicsPath))
                For Each modul As PVModul In Me(index)
                    Dim pfad As New GraphicsPath
                    ' AddPolygon closes the figure, so the last corner is joined back to the first
                    ' without repeating it in the list.
                    pfad.AddPolygon(modul.ListeEckpunkteVonLinksUnten_m.ToArray)
                    returnList(index).Add(pfad)
                Next
            Next
            Return returnList
        End Get
    End Property

    ''' <summary>
    ''' The wish index defaults to -1 and is passed through unchanged. The final False is the flag
    ''' that the error getters further down set to True.
    ''' </summary>
    Public Function getPVModuleEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.PVModule, p_wunschIndex, False)
    End Function

    ''' <summary>
    ''' Upright-module and landscape-module variants differ from the general module getter only in
    ''' the region kind they pass.
    ''' </summary>
    Public Function getPVModuleHochEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.PVModuleHoch, p_wunschIndex, False)
    End Function

    Public Function getPVModuleQuerEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.PVModuleQuer, p_wunschIndex, False)
    End Function

    ''' <summary>
    ''' Module fields, rails, rafters, obstacles, purlins and string-wiring markers below all follow
    ''' the same pattern: one region kind, the caller's wish index, and flag False.
    ''' </summary>
    Public Function getPVModulfelderEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.PVModulfelder, p_wunschIndex, False)
    End Function

    Public Function getSchienenEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.Schienen, p_wunschIndex, False)
    End Function

    Public Function getQuerSchienenEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.QuerSchienen, p_wunschIndex, False)
    End Function

    Public Function getMittelQuerSchienenEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.MittelQuerSchienen, p_wunschIndex, False)
    End Function

    Public Function getSchienenZugesaegtEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.SchienenZugesaegt, p_wunschIndex, False)
    End Function

    Public Function getQuerschienenZugesaegtEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.QuerschienenZugesaegt, p_wunschIndex, False)
    End Function

    Public Function getMittelQuerschienenZugesaegtEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.MittelQuerschienenZugesaegt, p_wunschIndex, False)
    End Function

    Public Function getSparrenEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.Sparren, p_wunschIndex, False)
    End Function

    Public Function getStoerobjekteEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.Stoerobjekte, p_wunschIndex, False)
    End Function

    Public Function getPfettenEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.Pfetten, p_wunschIndex, False)
    End Function

    Public Function getModuleMitKabelAnfangEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.StrangverschaltungAnfang, p_wunschIndex, False)
    End Function

    Public Function getModuleMitKabelEndeEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.StrangverschaltungEnde, p_wunschIndex, False)
    End Function

    Public Function getAnschlussDosenEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.AnschlussDosen, p_wunschIndex, False)
    End Function

    Public Function getKabelZwischenAnschlussDosenEckpunkteVonLinksUnten_m(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.KabelZwischenDenAnschlussDosen, p_wunschIndex, False)
    End Function

    ''' <summary>
    ''' The zone getters and the sheet, bracket and batten getters below take no index and always
    ''' pass -1 with flag False.
    ''' </summary>
    Public Function getZoneRandEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.ZoneRand, -1, False)
    End Function


    Public Function getZoneRandFlachdachFlachDachEinFuenftelGebaeudeHoeheEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.ZoneRandFlachDachEinFuenftelGebaeudeHoehe, -1, False)
    End Function

    Public Function getZoneOutOfRoofEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.ZoneOutOfRoof, -1, False)
    End Function

    Public Function getZoneFalleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.ZoneFalle, -1, False)
    End Function

    Public Function getZoneFflachDachAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.ZoneFflachDachAlle, -1, False)
    End Function

    Public Function getQuerlattungAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.Querlattung, -1, False)
    End Function

    Public Function getMittelQuerlattungAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.MittelQuerlattung, -1, False)
    End Function

    Public Function getBuegelObenAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.BuegelOben, -1, False)
    End Function

    Public Function getBuegelProfilAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.BuegelProfil, -1, False)
    End Function

    Public Function getBuegelGlasAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.BuegelGlas, -1, False)
    End Function

    Public Function getFirstBlechLinksAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.FirstBlechLinks, -1, False)
    End Function

    Public Function getFirstBlechMitteAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.FirstBlechMitte, -1, False)
    End Function

    Public Function getFirstBlechRechtsAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.FirstBlechRechts, -1, False)
    End Function

    Public Function getSeitenBlechLinksAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.SeitenBlechLinks, -1, False)
    End Function

    Public Function getSeitenBlechRechtsAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.SeitenBlechRechts, -1, False)
    End Function

    Public Function getSeitenBlechObenLinksAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.SeitenBlechObenLinks, -1, False)
    End Function

    Public Function getSeitenBlechObenRechtsAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.SeitenBlechObenRechts, -1, False)
    End Function

    Public Function getTraufschuerzeAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.Traufschuerze, -1, False)
    End Function

    Public Function getBuegelRelevantFuerBemassungAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.BuegelFuerBemassung, -1, False)
    End Function

    ''' <summary>
    ''' Liefert die Fläche, in der überhaupt ein Modul liegen können.
    ''' </summary>
    Public Function getModulfeldMaximaleAusdehnungAlleEckpunkteVonLinksUnten_m() As GraphicsPath()
        ' Passes -1 and False like the other index-free getters; only the region kind differs.
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.ModulfeldMaximaleAusdehnung, -1, False)
    End Function

    ''' <summary>
    ''' Precondition: m_listeDachEckpunkte must hold at least one item and each item at least one
    ''' corner, because the maximum is seeded from item 0. Only the first corner of each item is
    ''' compared. Example: first corners (2,1), (5,3), (4,7) give 5.
    ''' </summary>
    Public Function getGroestenXWertInListeDachEckpuntke() As Single
        Dim groessterWert As Single = m_listeDachEckpunkte(0).ListeEckpunkteVonLinksUnten_m(0).X
        For Each dp As Item In m_listeDachEckpunkte
            If groessterWert < dp.ListeEckpunkteVonLinksUnten_m(0).X Then
                groessterWert = dp.ListeEckpunkteVonLinksUnten_m(0).X
            End If
        Next

        Return groessterWert
    End Function


    ''' <summary>
    ''' Same scan as the X version but on Y; with first corners (2,1), (5,3), (4,7) it returns 7.
    ''' The same non-empty precondition holds.
    ''' </summary>
    Public Function getGroestenYWertInListeDachEckpuntke() As Single
        Dim groessterWert As Single = m_listeDachEckpunkte(0).ListeEckpunkteVonLinksUnten_m(0).Y
        For Each dp As Item In m_listeDachEckpunkte
            If groessterWert < dp.ListeEckpunkteVonLinksUnten_m(0).Y Then
                groessterWert = dp.ListeEckpunkteVonLinksUnten_m(0).Y
            End If
        Next

        Return groessterWert
    End Function

    ''' <summary>
    ''' Creates the list lazily, so the result is Nothing rather than an empty list when no module
    ''' has an error, unlike the upright and landscape variants below.
    ''' </summary>
    Private Function getListePVModuleMitFehlern() As List(Of PVModul)
        Dim returnList As List(Of PVModul) = Nothing
        For Each modul As PVModul In Me.ListePVModule
            If modul.HasError Then
                If returnList Is Nothing Then
                    returnList = New List(Of PVModul)
                End If
                returnList.Add(modul)
            End If
        Next
        Return returnList
    End Function

    Private Function getListePVModuleMitFehlernHoch() As List(Of PVModul)
        ' Always returns a list, empty when no upright module has an error.
        Dim returnList As New List(Of PVModul)
        For Each modul As PVModul In Me.ListePVModule
            ' Hochkant splits the modules: this variant keeps those with Hochkant True and the
            ' landscape variant keeps the rest. Each erroneous module therefore lands in exactly
            ' one of the two lists.
            If modul.Hochkant AndAlso modul.HasError Then
                returnList.Add(modul)
            End If
        Next
        Return returnList
    End Function

    Private Function getListePVModuleMitFehlernQuer() As List(Of PVModul)
        Dim returnList As New List(Of PVModul)
        For Each modul As PVModul In Me.ListePVModule
            If Not modul.Hochkant AndAlso modul.HasError Then
                returnList.Add(modul)
            End If
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' Uses the same region kinds as the plain module getters, but with flag True in place of
    ''' False.
    ''' </summary>
    Public Function getPVModuleIDsMitFehlern(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.PVModule, p_wunschIndex, True)
    End Function

    Public Function getPVModuleIDsMitFehlernHoch(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.PVModuleHoch, p_wunschIndex, True)
    End Function

    Public Function getPVModuleIDsMitFehlernQuer(Optional ByVal p_wunschIndex As Integer = -1) As GraphicsPath()
        Return getEckpunkteVonLinksUnten_m(ArtDerRegions.PVModuleQuer, p_wunschIndex, True)
    End Function

    ''' <summary>
    ''' The result is parallel to m_listeDachhaken: entry i is the IsSet state of hook i, matching
    ''' index i of getDachhakenpositionen. If the list is Nothing, an empty array is returned.
    ''' </summary>
    Public Function getDachhakenGesetzt() As Boolean()
        If Not m_listeDachhaken Is Nothing Then
            ' For an empty hook list the bounds 0 To -1 produce a zero-length array, so the loop
            ' below runs zero times.
            Dim returnWert(0 To m_listeDachhaken.Count - 1) As Boolean
            For i = 0 To m_listeDachhaken.Count - 1
                returnWert(i) = m_listeDachhaken(i).IsSet
            Next
            Return returnWert
        Else
            Return New Boolean() {}
        End If
    End Function

    ''' <summary>
    ''' Mirrors getDachhakenGesetzt: a Nothing list gives an empty array, otherwise there is one
    ''' point per hook in list order.
    ''' </summary>
    Public Function getDachhakenpositionen() As PointF()
        If m_listeDachhaken Is Nothing Then
            Return New PointF() {}
        Else
            Dim returnWert(0 To m_listeDachhaken.Count - 1) As PointF
            For i = 0 To m_listeDachhaken.Count - 1
                ' A hook's position is taken as the first corner of its corner list, so each hook
                ' needs at least one corner.
                returnWert(i) = m_listeDachhaken(i).ListeEckpunkteVonLinksUnten_m(0)
            Next
            Return returnWert
        End If
    End Function

#End Region
End Class
End Namespace
