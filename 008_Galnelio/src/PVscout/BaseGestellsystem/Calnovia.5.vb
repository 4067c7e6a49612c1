' Works out span limits, part counts and catalogue articles for the Calnovia mounting system from
' a roof drawing and the selected carrier profile type. Hooks are sorted into corner, edge or
' middle zones, and the smallest allowed span among neighbouring hooks is used. Clamp, nut, end
' cap and screw counts follow fixed per-row or per-hook formulas. Connector counts come from
' graphics paths built from rail corner points. Article lookups are keyed by Me.TraegerProfilArt,
' and istEinlagig/istZweilagig choose between the single-layer and two-layer branches.
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Statik
Imports Galnelio.Typ

Namespace PVscout.BaseGestellsystem
Partial Public Class Calnovia
    Inherits Dachzeichnung.BaseGestellsystem

    ''' <summary>
    ''' Each hook gets the bridging width of its zone, and the result is the smallest of these for
    ''' the last set hook, the current hook and, if given, the next hook. For example, with middle
    ''' 120, edge 90 and corner 60, a last hook in the middle and a current hook at the edge give
    ''' min(120, 90) = 90.
    ''' </summary>
    Private Function berechneMaxSpannweite_cm(ByVal p_Haken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal p_LetzterGesetzterHaken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal p_NaechsterHaken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal zoneEinteilung As ZoneEinteilung, ByVal p_Roof As UserRoofComplete, ByVal p_UeberbrueckweiteMitte_cm As Double, ByVal p_UeberbrueckweiteRand_cm As Double, ByVal p_UeberbrueckweiteEck_cm As Double) As Decimal
        Dim spannweiteLetzterHaken As Double = p_UeberbrueckweiteMitte_cm
        ' The corner test runs before the edge test, so a point that passes both takes the corner
        ' width.
        If istImEckbereich(p_LetzterGesetzterHaken, zoneEinteilung, p_Roof) Then
            spannweiteLetzterHaken = p_UeberbrueckweiteEck_cm
        ElseIf istImRandbereich(p_LetzterGesetzterHaken, zoneEinteilung, p_Roof) Then
            spannweiteLetzterHaken = p_UeberbrueckweiteRand_cm
        Else
            spannweiteLetzterHaken = p_UeberbrueckweiteMitte_cm
        End If

        Dim spannweiteHaken As Double = p_UeberbrueckweiteMitte_cm
        If istImEckbereich(p_Haken, zoneEinteilung, p_Roof) Then
            spannweiteHaken = p_UeberbrueckweiteEck_cm
        ElseIf istImRandbereich(p_Haken, zoneEinteilung, p_Roof) Then
            spannweiteHaken = p_UeberbrueckweiteRand_cm
        Else
            spannweiteHaken = p_UeberbrueckweiteMitte_cm
        End If

        ' With no next hook, only the last and current hooks limit the span.
        If p_NaechsterHaken Is Nothing Then
            Return CDec(Math.Min(spannweiteHaken, spannweiteLetzterHaken))
        End If

        Dim spannweite As Double = Math.Min(spannweiteHaken, spannweiteLetzterHaken)

        Dim spannweiteNaechsterHaken As Double = p_UeberbrueckweiteMitte_cm
        If istImEckbereich(p_NaechsterHaken, zoneEinteilung, p_Roof) Then
            spannweiteNaechsterHaken = p_UeberbrueckweiteEck_cm
        ElseIf istImRandbereich(p_NaechsterHaken, zoneEinteilung, p_Roof) Then
            spannweiteNaechsterHaken = p_UeberbrueckweiteRand_cm
        Else
            spannweiteNaechsterHaken = p_UeberbrueckweiteMitte_cm
        End If

        ' Continuing the example, a next hook in a corner lowers the result to min(90, 60) = 60.
        Return CDec(Math.Min(spannweite, spannweiteNaechsterHaken))
    End Function

    Private Function istImRandbereich(ByVal p_Haken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal zoneEinteilung As ZoneEinteilung, ByVal p_Roof As UserRoofComplete) As Boolean
        ' The hook position is held in cm but the roof dimensions are in mm, so both coordinates
        ' are multiplied by 10, e.g. (250, 40) cm becomes (2500, 400) mm.
        Dim punkt As New PointF(p_Haken.positionInCM.X * 10.0F, p_Haken.positionInCM.Y * 10.0F)
        If zoneEinteilung.istImRandbereich(p_Roof.Dachflaeche.BreiteUnten_mm, p_Roof.Dachflaeche.BreiteOben_mm, p_Roof.Dachflaeche.Hoehe_mm, p_Roof.Dachflaeche.Versatz_mm, punkt) Then
            Return True
        End If
        Return False
    End Function

    Private Function istImEckbereich(ByVal p_Haken As Galnelio.Dachzeichnung.Controls.RafterPoint, ByVal zoneEinteilung As ZoneEinteilung, ByVal p_Roof As UserRoofComplete) As Boolean
        ' Same cm-to-mm conversion as the edge test, and the zone check gets the same roof bottom
        ' width, top width, height and offset.
        Dim punkt As New PointF(p_Haken.positionInCM.X * 10.0F, p_Haken.positionInCM.Y * 10.0F)
        If zoneEinteilung.istImEckbereich(p_Roof.Dachflaeche.BreiteUnten_mm, p_Roof.Dachflaeche.BreiteOben_mm, p_Roof.Dachflaeche.Hoehe_mm, p_Roof.Dachflaeche.Versatz_mm, punkt) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Four end clamps per module row, e.g. 3 rows need 12.
    ''' </summary>
    Private Function calcAnzahlEndKlemmen(ByVal p_AnzahlModulreihen As Integer) As Integer
        Return 4 * p_AnzahlModulreihen
    End Function

    ''' <summary>
    ''' A row of n modules has n - 1 gaps with two middle clamps each, e.g. 5 modules in 3 rows
    ''' gives 4 * 2 * 3 = 24.
    ''' </summary>
    Private Function calcAnzahlMittelKlemmen(ByVal p_AnzahlModuleProReihe As Integer, ByVal p_AnzahlModulreihen As Integer) As Integer
        Return (p_AnzahlModuleProReihe - 1) * 2 * p_AnzahlModulreihen
    End Function

    ''' <summary>
    ''' Upright modules lie with their width across the row; otherwise their length is the
    ''' horizontal extent.
    ''' </summary>
    Private Function calcPVModulBreiteHorizontal_mm(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_PVModuleHochkant As Boolean) As Decimal
        If p_PVModuleHochkant Then
            Return p_PVModul.Breite_mm
        End If
        Return p_PVModul.Laenge_mm
    End Function

    ''' <summary>
    ''' End caps are counted only for the three listed profile types, four per module row; every
    ''' other type gets 0.
    ''' </summary>
    Private Function calcAnzahlKunststoffEndkappe(ByVal p_AnzahlModulreihen As Integer) As Integer
        If Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05 OrElse _
           Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.PROFI_05 OrElse _
           Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_LIGHT Then
            Return p_AnzahlModulreihen * 4
        End If
        Return 0
    End Function

    ''' <summary>
    ''' One nut per clamp, so this is end clamps plus middle clamps, e.g. 12 + 24 = 36 for 5 modules
    ''' in 3 rows.
    ''' </summary>
    Private Function calcAnzahlM8VierkantmutterEinklickbaustein(ByVal p_AnzahlModulProReihe As Integer, ByVal p_AnzahlModulreihen As Integer) As Integer
        Return calcAnzahlEndKlemmen(p_AnzahlModulreihen) + calcAnzahlMittelKlemmen(p_AnzahlModulProReihe, p_AnzahlModulreihen)
    End Function

    ''' <summary>
    ''' Two wood screws per roof hook.
    ''' </summary>
    Private Function calcAnzahlHolzschraube(ByVal p_AnzahlDachhaken As Integer) As Integer
        Return 2 * p_AnzahlDachhaken
    End Function

    ''' <summary>
    ''' This printout and the documents below are each counted as one copy, whatever the size of the
    ''' system.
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
    ''' Flat roofs get no cross connectors. For each module field, the base rails and module rails
    ''' that list the field's ID are counted, and their product is added, one connector per
    ''' crossing. For example, 2 base rails and 4 module rails give 8.
    ''' </summary>
    Private Function calcAnzahlKreuzverbinder(ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim anzahl As Integer = 0
        If p_DatenDachzeichnung.Dachart = Dachart.FLACHDACH Then
            Return 0
        End If

        For Each element As Galnelio.Dachzeichnung.Data.Item In p_DatenDachzeichnung.ListeModulfelder
            ' Items in the field list that are not Modulfield instances add nothing.
            If TypeOf element Is Galnelio.Dachzeichnung.Data.Modulfield Then
                Dim modulfeld As Galnelio.Dachzeichnung.Data.Modulfield = CType(element, Galnelio.Dachzeichnung.Data.Modulfield)

                Dim anzahlGrundschienen As Integer = 0
                ' The base-rail and module-rail lists are fetched again for every field and
                ' filtered by the field ID.
                For Each grundschiene As Galnelio.Dachzeichnung.Data.Rail In p_DatenDachzeichnung.getGrundTraegerSchienen()
                    If grundschiene.ModulfeldIDList.Contains(modulfeld.ID) Then
                        anzahlGrundschienen += 1
                    End If
                Next

                Dim anzahlModulschienen As Integer = 0
                For Each modulschiene As Galnelio.Dachzeichnung.Data.Rail In p_DatenDachzeichnung.getModulTraegerSchienen()
                    If modulschiene.ModulfeldIDList.Contains(modulfeld.ID) Then
                        anzahlModulschienen += 1
                    End If
                Next

                anzahl += anzahlGrundschienen * anzahlModulschienen
            End If
        Next
        Return anzahl
    End Function

    ''' <summary>
    ''' Single-layer systems hand off to the rafter-roof or purlin-roof routine. Two-layer systems
    ''' build paths for the full rails and for the cut profiles, and count the longitudinal joints
    ''' found between them.
    ''' </summary>
    Private Function calcAnzahlVerbinderGrundschiene(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim listeProfile As List(Of GraphicsPath)
        Dim listeSchienen As List(Of GraphicsPath)

        If istEinlagig() Then
            If p_DDZ.Dachkonstruktion = Dachkonstruktion.SPARRENDACH Then
                Return calcAnzahlVerbinderEinlagigSparrendach(p_DDZ)
            ElseIf p_DDZ.Dachkonstruktion = Dachkonstruktion.PFETTENDACH Then
                Return calcAnzahlVerbinderEinlagigPfettendach(p_DDZ)
            End If
        ElseIf istZweilagig() Then
            If p_DDZ.getGrundTraegerSchienen() IsNot Nothing Then
                If p_DDZ.getGrundTraegerSchienen().Count > 0 Then
                    ' Rails and cut profiles are built from the same rail type and passed with the
                    ' same -1 argument, so the joint search compares matching sets.
                    listeSchienen = getListeSchienenGraphicsPath(p_DDZ.getSchienenEckpunkteVonLinksUnten_m(-1))
                    listeProfile = getListeSchienenGraphicsPath(p_DDZ.getSchienenZugesaegtEckpunkteVonLinksUnten_m(-1))
                    Return getListeProfilverbindeLaengsGraphicsPath(listeSchienen.ToArray(), listeProfile.ToArray(), Nothing, Nothing).Count
                End If
            End If
        End If
        ' -1 is returned when no branch produced a count, e.g. two-layer without base rails, or
        ' single-layer with another roof construction.
        Return -1
    End Function

    ''' <summary>
    ''' Counts cross-rail connectors from the module rails, their cut profiles and the cut base
    ''' profiles. Without module rails the uninitialised anzahl gives 0.
    ''' </summary>
    Private Function calcAnzahlVerbinderQuerschiene(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim anzahl As Integer
        Dim anzahlVerbinder As Integer
        Dim listeGrundProfile As List(Of GraphicsPath)
        Dim listeModulProfile As List(Of GraphicsPath)
        Dim listeModulSchienen As List(Of GraphicsPath)

        If p_DDZ.getModulTraegerSchienen() IsNot Nothing Then
            If p_DDZ.getModulTraegerSchienen().Count > 0 Then
                listeModulSchienen = getListeQuerschienenGraphicsPath(p_DDZ.getQuerSchienenEckpunkteVonLinksUnten_m(-1))
                listeModulProfile = getListeQuerschienenGraphicsPath(p_DDZ.getQuerschienenZugesaegtEckpunkteVonLinksUnten_m(-1))
                listeGrundProfile = getListeSchienenGraphicsPath(p_DDZ.getSchienenZugesaegtEckpunkteVonLinksUnten_m(-1))
                ' The base profiles are passed as well, so the cross-connector search also sees
                ' the cut base profiles beneath the module rails.
                anzahlVerbinder = getListeProfilverbinderQuerGraphicsPath(listeModulSchienen.ToArray(), listeModulProfile.ToArray(), listeGrundProfile.ToArray(), Nothing, Nothing).Count
                Return anzahlVerbinder
            End If
        End If
        Return anzahl
    End Function

    ''' <summary>
    ''' Uses the cross-rail corner points, but with the straight-rail path builder and the
    ''' longitudinal joint search, unlike calcAnzahlVerbinderQuerschiene. Without module rails it
    ''' returns 0.
    ''' </summary>
    Private Function calcAnzahlVerbinderLaengsschiene(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim anzahl As Integer
        Dim anzahlVerbinder As Integer
        Dim listeProfile As List(Of GraphicsPath)
        Dim listeSchienen As List(Of GraphicsPath)

        If p_DDZ.getModulTraegerSchienen() IsNot Nothing Then
            If p_DDZ.getModulTraegerSchienen().Count > 0 Then
                listeSchienen = getListeSchienenGraphicsPath(p_DDZ.getQuerSchienenEckpunkteVonLinksUnten_m(-1))
                listeProfile = getListeSchienenGraphicsPath(p_DDZ.getQuerschienenZugesaegtEckpunkteVonLinksUnten_m(-1))
                anzahlVerbinder = getListeProfilverbindeLaengsGraphicsPath(listeSchienen.ToArray(), listeProfile.ToArray(), Nothing, Nothing).Count
                Return anzahlVerbinder
            End If
        End If
        Return anzahl
    End Function

    ''' <summary>
    ''' The 4 m bar, 6 m bar and cut-piece article numbers all depend on the current carrier profile
    ''' type.
    ''' </summary>
    Private Function getStange4m() As Galnelio.Artikel.Artikel
        Return Global.Calnovia.Artikel.Katalog.getProfil(Global.Calnovia.Artikel.Artikelnummer.getStange4m(Me.TraegerProfilArt))
    End Function

    Private Function getStange6m() As Galnelio.Artikel.Artikel
        Return Global.Calnovia.Artikel.Katalog.getProfil(Global.Calnovia.Artikel.Artikelnummer.getStange6m(Me.TraegerProfilArt))
    End Function

    Private Function getZuschnitt() As Galnelio.Artikel.Artikel
        Return Global.Calnovia.Artikel.Katalog.getProfil(Global.Calnovia.Artikel.Artikelnummer.getZuschnitt(Me.TraegerProfilArt))
    End Function

    ''' <summary>
    ''' In a two-layer system the base profile always takes the SOLO_05 connector, while the upper
    ''' layer uses the current profile type. Single-layer and any other case also use the current
    ''' type.
    ''' </summary>
    Private Function getVerbinder(ByVal p_istZweilagigesGrundprofil As Boolean) As Global.Calnovia.Artikel.Unterkonstruktion
        If istEinlagig() Then
            Return Global.Calnovia.Artikel.Katalog.getUnterkonstruktion(Global.Calnovia.Artikel.Artikelnummer.getVerbinder(Me.TraegerProfilArt))
        ElseIf istZweilagig() Then
            If p_istZweilagigesGrundprofil Then
                Return Global.Calnovia.Artikel.Katalog.getUnterkonstruktion(Global.Calnovia.Artikel.Artikelnummer.getVerbinder(Global.Calnovia.Typ.TraegerProfilArt.SOLO_05))
            End If
            Return Global.Calnovia.Artikel.Katalog.getUnterkonstruktion(Global.Calnovia.Artikel.Artikelnummer.getVerbinder(Me.TraegerProfilArt))
        End If
        Return Global.Calnovia.Artikel.Katalog.getUnterkonstruktion(Global.Calnovia.Artikel.Artikelnummer.getVerbinder(Me.TraegerProfilArt))
    End Function

    ''' <summary>
    ''' End cap and square-nut articles are small parts looked up by the current profile type.
    ''' </summary>
    Private Function getKunststoffEndkappe() As Galnelio.Artikel.Artikel
        Return Global.Calnovia.Artikel.Katalog.getKleinteil(Global.Calnovia.Artikel.Artikelnummer.getKunststoffEndkappe(Me.TraegerProfilArt))
    End Function

    Private Function getM8VierkantmutterEinklickbaustein() As Galnelio.Artikel.Artikel
        Return Global.Calnovia.Artikel.Katalog.getKleinteil(Global.Calnovia.Artikel.Artikelnummer.getM8VierkantmutterEinklickbaustein(Me.TraegerProfilArt))
    End Function

End Class
End Namespace
