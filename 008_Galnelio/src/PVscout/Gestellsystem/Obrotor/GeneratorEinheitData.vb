' Holds one generator unit of PV modules along with links to its left, right, upper and lower
' neighbour units, stores those neighbours as integer IDs in XML, and derives 3D geometry and an
' editor control from the unit. Reading happens in two phases: ReadXmlSelect only stores the
' neighbour IDs, and NachEinlesenAufrufen must run afterwards to turn them into object references
' and rebuild the connected-element list. WriteXml and getControl convert in the other direction,
' from references back to IDs, using -1 for no neighbour. getControl pairs each data module with a
' control module by comparing bounding boxes in millimetres. Points3D builds tilted eight-corner
' boxes for the leftmost and rightmost modules.
Imports System.Xml
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Verschattung

Namespace PVscout.Gestellsystem.Obrotor

    Public Class GeneratorEinheitData
        Inherits BasisEinheit

        ''' <summary>
        ''' These are the live neighbour references, and Nothing means there is no neighbour in that
        ''' direction. NachEinlesenAufrufen or the public setters fill them, and WriteXml and
        ''' getControl read them.
        ''' </summary>
        Private m_LinkerNachbar As GeneratorEinheitData
        Private m_RechterNachbar As GeneratorEinheitData
        Private m_ObererNachbar As GeneratorEinheitData
        Private m_UntererNachbar As GeneratorEinheitData

        ''' <summary>
        ''' These are the neighbour IDs as read from XML or set through the Friend properties. They
        ''' only matter until NachEinlesenAufrufen resolves them, and any value of zero or below
        ''' resolves to no neighbour.
        ''' </summary>
        Private m_ID_LinkerNachbar As Integer
        Private m_ID_RechterNachbar As Integer
        Private m_ID_ObererNachbar As Integer
        Private m_ID_UntererNachbar As Integer

        ''' <summary>
        ''' These are the element and attribute names of the neighbour block. ReadXmlSelect and
        ''' WriteXml must share them so that a saved file loads back.
        ''' </summary>
        Protected Const c_XML_Nachbarn As String = "Nachbarn"

        Protected Const c_XML_Nachbar_Links As String = "links"
        Protected Const c_XML_Nachbar_Rechts As String = "rechts"
        Protected Const c_XML_Nachbar_Oben As String = "oben"
        Protected Const c_XML_Nachbar_Unten As String = "unten"

        ''' <summary>
        ''' Delegates with ID -1 and no module lists.
        ''' </summary>
        Public Sub New()
            MyClass.New(-1, Nothing, Nothing)
        End Sub

        Public Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of Data.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)
        End Sub

        ''' <summary>
        ''' The setter is write-only, so code in the same assembly can preset the IDs that
        ''' NachEinlesenAufrufen later resolves. Setting it does not change the neighbour reference.
        ''' </summary>
        Friend WriteOnly Property ID_LinkerNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_LinkerNachbar = value
            End Set
        End Property

        Friend WriteOnly Property ID_RechterNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_RechterNachbar = value
            End Set
        End Property

        Friend WriteOnly Property ID_ObererNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_ObererNachbar = value
            End Set
        End Property

        Friend WriteOnly Property ID_UntererNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_UntererNachbar = value
            End Set
        End Property

        ''' <summary>
        ''' Setting the reference does not update m_ID_LinkerNachbar. Output code reads the
        ''' reference, so the reference is what gets saved.
        ''' </summary>
        Public Property LinkerNachbar() As GeneratorEinheitData
            Get
                Return m_LinkerNachbar
            End Get
            Set(ByVal Value As GeneratorEinheitData)
                m_LinkerNachbar = Value
            End Set
        End Property

        Public Property RechterNachbar() As GeneratorEinheitData
            Get
                Return m_RechterNachbar
            End Get
            Set(ByVal Value As GeneratorEinheitData)
                m_RechterNachbar = Value
            End Set
        End Property

        Public Property ObererNachbar() As GeneratorEinheitData
            Get
                Return m_ObererNachbar
            End Get
            Set(ByVal Value As GeneratorEinheitData)
                m_ObererNachbar = Value
            End Set
        End Property

        Public Property UntererNachbar() As GeneratorEinheitData
            Get
                Return m_UntererNachbar
            End Get
            Set(ByVal Value As GeneratorEinheitData)
                m_UntererNachbar = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True only once the reference is set; an unresolved ID alone does not count.
        ''' </summary>
        Public ReadOnly Property hatLinkenNachbar() As Boolean
            Get
                Return LinkerNachbar IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property hatRechtenNachbar() As Boolean
            Get
                Return RechterNachbar IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property hatOberenNachbar() As Boolean
            Get
                Return ObererNachbar IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property hatUnterenNachbar() As Boolean
            Get
                Return UntererNachbar IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Default indexer keyed by module thickness in millimetres. It returns two eight-point
        ''' boxes, the leftmost module first and the rightmost second.
        ''' </summary>
        Default Public Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Point3D))
            Get
                Return getPoints3D(moduldicke_mm)
            End Get
        End Property

        ''' <summary>
        ''' Handles only the Nachbarn element and passes every other element to the base class.
        ''' Returning True tells the caller the element was consumed.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean

            Select Case p_reader.LocalName
                Case c_XML_Nachbarn
                    ' Only IDs are kept here because the neighbouring units may not have been read
                    ' yet. Each attribute must be present and a valid integer, or XmlConvert
                    ' throws.
                    m_ID_LinkerNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Links))
                    m_ID_RechterNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Rechts))
                    m_ID_ObererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Oben))
                    m_ID_UntererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Unten))
                    ' Moves the reader past the Nachbarn element so the caller does not see it
                    ' again.
                    p_reader.Read()

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

            ' The base content is written first, so the Nachbarn element follows it.
            MyBase.WriteXml(writer)

            writer.WriteStartElement(c_XML_Nachbarn)

            ' A missing neighbour is written as -1. findeEinheit later treats this as no
            ' neighbour, because it only looks up IDs above zero.
            writer.WriteAttributeString(c_XML_Nachbar_Links, XmlConvert.ToString(getNachbarID(LinkerNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Rechts, XmlConvert.ToString(getNachbarID(RechterNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Oben, XmlConvert.ToString(getNachbarID(ObererNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Unten, XmlConvert.ToString(getNachbarID(UntererNachbar)))

            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' This is the second reading phase. It must run after each module has its
        ''' PvGeneratorEinheit assigned; otherwise neighbours whose units are not attached yet stay
        ''' Nothing.
        ''' </summary>
        Public Overrides Sub NachEinlesenAufrufen(pvmodule As IEnumerable(Of Data.PVModul))

            ' Collects the distinct units of the given modules. Several modules can share one
            ' unit, so duplicates are skipped and each unit is searched only once.
            Dim Einheiten As New List(Of GeneratorEinheitData)
            For Each modul In pvmodule
                If TypeOf (modul.PvGeneratorEinheit) Is GeneratorEinheitData Then
                    Dim einheit = DirectCast(modul.PvGeneratorEinheit, GeneratorEinheitData)
                    ' Doppelte Einheiten herausfiltern (auch nur jede einheit als Nachbar hinzufügen!)
                    If Not Einheiten.Contains(einheit) Then
                        Einheiten.Add(einheit)
                    End If
                End If
            Next

            ' An ID that is not above zero, or that has no matching unit, leaves the reference
            ' Nothing without raising an error.
            m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, Einheiten)
            m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, Einheiten)
            m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, Einheiten)
            m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, Einheiten)

            ' Serialisiertes Objekt hat nur eine Liste von einem Element
            m_zusammenhaengendeElemente = New List(Of IList(Of PVModul))
            ' Replaces whatever grouping existed before with one group holding all modules of this
            ' unit, in m_pvmodule order.
            m_zusammenhaengendeElemente.Add(New List(Of PVModul))
            For Each modul In m_pvmodule
                m_zusammenhaengendeElemente(0).Add(modul)
            Next

        End Sub

        ''' <summary>
        ''' Builds the matching editor control. Each data module is mapped to the control module at
        ''' the same position, both in the flat list and inside each connected-element group, so the
        ''' grouping carries over.
        ''' </summary>
        Public Overrides Function getControl(pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.IGeneratorEinheit

            Dim m As New List(Of Controls.PVModul)
            For Each modul In PV_Module
                ' When pvmodule is Nothing or empty, findeModul returns Nothing and that entry is
                ' still added, which is why the loop below checks for Nothing.
                m.Add(findeModul(modul, pvmodule))
            Next

            Dim zeh As New List(Of IList(Of Controls.PVModul))
            For Each list In ZusammengehoerigeElemente
                zeh.Add(New List(Of Controls.PVModul))
                For Each modul In list
                    ' Adds to the group just created. The cast is needed because zeh is typed as a
                    ' list of IList.
                    DirectCast(zeh(zeh.Count - 1), List(Of Controls.PVModul)).Add(findeModul(modul, pvmodule))
                Next
            Next

            ' The control receives the same ID as this unit.
            Dim ctrl As New GeneratorEinheitControl(Me.ID, m, zeh)
            ' Points each found control module back to the new control.
            For Each modul In m
                If modul IsNot Nothing Then modul.PvGeneratorEinheit = ctrl
            Next
            ' Neighbours are handed over as IDs rather than objects, with -1 meaning no neighbour.
            ctrl.ID_LinkerNachbar = getNachbarID(LinkerNachbar)
            ctrl.ID_RechterNachbar = getNachbarID(RechterNachbar)
            ctrl.ID_ObererNachbar = getNachbarID(ObererNachbar)
            ctrl.ID_UntererNachbar = getNachbarID(UntererNachbar)

            Return ctrl
        End Function

        ''' <summary>
        ''' A linear search returns the first unit with the given ID, so with duplicate IDs the
        ''' earliest in the list wins. An ID of zero or below skips the search and returns Nothing.
        ''' </summary>
        Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, einheiten As List(Of GeneratorEinheitData)) As GeneratorEinheitData

            Dim nachbar As GeneratorEinheitData = Nothing
            If p_ID_Nachbar > 0 Then
                For Each einheit In einheiten
                    If einheit.ID = p_ID_Nachbar Then
                        nachbar = einheit
                        Exit For
                    End If
                Next
            End If

            Return nachbar
        End Function

        ''' <summary>
        ''' Returns the first candidate whose bounding box matches the data module. It returns
        ''' Nothing for a null or empty candidate set, but throws when candidates exist and none
        ''' match.
        ''' </summary>
        Private Function findeModul(pvmodul As Data.PVModul, pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.PVModul

            If pvmodule Is Nothing OrElse New List(Of Controls.PVModul)(pvmodule).Count = 0 Then
                Return Nothing
            End If

            Dim parme As Controls.PVModul = Nothing
            For Each parm In pvmodule
                If entsprechen_Module_einander(pvmodul, parm) Then
                    parme = parm
                    Exit For
                End If
            Next
            If parme Is Nothing Then
                Throw New Exception("Fehler beim Suchen des PVModuls! (GeneratorEinheit: Obrotor)")
            End If

            Return parme
        End Function

        Private Function getNachbarID(ByVal nachbar As GeneratorEinheitData) As Integer

            Dim id As Integer

            If nachbar Is Nothing Then
                id = -1
            Else
                id = nachbar.ID
            End If

            Return id
        End Function

        ''' <summary>
        ''' Compares the two bounding boxes in millimetres with a 100 mm tolerance on each edge.
        ''' Data corners are in metres (times 1000), while control edges are in centimetres (times
        ''' 10) with y growing downward, so vertical values are flipped against RoofBottom_mm. For
        ''' example, Left_cm 150 gives 1500 mm and a data xmin of 1.55 m gives 1550 mm, a difference
        ''' of 50 that passes. RoofBottom_mm 5000 with Bottom_cm 400 gives unten_mm 1000.
        ''' </summary>
        Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As Data.PVModul, ByVal pvmodul_ctrl As Controls.PVModul) As Boolean

            Dim xmin As Double = Double.MaxValue
            Dim xmax As Double = Double.MinValue
            Dim ymin As Double = Double.MaxValue
            Dim ymax As Double = Double.MinValue

            For Each p In pvmodul_data.ListeEckpunkteVonLinksUnten_m
                xmin = Math.Min(xmin, p.X * 1000)
                xmax = Math.Max(xmax, p.X * 1000)
                ymin = Math.Min(ymin, p.Y * 1000)
                ymax = Math.Max(ymax, p.Y * 1000)
            Next

            Dim links_mm As Double = pvmodul_ctrl.Left_cm * 10
            Dim rechts_mm As Double = pvmodul_ctrl.Right_cm * 10
            Dim unten_mm As Double = pvmodul_ctrl.parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Bottom_cm * 10
            Dim oben_mm As Double = pvmodul_ctrl.parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Top_cm * 10

            ' The comparisons are strict, so a difference of exactly 100 mm already counts as no
            ' match.
            If Not ungefaehrGleich(xmin, links_mm, 100) OrElse _
                Not ungefaehrGleich(xmax, rechts_mm, 100) OrElse _
                Not ungefaehrGleich(ymin, unten_mm, 100) OrElse _
                Not ungefaehrGleich(ymax, oben_mm, 100) Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Returns True when the absolute difference is strictly below sig. The default of 0.1 is
        ''' not used in this file, since every call passes 100.
        ''' </summary>
        Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
            Return Math.Abs(p1 - p2) < sig
        End Function

        ''' <summary>
        ''' Only the leftmost and rightmost modules produce geometry, and any modules between them
        ''' add nothing.
        ''' </summary>
        Private Function getPoints3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Point3D))

            Dim punkte As New List(Of IList(Of Point3D))

            Dim linkesModul As PVModul = getLinkesModul()
            Dim rechtesModul As PVModul = getRechtesModul()

            ' The left box gets True so it rises toward its right edge, and the right box rises
            ' toward its left edge, which gives two mirrored halves.
            Dim linkePunkte As IList(Of Point3D) = getPoints3D(linkesModul, True, moduldicke_mm)
            Dim rechtePunkte As IList(Of Point3D) = getPoints3D(rechtesModul, False, moduldicke_mm)

            punkte.Add(linkePunkte)
            punkte.Add(rechtePunkte)

            Return punkte
        End Function

        Private Function getPoints3D(ByVal m As PVModul, ByVal linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As IList(Of Point3D)

            Dim punkte As New List(Of Point3D)

            ' Thickness is converted from millimetres to metres for the offsets, and the height is
            ' the rise over the module width. For example, 30 degrees, 40 mm thickness and 1 m
            ' width give versatzZ about 0.0346, versatzX 0.02 and hoehe about 0.577.
            Dim neigung_rad As Double = m.Neigung_Grad * Math.PI / 180
            Dim versatzZ As Decimal = CDec(Math.Cos(neigung_rad) * moduldicke_mm) / 1000
            Dim versatzX As Decimal = CDec(Math.Sin(neigung_rad) * moduldicke_mm) / 1000
            Dim hoehe As Decimal = CDec(Math.Tan(neigung_rad) * (m.Rechts_m - m.Links_m))

            ' The corners come from the bounding box of the outline, so a non-rectangular outline
            ' is treated as its enclosing rectangle.
            Dim lu As PointF = getLinkenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim lo As PointF = getLinkenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim ru As PointF = getRechtenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim ro As PointF = getRechtenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)

            ' Both branches add eight points. The first four are the upper face in the order lu,
            ' ru, ro, lo, lifted by versatzZ. The last four are the lower face in the same corner
            ' order, with z equal to 0 on the low edge and hoehe on the high edge.
            If linkePunkteUnten Then
                ' The upper face shifts toward the low edge by versatzX, so its offset stays
                ' perpendicular to the sloped face. versatzX is narrowed to Single to match the
                ' PointF coordinate.
                punkte.Add(New Point3D(CDec(lu.X - CSng(versatzX)), CDec(lu.Y), versatzZ))
                punkte.Add(New Point3D(CDec(ru.X - CSng(versatzX)), CDec(ru.Y), versatzZ + hoehe))
                punkte.Add(New Point3D(CDec(ro.X - CSng(versatzX)), CDec(ro.Y), versatzZ + hoehe))
                punkte.Add(New Point3D(CDec(lo.X - CSng(versatzX)), CDec(lo.Y), versatzZ))
                punkte.Add(New Point3D(CDec(lu.X), CDec(lu.Y), 0D))
                punkte.Add(New Point3D(CDec(ru.X), CDec(ru.Y), hoehe))
                punkte.Add(New Point3D(CDec(ro.X), CDec(ro.Y), hoehe))
                punkte.Add(New Point3D(CDec(lo.X), CDec(lo.Y), 0D))
            Else
                ' This branch is the mirror image: the high edge is on the left, so the upper face
                ' shifts right by versatzX.
                punkte.Add(New Point3D(CDec(lu.X + CSng(versatzX)), CDec(lu.Y), versatzZ + hoehe))
                punkte.Add(New Point3D(CDec(ru.X + CSng(versatzX)), CDec(ru.Y), versatzZ))
                punkte.Add(New Point3D(CDec(ro.X + CSng(versatzX)), CDec(ro.Y), versatzZ))
                punkte.Add(New Point3D(CDec(lo.X + CSng(versatzX)), CDec(lo.Y), versatzZ + hoehe))
                punkte.Add(New Point3D(CDec(lu.X), CDec(lu.Y), hoehe))
                punkte.Add(New Point3D(CDec(ru.X), CDec(ru.Y), 0D))
                punkte.Add(New Point3D(CDec(ro.X), CDec(ro.Y), 0D))
                punkte.Add(New Point3D(CDec(lo.X), CDec(lo.Y), hoehe))
            End If

            Return punkte
        End Function

        ''' <summary>
        ''' Picks the module with the smallest Links_m, keeping the first one on ties. With no
        ''' modules the result is Nothing.
        ''' </summary>
        Private Function getLinkesModul() As PVModul

            Dim linkesModul As PVModul = Nothing
            For Each modul In PV_Module
                If linkesModul Is Nothing OrElse linkesModul.Links_m > modul.Links_m Then
                    linkesModul = modul
                End If
            Next

            Return linkesModul
        End Function

        ''' <summary>
        ''' Picks the module with the largest Rechts_m, keeping the first one on ties. With no
        ''' modules the result is Nothing.
        ''' </summary>
        Private Function getRechtesModul() As PVModul

            Dim rechtesModul As PVModul = Nothing
            For Each modul In PV_Module
                If rechtesModul Is Nothing OrElse rechtesModul.Rechts_m < modul.Rechts_m Then
                    rechtesModul = modul
                End If
            Next

            Return rechtesModul
        End Function

        ''' <summary>
        ''' The four corner helpers each combine two of the min/max helpers below into one
        ''' bounding-box corner.
        ''' </summary>
        Private Function getLinkenUnterenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim punkt As New PointF(getLinks(list), getUnten(list))
            Return punkt
        End Function

        Private Function getLinkenOberenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim punkt As New PointF(getLinks(list), getOben(list))
            Return punkt
        End Function

        Private Function getRechtenUnterenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim punkt As New PointF(getRechts(list), getUnten(list))
            Return punkt
        End Function

        Private Function getRechtenOberenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim punkt As New PointF(getRechts(list), getOben(list))
            Return punkt
        End Function

        ''' <summary>
        ''' Returns the smallest X. An empty list returns Single.MaxValue.
        ''' </summary>
        Private Function getLinks(ByVal list As List(Of PointF)) As Single
            Dim wert As Single = Single.MaxValue
            For Each p In list
                wert = Math.Min(wert, p.X)
            Next
            Return wert
        End Function

        ''' <summary>
        ''' Returns the smallest Y. An empty list returns Single.MaxValue.
        ''' </summary>
        Private Function getUnten(ByVal list As List(Of PointF)) As Single
            Dim wert As Single = Single.MaxValue
            For Each p In list
                wert = Math.Min(wert, p.Y)
            Next
            Return wert
        End Function

        ''' <summary>
        ''' Returns the largest X. An empty list returns Single.MinValue.
        ''' </summary>
        Private Function getRechts(ByVal list As List(Of PointF)) As Single
            Dim wert As Single = Single.MinValue
            For Each p In list
                wert = Math.Max(wert, p.X)
            Next
            Return wert
        End Function

        ''' <summary>
        ''' Returns the largest Y. An empty list returns Single.MinValue.
        ''' </summary>
        Private Function getOben(ByVal list As List(Of PointF)) As Single
            Dim wert As Single = Single.MinValue
            For Each p In list
                wert = Math.Max(wert, p.Y)
            Next
            Return wert
        End Function

    End Class

End Namespace
