' Models a mounting unit of modules that knows its neighbouring units on four sides, stores those
' links as integer IDs in XML and rebuilds them after loading. ReadXmlSelect only fills the ID
' fields, so NachEinlesenAufrufen must run afterwards to turn the IDs into references to other
' units of this type, found through the passed modules; it also resets the connected-module groups
' to one group. getControl builds the matching Controls unit by pairing each data module with a
' control module at roughly the same position and handing over the neighbour IDs. Points3D returns
' two eight-point outlines, for the leftmost and the rightmost module, shaped by the module slope
' and the given module thickness.
Imports System.Collections.Generic
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.XML

Namespace PVscout.Gestellsystem.Calnovia
  ''' <summary>
  ''' Neighbours are held twice: as object references used at run time, and as integer IDs used only
  ''' between XML reading and NachEinlesenAufrufen. WriteXml takes its IDs from the references, not
  ''' from the stored ID fields.
  ''' </summary>
  Public Class GeneratorEinheitAluGrid100Data
    Inherits BasisEinheit
    ''' <summary>
    ''' Nothing means no neighbour on that side; the hat... properties and getNachbarID (which then
    ''' gives -1) rely on this.
    ''' </summary>
    Private m_LinkerNachbar As GeneratorEinheitAluGrid100Data
    Private m_RechterNachbar As GeneratorEinheitAluGrid100Data
    Private m_ObererNachbar As GeneratorEinheitAluGrid100Data
    Private m_UntererNachbar As GeneratorEinheitAluGrid100Data
    'IDs
    Private m_ID_LinkerNachbar As Integer
    Private m_ID_RechterNachbar As Integer
    Private m_ID_ObererNachbar As Integer
    Private m_ID_UntererNachbar As Integer
    'XML
    Protected Const c_XML_Nachbarn As String = "Nachbarn"
    ''' <summary>
    ''' Attribute names of the Nachbarn element; reading and writing use the same constants, so the
    ''' two sides stay in step.
    ''' </summary>
    Protected Const c_XML_Nachbar_Links As String = "links"
    Protected Const c_XML_Nachbar_Rechts As String = "rechts"
    Protected Const c_XML_Nachbar_Oben As String = "oben"
    Protected Const c_XML_Nachbar_Unten As String = "unten"

    ''' <summary>
    ''' Uses ID -1 and no modules. A unit with ID -1 can never be found as a neighbour, because
    ''' findeEinheit ignores IDs that are not greater than zero.
    ''' </summary>
    Public Sub New()
      Me.New(-1, Nothing, Nothing)
    End Sub

    Public Sub New(ByVal p_id As Integer, ByVal pvmodule As System.Collections.Generic.IList(Of Data.PVModul), ByVal zusammenhaengendeElemente As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Data.PVModul)))
      MyBase.New(p_id, pvmodule, zusammenhaengendeElemente)
    End Sub


#Region "Properties"

    ''' <summary>
    ''' These IDs take effect only when NachEinlesenAufrufen resolves them; a value of 0 or less
    ''' resolves to no neighbour.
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
    ''' The setter changes only this side of the link; the other unit's opposite neighbour is left
    ''' as it is.
    ''' </summary>
    Public Property LinkerNachbar() As GeneratorEinheitAluGrid100Data
      Get
        Return Me.m_LinkerNachbar
      End Get
      Set(ByVal value As GeneratorEinheitAluGrid100Data)
        Me.m_LinkerNachbar = value
      End Set
    End Property
    Public Property RechterNachbar() As GeneratorEinheitAluGrid100Data
      Get
        Return Me.m_RechterNachbar
      End Get
      Set(ByVal value As GeneratorEinheitAluGrid100Data)
        Me.m_RechterNachbar = value
      End Set
    End Property
    Public Property ObererNachbar() As GeneratorEinheitAluGrid100Data
      Get
        Return Me.m_ObererNachbar
      End Get
      Set(ByVal value As GeneratorEinheitAluGrid100Data)
        Me.m_ObererNachbar = value
      End Set
    End Property
    Public Property UntererNachbar() As GeneratorEinheitAluGrid100Data
      Get
        Return Me.m_UntererNachbar
      End Get
      Set(ByVal value As GeneratorEinheitAluGrid100Data)
        Me.m_UntererNachbar = value
      End Set
    End Property

    ''' <summary>
    ''' True when the reference is set. After NachEinlesenAufrufen this shows whether the stored ID
    ''' was found, not merely whether an ID was stored.
    ''' </summary>
    Public ReadOnly Property hatLinkenNachbar() As Boolean
      Get
        Return (Not (LinkerNachbar Is Nothing))
      End Get
    End Property
    Public ReadOnly Property hatRechtenNachbar() As Boolean
      Get
        Return (Not (RechterNachbar Is Nothing))
      End Get
    End Property
    Public ReadOnly Property hatOberenNachbar() As Boolean
      Get
        Return (Not (ObererNachbar Is Nothing))
      End Get
    End Property
    Public ReadOnly Property hatUnterenNachbar() As Boolean
      Get
        Return (Not (UntererNachbar Is Nothing))
      End Get
    End Property

    ''' <summary>
    ''' Default indexed property. The argument is the module thickness in millimetres, and the
    ''' result always has two entries: the left outline first, then the right.
    ''' </summary>
    Default Public Overloads Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Verschattung.Point3D))
      Get
        Return getPoints3D(moduldicke_mm)
      End Get
    End Property
#End Region


    ''' <summary>
    ''' Handles only the Nachbarn element and returns True for it; any other element goes to the
    ''' base class, and its return value is passed through.
    ''' </summary>
    Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
      Select Case p_reader.LocalName
        Case c_XML_Nachbarn
          ' Only the ID fields are set here; the references stay unchanged until
          ' NachEinlesenAufrufen. A stored -1 is read back as -1.
          m_ID_LinkerNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Links))
          m_ID_RechterNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Rechts))
          m_ID_ObererNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Oben))
          m_ID_UntererNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Unten))
          ' Moves the reader past the element just consumed, so the caller's loop goes on with the
          ' next node.
          p_reader.Read()

        Case Else
          Return MyBase.ReadXmlSelect(p_reader)
      End Select
      Return True
    End Function

    ''' <summary>
    ''' Writes the base content first, then one Nachbarn element. Its attributes come from the
    ''' current references through getNachbarID, so a missing neighbour is written as -1.
    ''' </summary>
    Public Overloads Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
      MyBase.WriteXml(writer)

      'Nachbarn
      writer.WriteStartElement(c_XML_Nachbarn)
      writer.WriteAttributeString(c_XML_Nachbar_Links, System.Xml.XmlConvert.ToString(getNachbarID(LinkerNachbar)))
      writer.WriteAttributeString(c_XML_Nachbar_Rechts, System.Xml.XmlConvert.ToString(getNachbarID(RechterNachbar)))
      writer.WriteAttributeString(c_XML_Nachbar_Oben, System.Xml.XmlConvert.ToString(getNachbarID(ObererNachbar)))
      writer.WriteAttributeString(c_XML_Nachbar_Unten, System.Xml.XmlConvert.ToString(getNachbarID(UntererNachbar)))
      writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Resolves the staged neighbour IDs against the units reachable from the passed modules, then
    ''' rebuilds the connected-element groups. A neighbour is found only if its unit is already set
    ''' as PvGeneratorEinheit on a module in pvmodule.
    ''' </summary>
    Public Overloads Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Data.PVModul))
      'generatoreinheit finden
      Dim einheiten As New List(Of GeneratorEinheitAluGrid100Data)
      ' Collects each distinct unit of this type referenced by the passed modules, once each. The
      ' collecting runs only when this unit's own module list is set; otherwise the candidate list
      ' stays empty and all four neighbours resolve to Nothing.
      If Not m_pvmodule Is Nothing Then
        For Each modul As Data.PVModul In pvmodule
          If TypeOf (modul.PvGeneratorEinheit) Is GeneratorEinheitAluGrid100Data Then
            Dim einheit As GeneratorEinheitAluGrid100Data = DirectCast(modul.PvGeneratorEinheit, GeneratorEinheitAluGrid100Data)
            If Not einheiten.Contains(einheit) Then
              einheiten.Add(einheit)
            End If
          End If
        Next
      End If

      'Nachbarn suchen
      m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einheiten)
      ' Each lookup replaces the reference outright, so an ID that is not found clears any
      ' neighbour set earlier.
      m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einheiten)
      m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einheiten)
      m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einheiten)


      'Zusammenhängende Module
      m_zusammenhaengendeElemente = New System.Collections.Generic.List(Of IList(Of Data.PVModul))
      ' The groups are replaced by a single group holding all of this unit's modules in list
      ' order; with no module list, that group stays empty.
      m_zusammenhaengendeElemente.Add(New List(Of Data.PVModul))

      If Not m_pvmodule Is Nothing Then
        For Each modul As Data.PVModul In m_pvmodule
          m_zusammenhaengendeElemente(0).Add(modul)
        Next
      End If
    End Sub

    ''' <summary>
    ''' Builds a new Controls unit with the same ID, mapping each data module and each
    ''' connected-element group to control modules. It throws if a data module has no geometric
    ''' match in a non-empty pvmodule; with pvmodule Nothing or empty, every mapped entry is
    ''' Nothing.
    ''' </summary>
    Public Overloads Overrides Function getControl(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Controls.PVModul)) As Controls.IGeneratorEinheit
      'Module holen
      Dim list As New List(Of Controls.PVModul)
      For Each modul As Data.PVModul In PV_Module
        list.Add(findeModul(modul, pvmodule))
      Next

      'Zusammengehörige Elemente
      Dim lists As New List(Of IList(Of Controls.PVModul))
      For Each col As IEnumerable(Of Data.PVModul) In ZusammengehoerigeElemente
        lists.Add(New List(Of Controls.PVModul)())
        For Each mod1 As Data.PVModul In col
          ' Adds to the group just appended at the end of lists.
          DirectCast(lists(lists.Count - 1), List(Of Controls.PVModul)).Add(findeModul(mod1, pvmodule))
        Next
      Next

      Dim einheit As New GeneratorEinheitAluGrid100Control(ID, list, lists)
      ' Links each mapped control module back to the new unit; Nothing entries from an empty
      ' pvmodule are skipped.
      For Each mod1 As Controls.PVModul In list
        If mod1 IsNot Nothing Then mod1.PvGeneratorEinheit = einheit
      Next

      'Nachbarn übergeben
      einheit.ID_LinkerNachbar = getNachbarID(LinkerNachbar)
      einheit.ID_RechterNachbar = getNachbarID(RechterNachbar)
      einheit.ID_ObererNachbar = getNachbarID(ObererNachbar)
      einheit.ID_UntererNachbar = getNachbarID(UntererNachbar)

      Return einheit
    End Function

    ''' <summary>
    ''' Linear search that returns the first unit with the given ID. IDs of 0 or below, such as the
    ''' -1 written for a missing neighbour, return Nothing without searching.
    ''' </summary>
    Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitAluGrid100Data)) As GeneratorEinheitAluGrid100Data
      Dim result As GeneratorEinheitAluGrid100Data = Nothing

      If p_ID_Nachbar > 0 Then
        For Each einheit As GeneratorEinheitAluGrid100Data In einheiten
          If einheit.ID = p_ID_Nachbar Then
            result = einheit
            Exit For
          End If
        Next
      End If

      Return result
    End Function

    Private Function findeModul(ByVal pvmodul As Data.PVModul, ByVal pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.PVModul
      ' The list copy serves only to count the entries; an absent or empty candidate set gives
      ' Nothing instead of an exception.
      If pvmodule Is Nothing OrElse New List(Of Controls.PVModul)(pvmodule).Count = 0 Then
        Return Nothing
      End If

      Dim modulkontrolle As Controls.PVModul = Nothing
      ' The first candidate whose bounds match wins, so when several are within range, the order
      ' of pvmodule decides.
      For Each modul As Controls.PVModul In pvmodule
        If entsprechen_Module_einander(pvmodul, modul) Then
          modulkontrolle = modul
          Exit For
        End If
      Next

      ' A non-empty candidate set with no match is treated as an error, not as a Nothing result.
      If modulkontrolle Is Nothing Then
        Throw New Exception("Kann verknüpftes Modul nicht finden!")
      End If

      Return modulkontrolle
    End Function

    ''' <summary>
    ''' -1 marks a missing neighbour. It passes through XML unchanged and is rejected by
    ''' findeEinheit because it is not greater than zero.
    ''' </summary>
    Private Function getNachbarID(ByVal nachbar As GeneratorEinheitAluGrid100Data) As Integer
      If nachbar Is Nothing Then
        Return -1
      Else
        Return nachbar.ID
      End If
    End Function

    ''' <summary>
    ''' Compares a data module with a control module by their axis-aligned bounds. Data corners in
    ''' metres are scaled by 1000 and control edges in centimetres by 10, so all values end in the
    ''' same unit, and each side must differ by less than 1000. Example: corner X values 2.5 and 4.2
    ''' give 2500 and 4200; Left_cm 250 and Right_cm 420 give the same values, so both horizontal
    ''' checks pass.
    ''' </summary>
    Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As Object, ByVal pvmodul_ctrl As Object) As Boolean
      ' The start values are the opposite extremes, so the first corner always replaces them.
      Dim links_raw_cm As Double = Double.MaxValue
      Dim rechts_raw_cm As Double = Double.MinValue
      Dim unten_adj_cm As Double = Double.MaxValue
      Dim oben_adj_cm As Double = Double.MinValue

      Dim rect As System.Drawing.RectangleF = DirectCast(pvmodul_data, Data.PVModul).GetGraphicsPath_mm().GetBounds()

      For Each punkt As System.Drawing.PointF In DirectCast(pvmodul_data, Data.PVModul).ListeEckpunkteVonLinksUnten_m
        links_raw_cm = Math.Min(links_raw_cm, punkt.X * 1000)
        rechts_raw_cm = Math.Max(rechts_raw_cm, punkt.X * 1000)
        unten_adj_cm = Math.Min(unten_adj_cm, punkt.Y * 1000)
        oben_adj_cm = Math.Max(oben_adj_cm, punkt.Y * 1000)
      Next

      Dim linksUnten_raw_cm As Double = DirectCast(pvmodul_ctrl, Controls.PVModul).Left_cm * 10
      Dim rechtsOben_raw_cm As Double = DirectCast(pvmodul_ctrl, Controls.PVModul).Right_cm * 10
      ' The control vertical axis runs the other way, so its edges are mirrored against
      ' RoofBottom_mm. Example: RoofBottom_mm 5000 and Bottom_cm 300 give 2000, which matches a
      ' lowest data corner at Y 2.0 m.
      Dim linksUnten_adj_cm As Double = DirectCast(DirectCast(pvmodul_ctrl, Controls.PVModul).parentRoofElemente, RoofElemente).RoofBottom_mm - DirectCast(pvmodul_ctrl, Controls.PVModul).Bottom_cm * 10
      Dim rechtsOben_adj_cm As Double = DirectCast(DirectCast(pvmodul_ctrl, Controls.PVModul).parentRoofElemente, RoofElemente).RoofBottom_mm - DirectCast(pvmodul_ctrl, Controls.PVModul).Top_cm * 10

      Return ungefaehrGleich(links_raw_cm, linksUnten_raw_cm, 1000) AndAlso ungefaehrGleich(rechts_raw_cm, rechtsOben_raw_cm, 1000) AndAlso _
        ungefaehrGleich(unten_adj_cm, linksUnten_adj_cm, 1000) AndAlso ungefaehrGleich(oben_adj_cm, rechtsOben_adj_cm, 1000)
    End Function

    ''' <summary>
    ''' The comparison is strict, so a difference exactly equal to sig counts as unequal. The calls
    ''' here all pass 1000, so the default 0.1 is not used by them.
    ''' </summary>
    Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
      Return (Math.Abs(p1 - p2) < sig)
    End Function


    'die größte 3D-Methode ever :)
    Private Function getPoints3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Verschattung.Point3D))
      ' The leftmost module's outline comes first, then the rightmost's. With a single module,
      ' both outlines come from that module, mirrored.
      Dim result As New List(Of IList(Of Verschattung.Point3D))

      'Linkes und rechtes Modul ermitteln
      Dim mLinks As Data.PVModul = getLinkesModul()
      Dim mRechts As Data.PVModul = getRechtesModul()

      'Punkte berechnen
      Dim listL As IList(Of Verschattung.Point3D) = getPoints3D(mLinks, True, moduldicke_mm)
      Dim listR As IList(Of Verschattung.Point3D) = getPoints3D(mRechts, False, moduldicke_mm)

      'zurückgeben
      result.Add(listL)
      result.Add(listR)
      Return result
    End Function

    ''' <summary>
    ''' Builds eight points: first the raised face offset by the module thickness, then the base
    ''' face. Each face runs left-bottom, right-bottom, right-top, left-top. linkePunkteUnten
    ''' chooses the low edge: True keeps the left edge at the base height and lifts the right by
    ''' traufsprung, and False does the reverse.
    ''' </summary>
    Private Function getPoints3D(ByVal m As Data.PVModul, ByVal linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of Verschattung.Point3D)
      Dim result As New List(Of Verschattung.Point3D)

      'Rohwerte berechnen
      Dim alpha As Double = m.Neigung_Grad * Math.PI / 180
      ' The thickness in millimetres divided by 1000 gives metres, matching the corner
      ' coordinates. Example: 30 degrees and 40 mm give y_Drop of about 0.0346 and x_Drop of 0.02.
      Dim y_Drop As Decimal = CDec(Math.Cos(alpha) * moduldicke_mm) / 1000
      Dim x_Drop As Decimal = CDec(Math.Sin(alpha) * moduldicke_mm) / 1000

      ' Height gained across the module width at the slope. Example: 30 degrees and a width of 1.0
      ' m give about 0.577.
      Dim traufsprung As Decimal = CDec(Math.Tan(alpha) * (m.Rechts_m - m.Links_m))

      ' The corners come from the bounding box of the corner list, not from the actual corners, so
      ' a skewed outline becomes a rectangle.
      Dim pLU_2D As System.Drawing.PointF = getLinkenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
      Dim pLO_2D As System.Drawing.PointF = getLinkenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)
      Dim pRU_2D As System.Drawing.PointF = getRechtenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
      Dim pRO_2D As System.Drawing.PointF = getRechtenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)

      ' In the left-low case the raised face is shifted by -x_Drop in X; the Else branch shifts by
      ' +x_Drop, which mirrors the outline.
      If (linkePunkteUnten) Then
        result.Add(New Verschattung.Point3D(New Decimal(pLU_2D.X - CSng(x_Drop)), New Decimal(pLU_2D.Y), y_Drop))
        result.Add(New Verschattung.Point3D(New Decimal(pRU_2D.X - CSng(x_Drop)), New Decimal(pRU_2D.Y), y_Drop + traufsprung))
        result.Add(New Verschattung.Point3D(New Decimal(pRO_2D.X - CSng(x_Drop)), New Decimal(pRO_2D.Y), y_Drop + traufsprung))
        result.Add(New Verschattung.Point3D(New Decimal(pLO_2D.X - CSng(x_Drop)), New Decimal(pLO_2D.Y), y_Drop))

        ' Base face at the bare corner positions: left edge at zero, right edge at traufsprung.
        result.Add(New Verschattung.Point3D(New Decimal(pLU_2D.X), New Decimal(pLU_2D.Y), Decimal.Zero))
        result.Add(New Verschattung.Point3D(New Decimal(pRU_2D.X), New Decimal(pRU_2D.Y), traufsprung))
        result.Add(New Verschattung.Point3D(New Decimal(pRO_2D.X), New Decimal(pRO_2D.Y), traufsprung))
        result.Add(New Verschattung.Point3D(New Decimal(pLO_2D.X), New Decimal(pLO_2D.Y), Decimal.Zero))
      Else
        'punkte addieren
        result.Add(New Verschattung.Point3D(New Decimal(pLU_2D.X + CSng(x_Drop)), New Decimal(pLU_2D.Y), y_Drop + traufsprung))
        result.Add(New Verschattung.Point3D(New Decimal(pRU_2D.X + CSng(x_Drop)), New Decimal(pRU_2D.Y), y_Drop))
        result.Add(New Verschattung.Point3D(New Decimal(pRO_2D.X + CSng(x_Drop)), New Decimal(pRO_2D.Y), y_Drop))
        result.Add(New Verschattung.Point3D(New Decimal(pLO_2D.X + CSng(x_Drop)), New Decimal(pLO_2D.Y), y_Drop + traufsprung))

        ' Base face of the mirrored case: left edge at traufsprung, right edge at zero.
        result.Add(New Verschattung.Point3D(New Decimal(pLU_2D.X), New Decimal(pLU_2D.Y), traufsprung))
        result.Add(New Verschattung.Point3D(New Decimal(pRU_2D.X), New Decimal(pRU_2D.Y), Decimal.Zero))
        result.Add(New Verschattung.Point3D(New Decimal(pRO_2D.X), New Decimal(pRO_2D.Y), Decimal.Zero))
        result.Add(New Verschattung.Point3D(New Decimal(pLO_2D.X), New Decimal(pLO_2D.Y), traufsprung))
      End If

      Return result
    End Function

    ''' <summary>
    ''' Picks the module with the smallest Links_m. Because the comparison is strict, ties keep the
    ''' earlier module; an empty PV_Module gives Nothing.
    ''' </summary>
    Private Function getLinkesModul() As Data.PVModul
      Dim result As Data.PVModul = Nothing
      For Each modul As Data.PVModul In PV_Module
        If result Is Nothing OrElse result.Links_m > modul.Links_m Then
          result = modul
        End If
      Next
      Return result
    End Function

    ''' <summary>
    ''' Picks the module with the largest Rechts_m, with the same rules for ties and empty input as
    ''' getLinkesModul.
    ''' </summary>
    Private Function getRechtesModul() As Data.PVModul
      Dim result As Data.PVModul = Nothing
      For Each modul As Data.PVModul In PV_Module
        If result Is Nothing OrElse result.Rechts_m < modul.Rechts_m Then
          result = modul
        End If
      Next
      Return result
    End Function

    ''' <summary>
    ''' These corner helpers combine separate minima and maxima, so they give bounding-box corners
    ''' rather than points that must exist in the list.
    ''' </summary>
    Private Function getLinkenUnterenPunkt(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As System.Drawing.PointF
      Return New System.Drawing.PointF(getLinks(list), getUnten(list))
    End Function

    Private Function getLinkenOberenPunkt(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As System.Drawing.PointF
      Return New System.Drawing.PointF(getLinks(list), getOben(list))
    End Function

    Private Function getRechtenUnterenPunkt(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As System.Drawing.PointF
      Return New System.Drawing.PointF(getRechts(list), getUnten(list))
    End Function

    Private Function getRechtenOberenPunkt(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As System.Drawing.PointF
      Return New System.Drawing.PointF(getRechts(list), getOben(list))
    End Function

    ''' <summary>
    ''' For an empty list the start value is never replaced, so this returns Single.MaxValue.
    ''' </summary>
    Private Function getLinks(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As Single
      Dim x_min As Single = Single.MaxValue
      For Each p As System.Drawing.PointF In list
        x_min = Math.Min(x_min, p.X)
      Next
      Return x_min
    End Function

    Private Function getUnten(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As Single
      Dim y_min As Single = Single.MaxValue
      For Each p As System.Drawing.PointF In list
        y_min = Math.Min(y_min, p.Y)
      Next
      Return y_min
    End Function

    ''' <summary>
    ''' Mirrors the minimum helpers; for an empty list it returns Single.MinValue.
    ''' </summary>
    Private Function getRechts(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As Single
      Dim x_max As Single = Single.MinValue
      For Each p As System.Drawing.PointF In list
        x_max = Math.Max(x_max, p.X)
      Next
      Return x_max
    End Function

    Private Function getOben(ByVal list As System.Collections.Generic.List(Of System.Drawing.PointF)) As Single
      Dim y_max As Single = Single.MinValue
      For Each p As System.Drawing.PointF In list
        y_max = Math.Max(y_max, p.Y)
      Next
      Return y_max
    End Function

  End Class
End Namespace
