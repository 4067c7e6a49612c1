' Stores a generator unit as plain data: a group of PV modules plus links to the units on its
' left, right, top and bottom. The neighbour links are saved to XML as integer IDs in a "Nachbarn"
' element. Reading stores only those IDs, and NachEinlesenAufrufen must run afterwards to turn
' them into object references among the units that the given modules point to. getControl builds a
' GeneratorEinheitControl by matching each data module to a control module whose edges lie within
' 100 mm, then passes on the neighbour IDs. The default Points3D property returns two eight-point
' tilted boxes over the leftmost and rightmost modules.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung
Imports System.Xml
Imports Galnelio.Interface.Auslegung
Imports Galnelio.Verschattung

Namespace LANDANEX.Gestellsystem

    ''' <summary>
    ''' Data side of a generator unit; ID, PV_Module and the module lists come from BasisEinheit.
    ''' </summary>
    Public Class GeneratorEinheitData
        Inherits BasisEinheit

#Region "Eigenschaften"

        ''' <summary>
        ''' Object references to the neighbour units; Nothing means there is no neighbour in that
        ''' direction.
        ''' </summary>
        Private m_LinkerNachbar As GeneratorEinheitData
        Private m_RechterNachbar As GeneratorEinheitData
        Private m_ObererNachbar As GeneratorEinheitData
        Private m_UntererNachbar As GeneratorEinheitData

        ''' <summary>
        ''' Neighbour IDs are kept apart from the object references; they are only read when
        ''' NachEinlesenAufrufen resolves them and are not updated when the references change.
        ''' </summary>
        Friend WriteOnly Property ID_LinkerNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_LinkerNachbar = value
            End Set
        End Property
        ''' <summary>
        ''' Stays 0 unless set; findeEinheit treats any ID of 0 or less as "no neighbour", the same
        ''' as the -1 that WriteXml writes.
        ''' </summary>
        Private m_ID_LinkerNachbar As Integer

        Friend WriteOnly Property ID_RechterNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_RechterNachbar = value
            End Set
        End Property
        Private m_ID_RechterNachbar As Integer

        Friend WriteOnly Property ID_ObererNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_ObererNachbar = value
            End Set
        End Property
        Private m_ID_ObererNachbar As Integer

        Friend WriteOnly Property ID_UntererNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_UntererNachbar = value
            End Set
        End Property
        Private m_ID_UntererNachbar As Integer

        ''' <summary>
        ''' The setter changes only this side of the link; the neighbour's opposite reference is not
        ''' updated.
        ''' </summary>
        Public Property LinkerNachbar() As GeneratorEinheitData
            Get
                Return m_LinkerNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_LinkerNachbar = value
            End Set
        End Property

        Public Property RechterNachbar() As GeneratorEinheitData
            Get
                Return m_RechterNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_RechterNachbar = value
            End Set
        End Property

        Public Property ObererNachbar() As GeneratorEinheitData
            Get
                Return m_ObererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_ObererNachbar = value
            End Set
        End Property

        Public Property UntererNachbar() As GeneratorEinheitData
            Get
                Return m_UntererNachbar
            End Get
            Set(ByVal value As GeneratorEinheitData)
                m_UntererNachbar = value
            End Set
        End Property

        ''' <summary>
        ''' After reading from XML this is False until NachEinlesenAufrufen has resolved the stored
        ''' IDs, even if an ID was read.
        ''' </summary>
        Public ReadOnly Property hatLinkenNachbar() As Boolean
            Get
                Return (LinkerNachbar IsNot Nothing)
            End Get
        End Property

        Public ReadOnly Property hatRechtenNachbar() As Boolean
            Get
                Return (RechterNachbar IsNot Nothing)
            End Get
        End Property

        Public ReadOnly Property hatOberenNachbar() As Boolean
            Get
                Return (ObererNachbar IsNot Nothing)
            End Get
        End Property

        Public ReadOnly Property hatUnterenNachbar() As Boolean
            Get
                Return (UntererNachbar IsNot Nothing)
            End Get
        End Property


#End Region

#Region "XmlTags"

        ''' <summary>
        ''' Written as one element with four integer attributes, e.g. &lt;Nachbarn links="3"
        ''' rechts="-1" oben="-1" unten="5"/&gt;.
        ''' </summary>
        Protected Const c_XML_Nachbarn As String = "Nachbarn"
        Protected Const c_XML_Nachbar_Links As String = "links"
        Protected Const c_XML_Nachbar_Rechts As String = "rechts"
        Protected Const c_XML_Nachbar_Oben As String = "oben"
        Protected Const c_XML_Nachbar_Unten As String = "unten"


#End Region

#Region "Konstruktor"

        ''' <summary>
        ''' Creates an empty unit with ID -1 and no module lists.
        ''' </summary>
        Public Sub New()
            Me.New(-1, Nothing, Nothing)
        End Sub

        Public Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)
        End Sub

