' Computes material quantities and span limits for the RallaTix mounting system from a roof
' drawing. For the span calculation, each roof hook is placed in the corner, edge or middle wind
' zone: its centimetre position is converted to millimetres and checked against the zone layout,
' and the tightest allowed span among the previous, current and next hook is kept. Clamp, nut,
' screw and document counts are fixed formulas over module rows, modules per row and hook count.
' Connector counts read rail paths from the drawing by article ID and pass them to the
' profile-connector path helpers, counting the connectors returned. A result of -1 marks the cases
' where no count is made.
Imports ModLib = RALLATIX.Artikel.Unterkonstruktion
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung
Imports Galnelio.Tools
Imports System.Drawing.Drawing2D
Imports Galnelio.Artikel
Imports Galnelio.Statik

Namespace PVscout.BaseGestellsystem
Partial Public Class RallaTix
    Inherits PVscout.Dachzeichnung.BaseGestellsystem

#Region "Berechnung der Überbrücksweite"

    ''' <summary>
    ''' Returns the smallest span allowed at any of the involved hook positions, so a bridge
    ''' touching a stricter zone gets the stricter limit. Example: middle 120, edge 90, corner 60
    ''' cm; previous hook in edge, this hook in middle, next hook in corner gives Min(120, 90) = 90,
    ''' then Min(90, 60) = 60. The Double result is converted to Decimal on return.
    ''' </summary>
    Private Function berechneMaxSpannweite_cm(ByVal p_Haken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal p_LetzterGesetzterHaken As Galnelio.Dachzeichnung.Controls.RafterPoint,
                                              ByVal p_NaechsterHaken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal zoneEinteilung As ZoneEinteilung, ByVal p_Roof As UserRoofComplete,
                                              ByVal p_UeberbrueckweiteMitte_cm As Double, ByVal p_UeberbrueckweiteRand_cm As Double,
                                              ByVal p_UeberbrueckweiteEck_cm As Double) As Decimal

        ' #32107 
        ' Überbrückung zu letztem Haken
        Dim spannweiteLetzterHaken_cm As Double = p_UeberbrueckweiteMitte_cm
        ' The corner test comes before the edge test, so a hook lying in both zones gets the
        ' corner span.
        If Me.istImEckbereich(p_LetzterGesetzterHaken, zoneEinteilung, p_Roof) Then
            ' Position Letzter Haken in Zone Eck
            spannweiteLetzterHaken_cm = p_UeberbrueckweiteEck_cm
        ElseIf Me.istImRandbereich(p_LetzterGesetzterHaken, zoneEinteilung, p_Roof) Then
            ' Position Letzter Haken in Zone Rand
            spannweiteLetzterHaken_cm = p_UeberbrueckweiteRand_cm
        Else
            ' Position Letzter Haken in Zone Mitte
            spannweiteLetzterHaken_cm = p_UeberbrueckweiteMitte_cm
        End If

        ' Hakenposition
        Dim spannweiteHaken_cm As Double = p_UeberbrueckweiteMitte_cm
        If Me.istImEckbereich(p_Haken, zoneEinteilung, p_Roof) Then
            ' Hakenposition = Eck
            spannweiteHaken_cm = p_UeberbrueckweiteEck_cm
        ElseIf Me.istImRandbereich(p_Haken, zoneEinteilung, p_Roof) Then
            ' Hakenposition = Rand
            spannweiteHaken_cm = p_UeberbrueckweiteRand_cm
        Else
            ' Hakenposition = Mitte
            spannweiteHaken_cm = p_UeberbrueckweiteMitte_cm
        End If

        ' Without a following hook, only the previous and current positions bound the span.
        If p_NaechsterHaken Is Nothing Then
            Return Math.Min(spannweiteHaken_cm, spannweiteLetzterHaken_cm)
        End If

        ' Überbrückung zu nächstem Haken
        Dim maxSpannweite_cm As Double = Math.Min(spannweiteHaken_cm, spannweiteLetzterHaken_cm)
        Dim spannweiteNaechsterHaken_cm As Double = p_UeberbrueckweiteMitte_cm
        ' The next hook is classified with the same corner-then-edge order as the other two hooks.
        If Me.istImEckbereich(p_NaechsterHaken, zoneEinteilung, p_Roof) Then
            ' Position Nachfolge-Haken in Zone Eck
            spannweiteNaechsterHaken_cm = p_UeberbrueckweiteEck_cm
        ElseIf Me.istImRandbereich(p_NaechsterHaken, zoneEinteilung, p_Roof) Then
            ' Position Nachfolge-Haken in Zone Rand
            spannweiteNaechsterHaken_cm = p_UeberbrueckweiteRand_cm
        Else
            ' Position Nachfolge-Haken in Zone Mitte
            spannweiteNaechsterHaken_cm = p_UeberbrueckweiteMitte_cm
        End If
        Return Math.Min(maxSpannweite_cm, spannweiteNaechsterHaken_cm)

    End Function

    Private Function istImRandbereich(ByVal p_Haken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal zoneEinteilung As ZoneEinteilung, ByVal p_Roof As Galnelio.Dachzeichnung.UserRoofComplete) As Boolean

        ' positionInCM is scaled by 10 into millimetres, e.g. X 123.4 cm becomes 1234, so the
        ' point handed to the zone test is in millimetres.
        Dim p As New PointF(p_Haken.positionInCM.X * 10, p_Haken.positionInCM.Y * 10)
        ' The zone layout is checked against the outer roof edge, the selected edges, and the
        ' inner roof areas with their own edge selection, all taken from the roof's
        ' RoofPlanPreparation.
        If zoneEinteilung.PunktIstInRandzone(p_Roof.RoofPlanPreparation.outerRoofEdge, p_Roof.RoofPlanPreparation.roofEdgeSelection, p_Roof.RoofPlanPreparation.innerRoofAreas, p_Roof.RoofPlanPreparation.innerRoofEdgeSelection, p) Then
            Return True
        End If
        Return False

    End Function

    Private Function istImEckbereich(ByVal p_Haken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal zoneEinteilung As ZoneEinteilung, ByVal p_Roof As Galnelio.Dachzeichnung.UserRoofComplete) As Boolean
        Dim p As New PointF(p_Haken.positionInCM.X * 10, p_Haken.positionInCM.Y * 10)
        ' Same inputs and unit as the edge test, but checked against the corner zone.
        If zoneEinteilung.PunktIstInEckzone(p_Roof.RoofPlanPreparation.outerRoofEdge, p_Roof.RoofPlanPreparation.roofEdgeSelection, p_Roof.RoofPlanPreparation.innerRoofAreas, p_Roof.RoofPlanPreparation.innerRoofEdgeSelection, p) Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region "einzelne funktionen"


    ''' <summary>
    ''' Four end clamps per module row, so 3 rows give 12.
    ''' </summary>
    Private Function calcAnzahlEndKlemmen(ByVal p_AnzahlModulreihen As Integer) As Integer
        Return 4 * p_AnzahlModulreihen
    End Function

    Private Function calcAnzahlMittelKlemmen(ByVal p_AnzahlModuleProReihe As Integer, ByVal p_AnzahlModulreihen As Integer) As Integer
        ' Each gap between neighbouring modules takes two middle clamps: 5 modules per row in 3
        ' rows give (5 - 1) * 2 * 3 = 24.
        Return (p_AnzahlModuleProReihe - 1) * 2 * p_AnzahlModulreihen
    End Function

    ''' <summary>
    ''' Breite des PV-Moduls horizontal
    ''' </summary>
    Private Function calcPVModulBreiteHorizontal_mm(p_PVModul As Galnelio.Artikel.PVModul, p_PVModuleHochkant As Boolean) As Decimal
        ' Portrait mounting puts the module's length across the row, so a 1700 x 1000 mm module
        ' yields 1700 in portrait and 1000 in landscape.
        If p_PVModuleHochkant = True Then
            'konstnate Breite
            Return p_PVModul.Laenge_mm
        Else
            'konstnate Breite
            Return p_PVModul.Breite_mm
        End If
    End Function

    ''' <remarks>Kann vll weg</remarks>
    <Obsolete("Schauen wir mal ob wir des brauchen")> _
    Private Function calcAnzahlKunststoffEndkappe(ByVal p_AnzahlModulreihen As Integer) As Integer
        Return 0 'Nicht nehmen (=0)
    End Function

    Private Function calcAnzahlM8VierkantmutterEinklickbaustein(ByVal p_AnzahlModulProReihe As Integer, ByVal p_AnzahlModulreihen As Integer) As Integer
        ' One nut per clamp: with 5 modules in 3 rows, 12 end clamps plus 24 middle clamps give
        ' 36.
        Return Me.calcAnzahlEndKlemmen(p_AnzahlModulreihen) + Me.calcAnzahlMittelKlemmen(p_AnzahlModulProReihe, p_AnzahlModulreihen)
    End Function

    ''' <summary>
    ''' Holzschrauben zur Befestigung der Einhängeschienen an den Holzsparren
    ''' </summary>
    Private Function calcAnzahlHolzschraube(p_AnzahlDachhaken As Integer) As Integer
        ' Two screws per roof hook, so 10 hooks need 20.
        Return 2 * p_AnzahlDachhaken
    End Function

    ''' <summary>
    ''' Document items are counted once per calculation regardless of roof size; the same holds for
    ''' the four functions below.
    ''' </summary>
    Private Function calcAusdruckSchemabildAutokalkulator() As Integer
        Return 1
    End Function

    Private Function calcMontageanleitungStandardSchraegdachFlachdach() As Integer
        Return 1
    End Function

    Private Function calcProfilverbinderProduktblattAnwendungshinweise() As Integer
        Return 1
    End Function

    Private Function calcSystemstatikGrundausfuehrungSchraegdach() As Integer
        Return 1
    End Function

    Private Function calcSystemstatikGrundausfuehrungFlachdach() As Integer
        Return 1
    End Function

    ''' <summary>
    ''' Crossings are counted per module field as the number of base rails times the number of
    ''' module rails assigned to it; a field with 2 base rails and 4 module rails adds 8. Roofs
    ''' other than flat roofs return 0 before any counting.
    ''' </summary>
    Private Function calcAnzahlKreuzverbinder(ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim Anzahl As Integer
        'Kreuzverbinder nur bei Flachdach nötig
        If p_DatenDachzeichnung.Dachart <> Galnelio.Typ.Dachart.FLACHDACH Then Return 0
        'Zählt die Anzahl der Kreuzungen
        For Each item In p_DatenDachzeichnung.ListeModulfelder
            ' Entries of other types in ListeModulfelder are skipped and add nothing.
            If TypeOf item Is Galnelio.Dachzeichnung.Data.Modulfield Then
                Dim field As Galnelio.Dachzeichnung.Data.Modulfield = DirectCast(item, Galnelio.Dachzeichnung.Data.Modulfield)
                Dim pAnzahlGrundTraeger As Integer = 0
                For Each shape In p_DatenDachzeichnung.getGrundTraegerSchienen
                    ' A rail listed under several fields is counted once in each of them.
                    If shape.ModulfeldIDList.Contains(field.ID) Then
                        pAnzahlGrundTraeger += 1
                    End If
                Next
                Dim pAnzahlModulTraeger As Integer = 0
                For Each shape In p_DatenDachzeichnung.getModulTraegerSchienen
                    If shape.ModulfeldIDList.Contains(field.ID) Then
                        pAnzahlModulTraeger += 1
                    End If
                Next
                Anzahl += (pAnzahlGrundTraeger * pAnzahlModulTraeger)
            End If
        Next
        Return Anzahl
    End Function

    ''' <revision>2.6</revision>
    Private Function calcAnzahlVerbinderGrundschiene(p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        ' Pitched roofs count longitudinal connectors from the slanted-rail paths, flat roofs
        ' delegate to calcAnzahlVerbinderGrundschieneFlach, and any other roof type reaches -1.
        If getSelectedDachtyp(p_DDZ.bDachart()) = Galnelio.Typ.Dachart.SCHRAEGDACH Then
            Dim listGrundSchiene2 As List(Of GraphicsPath) = Nothing

            'Pfettendach ist getrennt von Sparrendach daher gibt es dort keine Schrägschienen
            If p_DDZ.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then

            ElseIf getIstZweilageGrundtraeger() = True Then
                ' A second rail layer is read only for two-layer base rails on roofs that are not
                ' rafter roofs; otherwise Nothing is passed as the second array.
                listGrundSchiene2 = Me.getListeSchienenGraphicsPath(p_DDZ.getElementPathArray(getArtikelIDSchrägschienen, 1))
            End If

            Dim listGrundSchiene As List(Of GraphicsPath) = Me.getListeSchienenGraphicsPath(p_DDZ.getElementPathArray(getArtikelIDSchrägschienen))

            ' If the drawing holds no base rails, the pitched-roof branch falls through to -1
            ' instead of returning 0.
            If p_DDZ.getGrundTraegerSchienen IsNot Nothing Then
                If p_DDZ.getGrundTraegerSchienen.Count > 0 Then
                    Return Me.getListeProfilverbindeLaengsGraphicsPath(listGrundSchiene.ToArray(), If(listGrundSchiene2 Is Nothing, Nothing, listGrundSchiene2.ToArray()), Nothing, Nothing).Count
                End If
            End If
        ElseIf p_DDZ.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            Return Me.calcAnzahlVerbinderGrundschieneFlach(p_DDZ)
        End If
        Return -1
    End Function

    ''' <revision>2.6</revision>
    Private Function calcAnzahlVerbinderQuerschiene(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim anzahlModulTraeger As Integer
        ' The count is made only when getIstDorntraeger is False; otherwise -1 is returned.
        If getIstDorntraeger() = False Then
            Dim listQuerSchiene2 As List(Of GraphicsPath) = Nothing 'dient nur beim Flachdach als zweite Querschiene
            Dim listQuerSchiene As List(Of GraphicsPath) = Nothing
            Dim listGrundSchiene As List(Of GraphicsPath) = Nothing

            If p_DDZ.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                ' On flat roofs the base rails, chosen via the two-layer flag, are handed on as
                ' the third path array; on other roof types Nothing goes in that place.
                listGrundSchiene = getListeSchienenGraphicsPath(p_DDZ.getElementPathArray(getArtikelIDSchrägschienen(Me.getIstZweilageGrundtraeger), -1))
            End If

            If getIstZweilageGrundtraeger() = True Then
                ' With two-layer base rails, the Querschienen article supplies a second cross-rail
                ' set, which is passed first to the connector helper.
                listQuerSchiene2 = getListeQuerschienenGraphicsPath(p_DDZ.getElementPathArray(getArtikelIDQuerschienen, -1))

            End If


            ' The main cross rails come from the Trapezschiene article paths and are passed as the
            ' second array.
            listQuerSchiene = getListeQuerschienenGraphicsPath(p_DDZ.getElementPathArray(getArtikelIDTrapezschiene, -1))
            If p_DDZ.getModulTraegerSchienen IsNot Nothing Then
                If p_DDZ.getModulTraegerSchienen.Count > 0 Then
                    anzahlModulTraeger = Me.getListeProfilverbinderQuerGraphicsPath(If(listQuerSchiene2 Is Nothing, Nothing, listQuerSchiene2.ToArray()), listQuerSchiene.ToArray(), If(listGrundSchiene Is Nothing, Nothing, listGrundSchiene.ToArray()), Nothing, Nothing).Count
                End If
            End If
            ' If the drawing has no module rails, the count stays at its default of 0.
            Return anzahlModulTraeger

        End If
        Return -1 'indiziert dass die Berechnung fehlgeschlagen ist
    End Function

    ''' <revision>2.6</revision>
    Private Function calcAnzahlVerbinderLaengsschiene(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim anzahlVerbinderDach As Integer
        If getIstDorntraeger() = False Then 'Modul- und Grundträgerschiene sind eigenständig
            Dim listLaengsSchiene As List(Of GraphicsPath)
            Dim listGrundSchienen As List(Of GraphicsPath)
            ' Base rails from the slanted-rail article and longitudinal rails from the
            ' Querschienen article are paired in one call to the longitudinal connector helper,
            ' and the number of paths it returns is the count.
            listGrundSchienen = Me.getListeSchienenGraphicsPath(p_DDZ.getElementPathArray(getArtikelIDSchrägschienen, -1))
            listLaengsSchiene = Me.getListeSchienenGraphicsPath(p_DDZ.getElementPathArray(getArtikelIDQuerschienen, -1))

            If p_DDZ.getModulTraegerSchienen IsNot Nothing Then
                If p_DDZ.getModulTraegerSchienen.Count > 0 Then 'Berechne nur wenn Modulträgerschiene vorhanden
                    anzahlVerbinderDach += Me.getListeProfilverbindeLaengsGraphicsPath(listGrundSchienen.ToArray(), listLaengsSchiene.ToArray(), Nothing, Nothing).Count
                End If
            End If

            ' Returns 0 when the drawing has no module rails.
            Return anzahlVerbinderDach
        End If
        Return -1 'indiziert dass die Berechnung fehlgeschlagen ist
    End Function

#End Region

    <Obsolete("mal schauen ob mans braucht")> _
    Private Function getStange4m() As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    <Obsolete("mal schauen ob mans braucht")> _
    Private Function getStange6m() As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    <Obsolete("mal schauen ob mans braucht")> _
    Private Function getZuschnitt() As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

    <Obsolete("mal schauen ob mans braucht")> _
    Private Function getVerbinder(ByVal p_istZweilagigesGrundprofil As Boolean) As ModLib
        Return Nothing
    End Function

    <Obsolete("mal schauen ob mans braucht")> _
    Private Function getKunststoffEndkappe() As Galnelio.Artikel.Artikel
        Return Nothing
    End Function


    <Obsolete("mal schauen ob mans braucht")> _
    Private Function getM8VierkantmutterEinklickbaustein() As Galnelio.Artikel.Artikel
        Return Nothing
    End Function

End Class
End Namespace
