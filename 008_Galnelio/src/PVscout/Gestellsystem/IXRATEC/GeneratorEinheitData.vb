' Represents a generator unit of PV modules that tracks its left, right, upper and lower
' neighbouring units. It saves these links to XML as integer IDs and rebuilds them afterwards.
' ReadXmlSelect stores the neighbour IDs in the m_ID_ fields. NachEinlesenAufrufen then turns them
' into object references by searching the units attached to the given modules, and puts all of the
' unit's own modules into a single group. WriteXml and getControl go the other way, turning
' references back into IDs, with -1 for a missing neighbour, while the Points3D indexer builds two
' eight-corner solids from the leftmost and rightmost modules.
Option Strict On

Imports Galnelio.Dachzeichnung.Data
Imports System.Drawing.Drawing2D
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung
Imports System.Xml

Namespace PVscout.Gestellsystem.IXRATEC


    ''' <summary>
    ''' The neighbour references are set only through the properties or by NachEinlesenAufrufen;
    ''' reading XML fills only the ID fields.
    ''' </summary>
    Public Class GeneratorEinheitData
        Inherits BasisEinheit

        Private m_LinkerNachbar As GeneratorEinheitData
        Private m_RechterNachbar As GeneratorEinheitData
        Private m_ObererNachbar As GeneratorEinheitData
        Private m_UntererNachbar As GeneratorEinheitData
        ''' <summary>
        ''' The IDs come from XML or from the Friend properties; findeEinheit treats a value of 0 or
        ''' below as no neighbour.
        ''' </summary>
        Private m_ID_LinkerNachbar As Integer
        Private m_ID_RechterNachbar As Integer
        Private m_ID_ObererNachbar As Integer
        Private m_ID_UntererNachbar As Integer
        Protected Const c_XML_Nachbarn As String = "Nachbarn"
        Protected Const c_XML_Nachbar_Links As String = "links"
        Protected Const c_XML_Nachbar_Rechts As String = "rechts"
        Protected Const c_XML_Nachbar_Oben As String = "oben"
        Protected Const c_XML_Nachbar_Unten As String = "unten"

        Public Sub New()
            Me.New(-1, Nothing, Nothing)
        End Sub

        Public Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)
        End Sub

        ''' <summary>
        ''' A stored ID takes effect only when NachEinlesenAufrufen resolves it; the matching
        ''' reference property is left unchanged here.
        ''' </summary>
        Friend WriteOnly Property ID_LinkerNachbar As Integer
            Set(ByVal value As Integer)
                m_ID_LinkerNachbar = value
            End Set
        End Property
        Friend WriteOnly Property ID_RechterNachbar As Integer
            Set(ByVal value As Integer)
                m_ID_RechterNachbar = value
            End Set
        End Property
        Friend WriteOnly Property ID_ObererNachbar As Integer
            Set(ByVal value As Integer)
                m_ID_ObererNachbar = value
            End Set
        End Property
        Friend WriteOnly Property ID_UntererNachbar As Integer
            Set(ByVal value As Integer)
                m_ID_UntererNachbar = value
            End Set
        End Property
        ''' <summary>
        ''' Setting a reference does not update the matching m_ID_ field; WriteXml and getControl
        ''' derive IDs from the references, not from those fields.
        ''' </summary>
        Public Property LinkerNachbar As GeneratorEinheitData
            Get
                Return m_LinkerNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_LinkerNachbar = value
            End Set
        End Property
        Public Property RechterNachbar As GeneratorEinheitData
            Get
                Return m_RechterNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_RechterNachbar = value
            End Set
        End Property
        Public Property ObererNachbar As GeneratorEinheitData
            Get
                Return m_ObererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_ObererNachbar = value
            End Set
        End Property
        Public Property UntererNachbar As GeneratorEinheitData
            Get
                Return m_UntererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_UntererNachbar = value
            End Set
        End Property
        Public ReadOnly Property hatLinkenNachbar As Boolean
            Get
                Return LinkerNachbar IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property hatRechtenNachbar As Boolean
            Get
                Return RechterNachbar IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property hatOberenNachbar As Boolean
            Get
                Return ObererNachbar IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property hatUnterenNachbar As Boolean
            Get
                Return UntererNachbar IsNot Nothing
            End Get
        End Property
        ''' <summary>
        ''' Returns two point lists: first the solid for the leftmost module, then the one for the
        ''' rightmost; with a single module, both come from that same module.
        ''' </summary>
        Default Public Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D))
            Get
                Return getPoints3D(moduldicke_mm)
            End Get
        End Property

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            ' Only the Nachbarn element is handled here; every other element goes to the base
            ' class, and its return value is passed through.
            Select Case p_reader.LocalName
                Case "Nachbarn"
                    'Linker Nachbar
                    m_ID_LinkerNachbar = XmlConvert.ToInt32(p_reader.GetAttribute("x16324da-fdf1-4mf1-12sb-174122"))
                    'Rechter Nachbar
                    m_ID_RechterNachbar = XmlConvert.ToInt32(p_reader.GetAttribute("cvb4z2o-frd4-3eef-zui8-dfgh75f"))
                    'Oberer Nachbar
                    m_ID_ObererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute("cvb4z2o-lkg2-4043-6hn7-iojw45l"))
                    'Unterer Nachbar
                    m_ID_UntererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute("cvb4z2o-zzzggfr-kl65-453j-le23ebn"))
                    ' Moves the reader on from the Nachbarn element before True is returned.
                    p_reader.Read()
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

            'Basisklasse serialisieren
            MyBase.WriteXml(writer)

            ' The attribute names must match the ones ReadXmlSelect looks up; an absent neighbour
            ' is written as -1, which findeEinheit treats as no neighbour when reading.
            writer.WriteStartElement("Nachbarn")
            'Linker Nachbar
            writer.WriteAttributeString("x16324da-fdf1-4mf1-12sb-174122", XmlConvert.ToString(getNachbarID(LinkerNachbar)))
            'Rechter Nachbar
            writer.WriteAttributeString("cvb4z2o-frd4-3eef-zui8-dfgh75f", XmlConvert.ToString(getNachbarID(RechterNachbar)))
            'Oberer Nachbar
            writer.WriteAttributeString("cvb4z2o-lkg2-4043-6hn7-iojw45l", XmlConvert.ToString(getNachbarID(ObererNachbar)))
            'Unterer Nachbar
            writer.WriteAttributeString("cvb4z2o-zzzggfr-kl65-453j-le23ebn", XmlConvert.ToString(getNachbarID(UntererNachbar)))

            writer.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Neighbours are found only among units already attached to the given modules through
        ''' PvGeneratorEinheit, so a neighbour that is not yet attached resolves to Nothing.
        ''' </summary>
        Public Overrides Sub NachEinlesenAufrufen(pvmodule As IEnumerable(Of PVModul))
            'Nachbareinheit finden
            Dim einheiten As New List(Of GeneratorEinheitData)
            Dim pv As PVModul
            Dim elem As GeneratorEinheitData
            For Each pv In pvmodule
                If TypeOf (pv.PvGeneratorEinheit) Is GeneratorEinheitData Then
                    elem = CType(pv.PvGeneratorEinheit, GeneratorEinheitData)
                    ' Several modules share the same unit, so each unit is listed only once.
                    If Not einheiten.Contains(elem) Then
                        einheiten.Add(elem)
                    End If
                End If
            Next

            ' Every reference is overwritten, so a neighbour whose ID is not found becomes Nothing
            ' even if it was set before.
            m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einheiten)
            m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einheiten)
            m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einheiten)
            m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einheiten)

            'zusammenhängende einheiten setzen
            m_zusammenhaengendeElemente = New List(Of IList(Of PVModul))
            ' Any grouping passed to the constructor or stored before is discarded; afterwards
            ' there is exactly one group, holding all of this unit's modules in m_pvmodule order.
            m_zusammenhaengendeElemente.Add(New List(Of PVModul))
            Dim singlePVModul As PVModul
            For Each singlePVModul In m_pvmodule
                m_zusammenhaengendeElemente(0).Add(singlePVModul)
            Next


        End Sub

        ''' <summary>
        ''' Builds the control-side counterpart. Each data module is matched to a control module by
        ''' its outline, the grouping is rebuilt with control modules in the same order, and the new
        ''' unit keeps this unit's ID.
        ''' </summary>
        Public Overrides Function getControl(pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.IGeneratorEinheit
            Dim pvm_control As Controls.PVModul
            Dim pvm_control_liste As New List(Of Controls.PVModul)
            Dim pvm_data As PVModul
            ' A module with no geometric match makes findeModul throw, while an empty or Nothing
            ' control collection produces Nothing entries instead.
            For Each pvm_data In PV_Module
                'Zugehorigen PVModul - control finden
                pvm_control_liste.Add(findeModul(pvm_data, pvmodule))
            Next
            'GeneratorEinheit erzeugen
            Dim zusammengehoerendeElemente_c As New List(Of IList(Of Controls.PVModul))
            For Each liste_d As IList(Of PVModul) In ZusammengehoerigeElemente
                zusammengehoerendeElemente_c.Add(New List(Of Controls.PVModul))
                For Each pvm_data In liste_d
                    ' The list just added is the last one, so the cast only recovers its concrete
                    ' List type in order to call Add.
                    CType(zusammengehoerendeElemente_c(zusammengehoerendeElemente_c.Count - 1), List(Of Controls.PVModul)).Add(findeModul(pvm_data, pvmodule))
                Next
            Next
            Dim generatorEinheit As New GeneratorEinheitControl(ID, pvm_control_liste, zusammengehoerendeElemente_c)
            'PVModule- controls in generatoreinheit einhaengen
            For Each pvm_control In pvm_control_liste
                ' Nothing entries, which come from an empty control collection, are skipped here
                ' but remain in the unit's module list.
                If pvm_control IsNot Nothing Then pvm_control.PvGeneratorEinheit = generatorEinheit
            Next
            'nachbar Orientierung erhalten
            generatorEinheit.ID_LinkerNachbar = getNachbarID(LinkerNachbar)
            generatorEinheit.ID_RechterNachbar = getNachbarID(RechterNachbar)
            generatorEinheit.ID_ObererNachbar = getNachbarID(ObererNachbar)
            generatorEinheit.ID_UntererNachbar = getNachbarID(UntererNachbar)

            Return generatorEinheit
        End Function

        ''' <summary>
        ''' Linear search that returns the first unit with the given ID. IDs of 0 or less, such as
        ''' the -1 written for an absent neighbour, skip the search and give Nothing. If IDs are
        ''' duplicated, the earlier unit in the list wins.
        ''' </summary>
        Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, einheiten As List(Of GeneratorEinheitData)) As GeneratorEinheitData
            Dim gefundeneEinheit As GeneratorEinheitData = Nothing
            If p_ID_Nachbar > 0 Then
                For Each ein As GeneratorEinheitData In einheiten
                    If ein.ID = p_ID_Nachbar Then
                        gefundeneEinheit = ein
                        Exit For
                    End If
                Next
            End If
            Return gefundeneEinheit
        End Function
        Private Function findeModul(ByVal pvmodul As PVModul, pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.PVModul
            ' The enumerable is copied once just to count it; an empty collection gives Nothing
            ' rather than an exception.
            If pvmodule Is Nothing OrElse New List(Of Controls.PVModul)(pvmodule).Count = 0 Then Return Nothing
            Dim cModule As Controls.PVModul = Nothing
            For Each m As Controls.PVModul In pvmodule
                If entsprechen_Module_einander(pvmodul, m) Then
                    cModule = m
                    Exit For
                End If
            Next
            ' A non-empty collection without a match is treated as an error rather than returning
            ' Nothing.
            If cModule Is Nothing Then
                Throw New Exception("PVModul not found to PVModul")
            End If
            Return cModule
        End Function
        Private Function getNachbarID(nachbar As GeneratorEinheitData) As Integer
            If nachbar Is Nothing Then
                Return -1
            Else
                Return nachbar.ID
            End If
        End Function
        ''' <summary>
        ''' Data corner points are in metres and are scaled to mm. Control edges are in cm and
        ''' scaled by 10, and their vertical values are subtracted from RoofBottom_mm to get heights
        ''' above the roof bottom. For example, Bottom_cm 50 with RoofBottom_mm 6000 gives s_unten
        ''' 5500.
        ''' </summary>
        Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As PVModul, ByVal pvmodul_ctrl As Controls.PVModul) As Boolean
            Dim linker_Rand As Double = Double.MaxValue
            Dim rechter_Rand As Double = Double.MinValue
            Dim unterer_Rand As Double = Double.MaxValue
            Dim oberer_Rand As Double = Double.MinValue

            Dim outbounds As System.Drawing.RectangleF = pvmodul_data.GetGraphicsPath_mm.GetBounds
            ' The data module's bounding box in mm, taken from the minimum and maximum of all its
            ' corner coordinates.
            For Each p As PointF In pvmodul_data.ListeEckpunkteVonLinksUnten_m
                linker_Rand = Math.Min(linker_Rand, p.X * 1000)
                rechter_Rand = Math.Max(rechter_Rand, p.X * 1000)
                unterer_Rand = Math.Min(unterer_Rand, p.Y * 1000)
                oberer_Rand = Math.Max(oberer_Rand, p.Y * 1000)
            Next
            'Links
            Dim s_links As Double = pvmodul_ctrl.Left_cm * 10
            'Rechts
            Dim s_rechts As Double = pvmodul_ctrl.Right_cm * 10
            'unterer Rand
            Dim s_unten As Double = pvmodul_ctrl.ParentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Bottom_cm * 10
            'oberer Rand
            Dim s_oben As Double = pvmodul_ctrl.ParentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Top_cm * 10

            ' All four edges must lie strictly within 100 mm of each other; for example, a left
            ' edge at 1000 mm still matches 1099.9 mm but not 1100 mm.
            If Not ungefaehrGleich(linker_Rand, s_links, 100) Then Return False
            If Not ungefaehrGleich(rechter_Rand, s_rechts, 100) Then Return False
            If Not ungefaehrGleich(unterer_Rand, s_unten, 100) Then Return False
            If Not ungefaehrGleich(oberer_Rand, s_oben, 100) Then Return False
            Return True
        End Function

        ''' <summary>
        ''' The comparison is strict, so a difference exactly equal to sig counts as unequal.
        ''' </summary>
        Private Shared Function ungefaehrGleich(p1 As Double, p2 As Double, Optional sig As Double = 0.1) As Boolean
            Return Math.Abs(p1 - p2) < sig
        End Function


        ''' <summary>
        ''' Requires at least one module: if PV_Module is empty, both helpers return Nothing.
        ''' </summary>
        Private Function getPoints3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D))

            Dim points3D As New List(Of IList(Of Point3D))

            Dim m_links, m_rechts As PVModul
            m_links = getLinkesModul()
            m_rechts = getRechtesModul()

            Dim punkteLinks As IList(Of Point3D) = getPoints3D(m_links, True, moduldicke_mm)
            Dim punkteRechts As IList(Of Point3D) = getPoints3D(m_rechts, False, moduldicke_mm)

            points3D.Add(punkteLinks)
            points3D.Add(punkteRechts)

            Return points3D
        End Function
        ''' <summary>
        ''' Builds eight corners of a tilted slab over the module's axis-aligned bounding rectangle.
        ''' The four top corners come first, offset by the thickness, then the four bottom corners,
        ''' each set in the order lower left, lower right, upper right, upper left. Example with
        ''' Neigung_Grad 30, thickness 40 mm and a 1 m wide module: dy = cos30·40/1000 ≈ 0.0346, dz
        ''' = sin30·40/1000 = 0.02, dh = tan30·1 ≈ 0.577.
        ''' </summary>
        Private Function getPoints3D(ByVal m As PVModul, ByVal linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As IList(Of Point3D)

            Dim ret As New List(Of Point3D)

            Dim winkel_rad As Double = m.Neigung_Grad * Math.PI / 180
            Dim dy As Decimal = CDec(Math.Cos(winkel_rad) * moduldicke_mm) / 1000
            Dim dz As Decimal = CDec(Math.Sin(winkel_rad) * moduldicke_mm) / 1000
            ' dh is the height gained across the module's width at the tilt angle; it uses the
            ' same units as Rechts_m and Links_m, as do the corner points.
            Dim dh As Decimal = CDec(Math.Tan(winkel_rad) * (m.Rechts_m - m.Links_m))
            Dim p As PointF = getLinkenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim puls_o As PointF = getLinkenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim prechts As PointF = getRechtenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim prechts_o As PointF = getRechtenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)

            ' The left solid rises from height 0 at its left edge to dh at its right edge, with
            ' its top face shifted left by dz. The right solid is the mirror image: high on the
            ' left, with its top face shifted right by dz.
            If linkePunkteUnten Then
                ret.Add(New Point3D(CDec(p.X - dz), CDec(p.Y), dy))
                ret.Add(New Point3D(CDec(prechts.X - dz), CDec(prechts.Y), dy + dh))
                ret.Add(New Point3D(CDec(prechts_o.X - dz), CDec(prechts_o.Y), dy + dh))
                ret.Add(New Point3D(CDec(puls_o.X - dz), CDec(puls_o.Y), dy))
                ret.Add(New Point3D(CDec(p.X), CDec(p.Y), 0))
                ret.Add(New Point3D(CDec(prechts.X), CDec(prechts.Y), dh))
                ret.Add(New Point3D(CDec(prechts_o.X), CDec(prechts_o.Y), dh))
                ret.Add(New Point3D(CDec(puls_o.X), CDec(puls_o.Y), 0))
            Else
                ret.Add(New Point3D(CDec(p.X + dz), CDec(p.Y), dy + dh))
                ret.Add(New Point3D(CDec(prechts.X + dz), CDec(prechts.Y), dy))
                ret.Add(New Point3D(CDec(prechts_o.X + dz), CDec(prechts_o.Y), dy))
                ret.Add(New Point3D(CDec(puls_o.X + dz), CDec(puls_o.Y), dy + dh))
                ret.Add(New Point3D(CDec(p.X), CDec(p.Y), dh))
                ret.Add(New Point3D(CDec(prechts.X), CDec(prechts.Y), 0))
                ret.Add(New Point3D(CDec(prechts_o.X), CDec(prechts_o.Y), 0))
                ret.Add(New Point3D(CDec(puls_o.X), CDec(puls_o.Y), dh))
            End If
            Return ret

        End Function
        ''' <summary>
        ''' Finds the minimum by Links_m; on ties the first module stays, because only a strictly
        ''' smaller value replaces it.
        ''' </summary>
        Private Function getLinkesModul() As PVModul
            Dim pvmodul As PVModul = Nothing
            For Each m As PVModul In PV_Module
                If pvmodul Is Nothing Then
                    pvmodul = m
                ElseIf pvmodul.Links_m > m.Links_m Then
                    pvmodul = m
                End If
            Next
            Return pvmodul
        End Function
        ''' <summary>
        ''' Finds the maximum by Rechts_m; on ties the first module stays, because only a strictly
        ''' larger value replaces it.
        ''' </summary>
        Private Function getRechtesModul() As PVModul
            Dim pvmodul As PVModul = Nothing
            For Each m As PVModul In PV_Module
                If pvmodul Is Nothing Then
                    pvmodul = m
                ElseIf pvmodul.Rechts_m < m.Rechts_m Then
                    pvmodul = m
                End If
            Next
            Return pvmodul
        End Function
        Private Function getLinkenUnterenPunkt(ByVal list As List(Of System.Drawing.PointF)) As PointF
            Dim p As New PointF(getLinks(list), getUnten(list))
            Return p
        End Function
        Private Function getLinkenOberenPunkt(ByVal list As List(Of System.Drawing.PointF)) As PointF
            Dim p As New PointF(getLinks(list), getOben(list))
            Return p
        End Function
        Private Function getRechtenUnterenPunkt(ByVal list As List(Of System.Drawing.PointF)) As PointF
            Dim p As New PointF(getRechts(list), getUnten(list))
            Return p
        End Function
        Private Function getRechtenOberenPunkt(ByVal list As List(Of System.Drawing.PointF)) As PointF
            Dim p As New PointF(getRechts(list), getOben(list))
            Return p
        End Function
        ''' <summary>
        ''' On an empty list the start value Single.MaxValue is returned unchanged, as in getUnten;
        ''' getRechts and getOben return Single.MinValue in that case.
        ''' </summary>
        Private Function getLinks(ByVal list As List(Of System.Drawing.PointF)) As Single
            Dim x As Single = Single.MaxValue
            Dim p As PointF
            For Each p In list
                x = Math.Min(x, p.X)
            Next
            Return x
        End Function
        Private Function getUnten(ByVal list As List(Of System.Drawing.PointF)) As Single
            Dim x As Single = Single.MaxValue
            Dim p As PointF
            For Each p In list
                x = Math.Min(x, p.Y)
            Next
            Return x
        End Function
        Private Function getRechts(ByVal list As List(Of System.Drawing.PointF)) As Single
            Dim x As Single = Single.MinValue
            Dim p As PointF
            For Each p In list
                x = Math.Max(x, p.X)
            Next
            Return x
        End Function
        Private Function getOben(ByVal list As List(Of System.Drawing.PointF)) As Single
            Dim x As Single = Single.MinValue
            Dim p As PointF
            For Each p In list
                x = Math.Max(x, p.Y)
            Next
            Return x
        End Function

    End Class

End Namespace