#End Region

#Region "Eigenschaft überschreiben"

        ''' <summary>
        ''' Default indexer keyed by module thickness in mm; returns the left and right point lists
        ''' built by getPoints3D.
        ''' </summary>
        Default Public Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Point3D))
            Get
                Return getPoints3D(moduldicke_mm)
            End Get
        End Property

#End Region

#Region "Methoden überschreiben"

        ''' <summary>
        ''' Handles only the Nachbarn element and passes every other element to the base class. All
        ''' four attributes must be present, because XmlConvert.ToInt32 fails on a missing value.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

            Select Case p_reader.LocalName

                Case c_XML_Nachbarn
                    m_ID_LinkerNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Links))
                    m_ID_RechterNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Rechts))
                    m_ID_ObererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Oben))
                    m_ID_UntererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Unten))
                    ' Moves the reader past the Nachbarn element before reporting it as handled.
                    p_reader.Read()

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            Return True

        End Function

        ''' <summary>
        ''' Writes the base content, then the neighbour IDs taken from the current object
        ''' references, with -1 for each missing neighbour.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

            MyBase.WriteXml(writer)
            writer.WriteStartElement(c_XML_Nachbarn)
            writer.WriteAttributeString(c_XML_Nachbar_Links, XmlConvert.ToString(getNachbarID(LinkerNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Rechts, XmlConvert.ToString(getNachbarID(RechterNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Oben, XmlConvert.ToString(getNachbarID(ObererNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Unten, XmlConvert.ToString(getNachbarID(UntererNachbar)))
            writer.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Must run after every module's PvGeneratorEinheit has been assigned, because neighbours
        ''' are found only among units reached through the given modules. An ID with no matching
        ''' unit leaves that neighbour as Nothing.
        ''' </summary>
        Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As IEnumerable(Of PVModul))

            Dim gnevule As New List(Of GeneratorEinheitData)
            ' Zuerst alle bis jetzt vorhandenen Gesamteinheiten-Daten sammeln
            For Each pvm As PVModul In pvmodule
                If TypeOf (pvm.PvGeneratorEinheit) Is GeneratorEinheitData Then
                    Dim gne As GeneratorEinheitData = CType(pvm.PvGeneratorEinheit, GeneratorEinheitData)
                    ' Several modules share one unit, so each unit is collected only once.
                    If Not gnevule.Contains(gne) Then gnevule.Add(gne)
                End If
            Next

            m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, gnevule)
            m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, gnevule)
            m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, gnevule)
            m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, gnevule)

            ' Replaces any existing grouping with a single group of all own modules, e.g. modules
            ' A, B, C become [[A, B, C]].
            m_zusammenhaengendeElemente = New List(Of IList(Of PVModul))
            m_zusammenhaengendeElemente.Add(New List(Of PVModul))
            For Each m As PVModul In m_pvmodule
                m_zusammenhaengendeElemente(0).Add(m)
            Next

        End Sub

        ''' <summary>
        ''' Maps each own data module to its control counterpart while keeping the order, makes the
        ''' new control the owner of those modules, and copies only neighbour IDs, so the control
        ''' side must resolve them itself.
        ''' </summary>
        Public Overrides Function getControl(ByVal pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.IGeneratorEinheit

            Dim mdl As New List(Of Controls.PVModul)
            For Each m As Data.PVModul In PV_Module
                mdl.Add(findeModul(m, pvmodule))
            Next

            Dim zh As New List(Of IList(Of Controls.PVModul))
            For Each zme As IEnumerable(Of Data.PVModul) In ZusammengehoerigeElemente
                zh.Add(New List(Of Controls.PVModul))
                For Each m As Data.PVModul In zme
                    ' Adds to the group that was appended last, which mirrors the nesting of
                    ' ZusammengehoerigeElemente.
                    CType(zh(zh.Count - 1), List(Of Controls.PVModul)).Add(findeModul(m, pvmodule))
                Next
            Next

            Dim ctrl As New GeneratorEinheitControl(ID, mdl, zh)

            For Each m As Controls.PVModul In mdl
                ' Entries are Nothing when findeModul got no control modules, so those are
                ' skipped.
                If m IsNot Nothing Then m.PvGeneratorEinheit = ctrl
            Next

            ctrl.ID_LinkerNachbar = getNachbarID(LinkerNachbar)
            ctrl.ID_RechterNachbar = getNachbarID(RechterNachbar)
            ctrl.ID_ObererNachbar = getNachbarID(ObererNachbar)
            ctrl.ID_UntererNachbar = getNachbarID(UntererNachbar)

            Return ctrl

        End Function

        ''' <summary>
        ''' Returns the first unit with the given ID. An ID of 0 or less returns Nothing without
        ''' searching, e.g. -1 from a missing neighbour.
        ''' </summary>
        Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitData)) As GeneratorEinheitData

            Dim nachbar As GeneratorEinheitData = Nothing

            If p_ID_Nachbar > 0 Then

                For Each gne As GeneratorEinheitData In einheiten

                    If gne.ID = p_ID_Nachbar Then
                        nachbar = gne
                        Exit For
                    End If

                Next

            End If

            Return nachbar

        End Function

        ''' <summary>
        ''' A Nothing or empty control list gives Nothing instead of an error. Otherwise the first
        ''' module within tolerance is returned, and having no match at all throws.
        ''' </summary>
        Private Function findeModul(ByVal pvmodul As Data.PVModul, ByVal pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.PVModul

            If pvmodule Is Nothing OrElse New List(Of Controls.PVModul)(pvmodule).Count = 0 Then
                Return Nothing
            End If

            Dim gefunden As Controls.PVModul = Nothing
            For Each m As Controls.PVModul In pvmodule
                If entsprechen_Module_einander(pvmodul, m) Then
                    gefunden = m
                    Exit For
                End If
            Next
            If gefunden Is Nothing Then
                Throw New Exception("Die Module konnten Anhand der ID nicht gefunden werden")
            End If
            Return gefunden

        End Function

        ''' <summary>
        ''' -1 marks a missing neighbour; reading back yields Nothing because findeEinheit ignores
        ''' IDs of 0 or less.
        ''' </summary>
        Private Function getNachbarID(ByVal nachbar As GeneratorEinheitData) As Integer
            Dim nachbar_id As Integer = -1
            If nachbar IsNot Nothing Then nachbar_id = CType(nachbar, GeneratorEinheitData).ID
            Return nachbar_id
        End Function

#End Region

#Region "Vergleichsfunktionen"

        ''' <summary>
        ''' Compares the four bounding edges in millimetres. The data module's corner points in
        ''' metres are scaled by 1000, and the control's centimetre edges are scaled by 10. Each
        ''' edge must differ by strictly less than 100 mm, e.g. 2000 mm against Left_cm 195.5 (1955
        ''' mm) matches, but 2100 mm does not.
        ''' </summary>
        Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As Object, ByVal pvmodul_ctrl As Object) As Boolean

            ' Achtung: Hier muss eine Ungenauigkeit einberechnet werden, bis das Hinzfügen von Modulen dieser Einheit 
            'weniger ungenau berechnet wird

            Dim links_d As Double = Double.MaxValue
            Dim rechts_d As Double = Double.MinValue
            Dim y_unten_d As Double = Double.MaxValue
            Dim y_oben_d As Double = Double.MinValue

            Dim rec As RectangleF = CType(pvmodul_data, Data.Item).GetGraphicsPath_mm().GetBounds()

            For Each p As PointF In CType(pvmodul_data, Data.Item).ListeEckpunkteVonLinksUnten_m
                links_d = Math.Min(links_d, p.X * 1000.0F)
                rechts_d = Math.Max(rechts_d, p.X * 1000.0F)
                y_unten_d = Math.Min(y_unten_d, p.Y * 1000.0F)
                y_oben_d = Math.Max(y_oben_d, p.Y * 1000.0F)
            Next

            Dim links_c As Double = CType(pvmodul_ctrl, Controls.PVModul).Left_cm * 10
            Dim rechts_c As Double = CType(pvmodul_ctrl, Controls.PVModul).Right_cm * 10
            ' Mirrors the control's vertical position about the roof bottom, e.g. RoofBottom_mm
            ' 5000 and Bottom_cm 300 give 5000 - 3000 = 2000 mm.
            Dim y_unten_c As Double = CType(pvmodul_ctrl, Controls.Item).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Controls.PVModul).Bottom_cm * 10
            Dim y_oben_c As Double = CType(pvmodul_ctrl, Controls.Item).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Controls.PVModul).Top_cm * 10

            If Not ungefaehrGleich(links_d, links_c, 100.0) Then Return False
            If Not ungefaehrGleich(rechts_d, rechts_c, 100.0) Then Return False
            If Not ungefaehrGleich(y_unten_d, y_unten_c, 100.0) Then Return False
            If Not ungefaehrGleich(y_oben_d, y_oben_c, 100.0) Then Return False

            Return True

        End Function

        ''' <summary>
        ''' The comparison is strict, so a difference equal to sig counts as not equal. The default
        ''' of 0.1 is not used here, because every call passes 100.
        ''' </summary>
        Private Shared Function ungefaehrGleich(p1 As Double, p2 As Double, Optional sig As Double = 0.1) As Boolean
            Return (Math.Abs(p1 - p2) < sig)
        End Function

#End Region

#Region "3D Punkte bestimmen"

        ''' <summary>
        ''' Index 0 holds the leftmost module, rising to the right; index 1 holds the rightmost
        ''' module, rising to the left. At least one module is needed, because with none both
        ''' lookups return Nothing.
        ''' </summary>
        Private Function getPoints3D(moduldicke_mm As Double) As IList(Of IList(Of Point3D))

            Dim uebersicht As New List(Of IList(Of Point3D))
            Dim modul_links As PVModul = getLinkesModul()
            Dim modul_rechts As PVModul = getRechtesModul()

            Dim points3D_linkeUnterkante As IList(Of Point3D) = getPoints3D(modul_links, True, moduldicke_mm)
            Dim points3D_rechteUnterkante As IList(Of Point3D) = getPoints3D(modul_rechts, False, moduldicke_mm)

            uebersicht.Add(points3D_linkeUnterkante)
            uebersicht.Add(points3D_rechteUnterkante)

            Return uebersicht

        End Function

        ''' <summary>
        ''' Builds a box over the module's bounding rectangle: one edge at z = 0, the opposite edge
        ''' raised by h, and a copy shifted by the module thickness. For example, at 30° and 40 mm
        ''' thickness, dz = cos30·40/1000 ≈ 0.0346 m, dy = sin30·40/1000 = 0.02 m, and a 1 m wide
        ''' module gives h = tan30·1 ≈ 0.577 m.
        ''' </summary>
        Private Function getPoints3D(m As PVModul, linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As IList(Of Point3D)

            Dim mPoints As New List(Of Point3D)

            Dim alpha As Double = m.Neigung_Grad * Math.PI / 180.0

            ' Thickness is given in mm while the corner points are in metres, so dz and dy are
            ' divided by 1000.
            Dim dz As Decimal = CDec(Math.Cos(alpha) * moduldicke_mm) / 1000
            Dim dy As Decimal = CDec(Math.Sin(alpha) * moduldicke_mm) / 1000
            Dim h As Decimal = CDec(Math.Tan(alpha) * (m.Rechts_m - m.Links_m))

            Dim linkerUnterePunkt As PointF = getLinkenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim linkerOberePunkt As PointF = getLinkenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)

            Dim rechterUnterePunkt As PointF = getRechtenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim rechterOberePunkt As PointF = getRechtenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)

            ' Both faces list their corners as bottom-left, bottom-right, top-right, top-left, so
            ' points i and i+4 are the same corner with and without the thickness offset. The left
            ' case raises the right edge; the right case mirrors this.
            If linkePunkteUnten Then

                ' Verschiebung 
                mPoints.Add(New Point3D(CDec(linkerUnterePunkt.X - CSng(dy)), CDec(linkerUnterePunkt.Y), dz))
                mPoints.Add(New Point3D(CDec(rechterUnterePunkt.X - CSng(dy)), CDec(rechterUnterePunkt.Y), dz + h))
                mPoints.Add(New Point3D(CDec(rechterOberePunkt.X - CSng(dy)), CDec(rechterOberePunkt.Y), dz + h))
                mPoints.Add(New Point3D(CDec(linkerOberePunkt.X - CSng(dy)), CDec(linkerOberePunkt.Y), dz))

                ' Base face: the same corners without the thickness shift, with the left edge at z
                ' = 0.
                mPoints.Add(New Point3D(CDec(linkerUnterePunkt.X), CDec(linkerUnterePunkt.Y), 0))
                mPoints.Add(New Point3D(CDec(rechterUnterePunkt.X), CDec(rechterUnterePunkt.Y), h))
                mPoints.Add(New Point3D(CDec(rechterOberePunkt.X), CDec(rechterOberePunkt.Y), h))
                mPoints.Add(New Point3D(CDec(linkerOberePunkt.X), CDec(linkerOberePunkt.Y), 0))

            Else

                ' Verschiebung
                mPoints.Add(New Point3D(CDec(linkerUnterePunkt.X + CSng(dy)), CDec(linkerUnterePunkt.Y), dz + h))
                mPoints.Add(New Point3D(CDec(rechterUnterePunkt.X + CSng(dy)), CDec(rechterUnterePunkt.Y), dz))
                mPoints.Add(New Point3D(CDec(rechterOberePunkt.X + CSng(dy)), CDec(rechterOberePunkt.Y), dz))
                mPoints.Add(New Point3D(CDec(linkerOberePunkt.X + CSng(dy)), CDec(linkerOberePunkt.Y), dz + h))

                ' Base face of the mirrored case: the right edge lies at z = 0 and the left edge
                ' at height h.
                mPoints.Add(New Point3D(CDec(linkerUnterePunkt.X), CDec(linkerUnterePunkt.Y), h))
                mPoints.Add(New Point3D(CDec(rechterUnterePunkt.X), CDec(rechterUnterePunkt.Y), 0))
                mPoints.Add(New Point3D(CDec(rechterOberePunkt.X), CDec(rechterOberePunkt.Y), 0))
                mPoints.Add(New Point3D(CDec(linkerOberePunkt.X), CDec(linkerOberePunkt.Y), h))

            End If

            Return mPoints

        End Function

        ''' <summary>
        ''' Picks the module with the smallest Links_m; on a tie the first one wins, and an empty
        ''' list gives Nothing.
        ''' </summary>
        Private Function getLinkesModul() As PVModul
            Dim modul_links As PVModul = Nothing
            For Each m As PVModul In PV_Module
                If modul_links Is Nothing OrElse modul_links.Links_m > m.Links_m Then
                    modul_links = m
                End If
            Next
            Return modul_links
        End Function

        ''' <summary>
        ''' Picks the module with the largest Rechts_m; on a tie the first one wins.
        ''' </summary>
        Private Function getRechtesModul() As PVModul
            Dim modul_rechts As PVModul = Nothing
            For Each m As PVModul In PV_Module
                If modul_rechts Is Nothing OrElse modul_rechts.Rechts_m < m.Rechts_m Then
                    modul_rechts = m
                End If
            Next
            Return modul_rechts
        End Function

        ''' <summary>
        ''' Corners of the axis-aligned bounding box around the corner points, not the polygon's own
        ''' vertices.
        ''' </summary>
        Private Function getLinkenUnterenPunkt(list As List(Of PointF)) As PointF
            Return New PointF(getLinks(list), getUnten(list))
        End Function

        Private Function getLinkenOberenPunkt(list As List(Of PointF)) As PointF
            Return New PointF(getLinks(list), getOben(list))
        End Function

        Private Function getRechtenUnterenPunkt(list As List(Of PointF)) As PointF
            Return New PointF(getRechts(list), getUnten(list))
        End Function

        Private Function getRechtenOberenPunkt(list As List(Of PointF)) As PointF
            Return New PointF(getRechts(list), getOben(list))
        End Function

        ''' <summary>
        ''' An empty list returns Single.MaxValue; getUnten does the same, and getRechts and getOben
        ''' return Single.MinValue.
        ''' </summary>
        Private Function getLinks(list As List(Of PointF)) As Single
            Dim links As Single = Single.MaxValue
            For Each p As PointF In list
                links = Math.Min(links, p.X)
            Next
            Return links
        End Function

        Private Function getUnten(list As List(Of PointF)) As Single
            Dim unten As Single = Single.MaxValue
            For Each p As PointF In list
                unten = Math.Min(unten, p.Y)
            Next
            Return unten
        End Function

        Private Function getRechts(list As List(Of PointF)) As Single
            Dim rechts As Single = Single.MinValue
            For Each p As PointF In list
                rechts = Math.Max(rechts, p.X)
            Next
            Return rechts
        End Function

        Private Function getOben(list As List(Of PointF)) As Single
            Dim oben As Single = Single.MinValue
            For Each p As PointF In list
                oben = Math.Max(oben, p.Y)
            Next
            Return oben
        End Function

#End Region

    End Class

End Namespace
