' Links generator units of PV modules to their left, right, upper and lower neighbour units,
' stores these links in XML as neighbour IDs, and builds 3D corner points for the outermost
' modules of a unit. Neighbours travel as integer IDs. ReadXmlSelect fills the ID fields, and only
' a later call to NachEinlesenAufrufen, given the loaded modules, turns them into object
' references, so the neighbour properties stay Nothing until then. WriteXml and getControl turn
' the references back into IDs, using -1 for a missing neighbour. getControl also pairs each data
' module with a control module by comparing their edges in millimetres.
Imports System
Imports System.Collections.Generic
Imports System.Xml
Imports Galnelio.Dachzeichnung.Data
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports Galnelio.Verschattung
Imports System.Math
Imports Galnelio.Dachzeichnung

Namespace PVscout.Gestellsystem.SelraRio
''' <summary>
''' Hier werden VB_PH Generator-Systeme über ihre Nachbarelemente verbunden, so dass für die Lastentragung die Elemente als Folgeelemente gelten
''' </summary>
''' <remarks></remarks>
Public Class GeneratorEinheitData
	Inherits BasisEinheit

	''' <summary>
	''' Resolved neighbour references. They are filled from the ID fields by NachEinlesenAufrufen or
	''' assigned directly through the public properties.
	''' </summary>
	Private m_LinkerNachbar As GeneratorEinheitData
	Private m_RechterNachbar As GeneratorEinheitData
	Private m_ObererNachbar As GeneratorEinheitData
	Private m_UntererNachbar As GeneratorEinheitData
	''' <summary>
	''' Neighbour IDs, read from XML or set by friend code. They take effect only once
	''' NachEinlesenAufrufen resolves them, and values of zero or below resolve to no neighbour.
	''' </summary>
	Friend WriteOnly Property ID_LinkerNachbar() As Integer
		Set
			Me.m_ID_LinkerNachbar = value
		End Set
	End Property
	Private m_ID_LinkerNachbar As Integer
	Friend WriteOnly Property ID_RechterNachbar() As Integer
		Set
			Me.m_ID_RechterNachbar = value
		End Set
	End Property
	Private m_ID_RechterNachbar As Integer
	Friend WriteOnly Property ID_ObererNachbar() As Integer
		Set
			Me.m_ID_ObererNachbar = value
		End Set
	End Property
	Private m_ID_ObererNachbar As Integer
	Friend WriteOnly Property ID_UntererNachbar() As Integer
		Set
			Me.m_ID_UntererNachbar = value
		End Set
	End Property
	Private m_ID_UntererNachbar As Integer

	''' <summary>
	''' Das Nachbarelement links von diesem Element
	''' Kann Nothing sein, wenn das Element keine Verbindung über die Längenlöcher dieses Elements hat
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property LinkerNachbar() As GeneratorEinheitData
		Get
			LinkerNachbar = Me.m_LinkerNachbar
		End Get
		Set
			Me.m_LinkerNachbar = value
		End Set
	End Property
	''' <summary>
	''' Das Nachbarelement rechts von diesem Element
	''' Kann Nothing sein, wenn das Element keine Verbindung über die Längenlöcher dieses Elements hat
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property RechterNachbar() As GeneratorEinheitData
		Get
			RechterNachbar = Me.m_RechterNachbar
		End Get
		Set
			Me.m_RechterNachbar = value
		End Set
	End Property
	''' <summary>
	''' Das Nachbarelement oberhalb dieses Elements.
	''' Kann Nothing sein, wenn das Element keine Verbindung über die Längenlöcher dieses Elements hat
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property ObererNachbar() As GeneratorEinheitData
		Get
			ObererNachbar = Me.m_ObererNachbar
		End Get
		Set
			Me.m_ObererNachbar = value
		End Set
	End Property
	''' <summary>
	''' Das Nachbarelement unterhalb dieses Elements.
	''' Kann Nothing sein, wenn das Element keine Verbindung über die Längenlöcher dieses Elements hat
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Property UntererNachbar() As GeneratorEinheitData
		Get
			UntererNachbar = Me.m_UntererNachbar
		End Get
		Set
			Me.m_UntererNachbar = value
		End Set
	End Property
	''' <summary>
	''' Element and attribute names of the neighbour block. ReadXmlSelect and WriteXml share them,
	''' so a file written by this class reads back into the same IDs.
	''' </summary>
	Protected Const c_XML_Nachbarn As String = "Nachbarn"
	Protected Const c_XML_Nachbar_Links As String = "links"
	Protected Const c_XML_Nachbar_Rechts As String = "rechts"
	Protected Const c_XML_Nachbar_Oben As String = "oben"
	Protected Const c_XML_Nachbar_Unten As String = "unten"
	''' <summary>
	''' Gibt true zurück, wenn dieses Element einen LinkenNachbarn hat.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	ReadOnly Property hatLinkenNachbar() As Boolean
		Get
			' These flags reflect resolved references only, so they read False until
			' NachEinlesenAufrufen has run or a neighbour is assigned directly, even when an ID
			' was read.
			Return Not LinkerNachbar Is Nothing
		End Get
	End Property
	''' <summary>
	''' Gibt true zurück, wenn dieses Element einen rechten Nachbarn hat.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	ReadOnly Property hatRechtenNachbar() As Boolean
		Get
			Return Not RechterNachbar Is Nothing
		End Get
	End Property
	''' <summary>
	''' Gibt true zurück, wenn dieses Element einen oberen Nachbarn hat.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	ReadOnly Property hatOberenNachbar() As Boolean
		Get
			Return Not ObererNachbar Is Nothing
		End Get
	End Property
	''' <summary>
	''' Gibt true zurück wenn dieser Generator einen unteren Nachbar hat.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	ReadOnly Property hatUnterenNachbar() As Boolean
		Get
			Return UntererNachbar IsNot Nothing
		End Get
	End Property

	''' <summary>
	''' Delegates to the private getPoints3D, which returns two lists of eight points: the first for
	''' the leftmost module, the second for the rightmost.
	''' </summary>
	Public Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Point3D))
		Get
			Return Me.getPoints3D(moduldicke_mm)
		End Get
	End Property


	''' <summary>
	''' ID -1 equals the value getNachbarID writes for a missing neighbour, and findeEinheit never
	''' matches it because it ignores IDs below one.
	''' </summary>
	Public Sub New()
		Me.New(-1, Nothing, Nothing)
	End Sub
	''' <summary>
	''' The neighbour ID fields start at 0, which findeEinheit treats as no neighbour.
	''' </summary>
	Public Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
		MyBase.New(id, pvmodule, zusammenhaengendeElemente)
	End Sub
	''' <summary>
	''' Handles only the Nachbarn element and returns True for it; every other element goes to the
	''' base class, whose result is returned. The IDs read here are not yet references.
	''' </summary>
	Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

		Dim readerValue As String = p_reader.LocalName
		Select Case readerValue
			Case c_XML_Nachbarn
				Me.m_ID_LinkerNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Links))
				Me.m_ID_RechterNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Rechts))
				Me.m_ID_ObererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Oben))
				Me.m_ID_UntererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Unten))
				' Advances the reader beyond the Nachbarn element node so the caller does not see
				' it again.
				p_reader.Read()
			Case Else
				Return MyBase.ReadXmlSelect(p_reader)
		End Select
		Return True
	End Function
	''' <summary>
	''' Writes the base content first and then one Nachbarn element that always has all four
	''' attributes ReadXmlSelect parses; a missing neighbour is written as -1.
	''' </summary>
	Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
		MyBase.WriteXml(writer)
		writer.WriteStartElement(c_XML_Nachbarn)
		writer.WriteAttributeString(c_XML_Nachbar_Links, XmlConvert.ToString(Me.getNachbarID(Me.LinkerNachbar)))
		writer.WriteAttributeString(c_XML_Nachbar_Rechts, XmlConvert.ToString(Me.getNachbarID(Me.RechterNachbar)))
		writer.WriteAttributeString(c_XML_Nachbar_Oben, XmlConvert.ToString(Me.getNachbarID(Me.ObererNachbar)))
		writer.WriteAttributeString(c_XML_Nachbar_Unten, XmlConvert.ToString(Me.getNachbarID(Me.UntererNachbar)))
		writer.WriteEndElement()
	End Sub
	''' <summary>
	''' Wird aufgerufen, nachdem alle Elemente einer Generatoreinheit eingelesen und in den bool"schen Funktionen beschaltet sind.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of PVModul))

		' Collects each distinct GeneratorEinheitData that owns one of the given modules. A
		' neighbour ID whose unit owns none of these modules is not found and resolves to Nothing.
		Dim generatorEinheiten As New System.Collections.Generic.List(Of GeneratorEinheitData)
		For Each modul As PVModul In pvmodule
			If TypeOf modul.PvGeneratorEinheit Is GeneratorEinheitData Then
				Dim data As GeneratorEinheitData = CType(modul.PvGeneratorEinheit, GeneratorEinheitData)
				If Not generatorEinheiten.Contains(data) Then
					generatorEinheiten.Add(data)
				End If
			End If
		Next
		'und jetzt anhand der möglichen ID's die Nachbarn suchen und zuweisen
		Me.m_LinkerNachbar = Me.findeEinheit(Me.m_ID_LinkerNachbar, generatorEinheiten)
		Me.m_RechterNachbar = Me.findeEinheit(Me.m_ID_RechterNachbar, generatorEinheiten)
		Me.m_ObererNachbar = Me.findeEinheit(Me.m_ID_ObererNachbar, generatorEinheiten)
		Me.m_UntererNachbar = Me.findeEinheit(Me.m_ID_UntererNachbar, generatorEinheiten)

		'#### Diese drei Zeile sind eine Unterteufelei
		Me.m_zusammenhaengendeElemente = New List(Of IList(Of PVModul))
		' Replaces any earlier groups with a single group that holds all of this unit's own
		' modules in their stored order.
		Me.m_zusammenhaengendeElemente.Add(New List(Of PVModul))
		For Each modul As PVModul In Me.m_pvmodule
			Me.m_zusammenhaengendeElemente(0).Add(modul)
		Next
	End Sub
	''' <summary>
	''' Builds the control-side counterpart of this unit. Each data module, both in PV_Module and in
	''' every group, is mapped to a control module by position through findeModul. The control
	''' modules are then pointed at the new unit, which receives the neighbour IDs rather than
	''' references.
	''' </summary>
	Public Overrides Function getControl(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul)) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
		Dim pvmoduleCtrls As New List(Of Controls.PVModul)
		For Each pvmodulData As PVModul In Me.PV_Module
			pvmoduleCtrls.Add(Me.findeModul(pvmodulData, pvmodule))
		Next
		Dim zusammengehoerigeElementeCtrl As IList(Of IList(Of Controls.PVModul)) = New List(Of IList(Of Controls.PVModul))
		For Each zusammengeHoerigeListeMitPVModulen As IList(Of PVModul) In Me.ZusammengehoerigeElemente
			zusammengehoerigeElementeCtrl.Add(New List(Of Controls.PVModul))
			For Each pvmodul As PVModul In zusammengeHoerigeListeMitPVModulen
				' Appends to the list created just above, i.e. the last one, so the group
				' structure is copied one to one.
				CType(zusammengehoerigeElementeCtrl(zusammengehoerigeElementeCtrl.Count - 1), List(Of Controls.PVModul)).Add(
					Me.findeModul(pvmodul, pvmodule))
			Next
		Next
		Dim generatorEinheitControl As New GeneratorEinheitControl(Me.ID, pvmoduleCtrls, zusammengehoerigeElementeCtrl)
		For Each pvmodulCtrl As Controls.PVModul In pvmoduleCtrls
			' findeModul returns Nothing when the given control list is Nothing or empty, so
			' entries can be Nothing here.
			If pvmodulCtrl IsNot Nothing Then pvmodulCtrl.PvGeneratorEinheit = generatorEinheitControl
		Next

		generatorEinheitControl.ID_LinkerNachbar = Me.getNachbarID(Me.LinkerNachbar)
		generatorEinheitControl.ID_RechterNachbar = Me.getNachbarID(Me.RechterNachbar)
		generatorEinheitControl.ID_ObererNachbar = Me.getNachbarID(Me.ObererNachbar)
		generatorEinheitControl.ID_UntererNachbar = Me.getNachbarID(Me.UntererNachbar)
		Return generatorEinheitControl
	End Function

	''' <summary>
	''' Linear search that returns the first unit with the given ID. An ID of zero or below, such as
	''' the -1 written for a missing neighbour, skips the search and yields Nothing, as does an ID
	''' absent from the list.
	''' </summary>
	Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitData)) As GeneratorEinheitData
		Dim nachbarEinheit As GeneratorEinheitData = Nothing
		'suche im generatorEinheiten-Array nach der ID
		If p_ID_Nachbar > 0 Then
			For Each einheit As GeneratorEinheitData In einheiten
				If einheit.ID = p_ID_Nachbar Then
					nachbarEinheit = einheit
					Exit For
				End If
			Next
		End If
		Return nachbarEinheit
	End Function
	''' <summary>
	''' Findet das Modul aus der Liste derer, das dem gegebenen pvmodul BETREFFENDSEINER FUNKTION als GENERATORELEMENT entspricht..
	''' </summary>
	''' <param name="pvmodul"></param>
	''' <param name="pvmodule"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function findeModul(ByVal pvmodul As PVModul, ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul)) As Galnelio.Dachzeichnung.Controls.PVModul
		' An absent or empty control list yields Nothing instead of an exception, while a
		' non-empty list without a matching module throws.
		If pvmodule Is Nothing OrElse New List(Of Controls.PVModul)(pvmodule).Count = 0 Then
			Return Nothing
		End If
		Dim pvmodulCtrl As Controls.PVModul = Nothing
		' Takes the first control whose four edges each lie within 100 mm of the data module's; if
		' two controls qualify, list order decides.
		For Each ctrl As Controls.PVModul In pvmodule
			If entsprechen_Module_einander(pvmodul, ctrl) Then
				pvmodulCtrl = ctrl
				Exit For
			End If
		Next
		If pvmodulCtrl Is Nothing Then
			Throw New Exception("Generatormodul in Datenstruktur verloren")
		End If
		Return pvmodulCtrl
	End Function
	''' <summary>
	''' Maps a missing neighbour to -1, which findeEinheit never resolves, so a round trip through
	''' XML or a control keeps the neighbour absent.
	''' </summary>
	Private Function getNachbarID(ByVal nachbar As GeneratorEinheitData) As Integer
		If nachbar Is Nothing Then
			getNachbarID = -1
		Else
			getNachbarID = nachbar.ID
		End If
	End Function
	''' <summary>
	''' Sucht anhand der Höhe und Breite, so wie des Verhältnisses zueinander, heraus, ob zwei übergebene Objekte einander sind ;-)
	''' </summary>
	''' <param name="pvmodul_data">Sollte vom Typ PVModul sein. Wird aber über Object eingegeben, damit die Prozedur unabhängig ist.</param>
	''' <param name="pvmodul_ctrl">Sollte vom Typ PvModuleControl sein. Wird aber über Object eingegeben, damit die Prozedur unabhängig ist.</param>
	''' <remarks></remarks>
	Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As Object, ByVal pvmodul_ctrl As Object) As Boolean
		' Compares the bounding boxes of both modules in millimetres and requires every one of the
		' four edges to differ by less than 100 mm.
		Dim ctrl_Links As Double
		Dim ctrl_Rechts As Double
		Dim data_Links As Double
		Dim data_Rechts As Double
		Dim data_Unten As Double
		Dim data_Oben As Double
		Dim ctrl_Unten As Double
		Dim ctrl_Oben As Double

		data_Links = Double.MaxValue
		data_Rechts = Double.MinValue
		data_Unten = Double.MaxValue
		data_Oben = Double.MinValue
		Dim bounds As System.Drawing.RectangleF = CType(pvmodul_data, Item).GetGraphicsPath_mm().GetBounds()
		' The data module's corners are in metres, hence the factor 1000; min and max over all
		' corners give its axis-aligned box. An empty corner list leaves the edges at the extreme
		' Double values, which fail the comparison against finite control edges.
		For Each punkt As System.Drawing.PointF In CType(pvmodul_data, Item).ListeEckpunkteVonLinksUnten_m
			data_Links = Math.Min(data_Links, punkt.X * 1000) : data_Rechts = Math.Max(data_Rechts, punkt.X * 1000)
			data_Unten = Math.Min(data_Unten, punkt.Y * 1000) : data_Oben = Math.Max(data_Oben, punkt.Y * 1000)
		Next
		' Control positions are in centimetres, hence the factor 10. Subtracting the vertical
		' values from RoofBottom_mm flips the vertical axis: with RoofBottom_mm 5000 and Bottom_cm
		' 300, ctrl_Unten is 2000 mm.
		ctrl_Links = CType(pvmodul_ctrl, Controls.PVModul).Left_cm * 10
		ctrl_Rechts = CType(pvmodul_ctrl, Controls.PVModul).Right_cm * 10
		ctrl_Unten = CType(pvmodul_ctrl, Controls.PVModul).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Controls.PVModul).Bottom_cm * 10
		ctrl_Oben = CType(pvmodul_ctrl, Controls.PVModul).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Controls.PVModul).Top_cm * 10
		' Example: a data left edge of 1.234 m gives 1234 mm and a control Left_cm of 120 gives
		' 1200 mm; the difference of 34 is under 100, so this check passes and the next edge is
		' tested.
		If Not ungefaehrGleich(data_Links, ctrl_Links, 100) Then Return False
		If Not ungefaehrGleich(data_Rechts, ctrl_Rechts, 100) Then Return False
		If Not ungefaehrGleich(data_Unten, ctrl_Unten, 100) Then Return False
		If Not ungefaehrGleich(data_Oben, ctrl_Oben, 100) Then Return False
		Return True
	End Function
	''' <summary>
	''' Gibt True zurück, wenn die Differenz kleiner als sig ausfällt
	''' </summary>
	''' <param name="p1"></param>
	''' <param name="p2"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
		' The comparison is strict, so a difference exactly equal to sig counts as unequal. The
		' default of 0.1 is never used in this class, where every call passes 100.
		Return Abs(p1 - p2) < sig
	End Function
	''' <summary>
	''' Builds the leftmost module rising towards the right and the rightmost rising towards the
	''' left. With a single module in the unit, both lists describe that same module, mirrored.
	''' </summary>
	Private Function getPoints3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Point3D))
		Dim liste As New List(Of IList(Of Point3D))
		Dim links As Data.PVModul = Me.getLinkesModul
		Dim rechts As Data.PVModul = Me.getRechtesModul

		Dim linkePunkteUnten As IList(Of Point3D) = Me.getPoints3D(links, True, moduldicke_mm)
		Dim rechtePunkteUnten As IList(Of Point3D) = Me.getPoints3D(rechts, False, moduldicke_mm)

		liste.Add(linkePunkteUnten)
		liste.Add(rechtePunkteUnten)
		Return liste
	End Function
	Private Function getPoints3D(ByVal m As Data.PVModul, ByVal linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As IList(Of Point3D)
		Dim liste As New List(Of Point3D)
		' Converts the tilt from degrees to radians. Example: 30°, a thickness of 40 mm and a
		' width of 1.0 m give dickenArm_links 0.866 × 40 / 1000 ≈ 0.0346 m, dickenArm_oben 0.5 ×
		' 40 / 1000 = 0.02 m and hoehenArm 0.577 × 1.0 ≈ 0.577 m.
		Dim neigungsrad As Double = m.Neigung_Grad * PI / 180.0
		Dim dickenArm_links As Decimal = CDec(System.Math.Cos(neigungsrad) * moduldicke_mm) / 1000D
		Dim dickenArm_oben As Decimal = CDec(Math.Sin(neigungsrad) * moduldicke_mm) / 1000D
		' Height difference between the module's two sides across its width Rechts_m - Links_m, in
		' metres like those values.
		Dim hoehenArm As Decimal = CDec(System.Math.Tan(neigungsrad) * (m.Rechts_m - m.Links_m))

		' The corners come from the bounding box of the corner list, so a non-rectangular outline
		' is reduced to its enclosing rectangle.
		Dim linkerUnterer As PointF = Me.getLinkenUnterenPunkt(CType(m, Data.Item).ListeEckpunkteVonLinksUnten_m)
		Dim linkerOberer As PointF = Me.getLinkenOberenPunkt(CType(m, Data.Item).ListeEckpunkteVonLinksUnten_m)

		Dim rechterUnterer As PointF = Me.getRechtenUnterenPunkt(CType(m, Data.Item).ListeEckpunkteVonLinksUnten_m)
		Dim rechterOberer As PointF = Me.getRechtenOberenPunkt(CType(m, Data.Item).ListeEckpunkteVonLinksUnten_m)

		' Eight points per module. The four corners of the offset face come first, shifted
		' horizontally by dickenArm_oben and lifted by dickenArm_links, followed by the four
		' corners of the base face. Each face is ordered lower-left, lower-right, upper-right,
		' upper-left. In this branch the left edge stays at height 0, the right edge reaches
		' hoehenArm, and the offset face moves towards smaller X.
		If linkePunkteUnten Then
			' With the 30° example, the base face runs from Z 0 to 0.577 m and the offset face
			' from 0.0346 m to 0.612 m, lying 0.02 m further left.
			liste.Add(New Point3D(New Decimal(linkerUnterer.X - Convert.ToSingle(dickenArm_oben)), New Decimal(linkerUnterer.Y), dickenArm_links))
			liste.Add(New Point3D(New Decimal(rechterUnterer.X - Convert.ToSingle(dickenArm_oben)), New Decimal(rechterUnterer.Y), Decimal.Add(dickenArm_links, hoehenArm)))
			liste.Add(New Point3D(New Decimal(rechterOberer.X - Convert.ToSingle(dickenArm_oben)), New Decimal(rechterOberer.Y), Decimal.Add(dickenArm_links, hoehenArm)))
			liste.Add(New Point3D(New Decimal(linkerOberer.X - Convert.ToSingle(dickenArm_oben)), New Decimal(linkerOberer.Y), dickenArm_links))
			liste.Add(New Point3D(New Decimal(linkerUnterer.X), New Decimal(linkerUnterer.Y), Decimal.Zero))
			liste.Add(New Point3D(New Decimal(rechterUnterer.X), New Decimal(rechterUnterer.Y), hoehenArm))
			liste.Add(New Point3D(New Decimal(rechterOberer.X), New Decimal(rechterOberer.Y), hoehenArm))
			liste.Add(New Point3D(New Decimal(linkerOberer.X), New Decimal(linkerOberer.Y), Decimal.Zero))
		Else
			' Mirror image of the branch above: the higher edge is on the left, and the offset
			' face moves towards larger X by dickenArm_oben.
			liste.Add(New Point3D(New Decimal(linkerUnterer.X + Convert.ToSingle(dickenArm_oben)), New Decimal(linkerUnterer.Y), Decimal.Add(dickenArm_links, hoehenArm)))
			liste.Add(New Point3D(New Decimal(rechterUnterer.X + Convert.ToSingle(dickenArm_oben)), New Decimal(rechterUnterer.Y), dickenArm_links))
			liste.Add(New Point3D(New Decimal(rechterOberer.X + Convert.ToSingle(dickenArm_oben)), New Decimal(rechterOberer.Y), dickenArm_links))
			liste.Add(New Point3D(New Decimal(linkerOberer.X + Convert.ToSingle(dickenArm_oben)), New Decimal(linkerOberer.Y), Decimal.Add(dickenArm_links, hoehenArm)))
			liste.Add(New Point3D(New Decimal(linkerUnterer.X), New Decimal(linkerUnterer.Y), hoehenArm))
			liste.Add(New Point3D(New Decimal(rechterUnterer.X), New Decimal(rechterUnterer.Y), Decimal.Zero))
			liste.Add(New Point3D(New Decimal(rechterOberer.X), New Decimal(rechterOberer.Y), Decimal.Zero))
			liste.Add(New Point3D(New Decimal(linkerOberer.X), New Decimal(linkerOberer.Y), hoehenArm))
		End If
		Return liste
	End Function
	''' <summary>
	''' Picks the module with the smallest Links_m, keeping the first one in PV_Module on a tie; an
	''' empty module list returns Nothing.
	''' </summary>
	Private Function getLinkesModul() As Data.PVModul
		Dim mod_ges As Data.PVModul = Nothing
		For Each m As Data.PVModul In Me.PV_Module
			If mod_ges Is Nothing OrElse mod_ges.Links_m > m.Links_m Then
				mod_ges = m
			End If
		Next
		Return mod_ges
	End Function
	''' <summary>
	''' Picks the module with the largest Rechts_m, keeping the earlier one on a tie; an empty
	''' module list returns Nothing.
	''' </summary>
	Private Function getRechtesModul() As Data.PVModul
		Dim mod_ges As Data.PVModul = Nothing
		For Each mod_temp As Data.PVModul In Me.PV_Module
			If mod_ges Is Nothing Then
				mod_ges = mod_temp
			ElseIf mod_ges.Rechts_m < mod_temp.Rechts_m Then
				mod_ges = mod_temp
			End If
		Next
		Return mod_ges
	End Function
	''' <summary>
	''' The corner helpers combine the extreme X and Y of the list into the corners of the enclosing
	''' axis-aligned rectangle, with the lower corners taking the minimum Y and the upper corners
	''' the maximum.
	''' </summary>
	Private Function getLinkenUnterenPunkt(ByVal list As List(Of PointF)) As PointF
		Return New PointF(Me.getLinks(list), Me.getUnten(list))
	End Function
	Private Function getLinkenOberenPunkt(ByVal list As List(Of PointF)) As PointF
		Return New PointF(Me.getLinks(list), Me.getOben(list))
	End Function
	Private Function getRechtenUnterenPunkt(ByVal list As List(Of PointF)) As PointF
		Return New PointF(Me.getRechts(list), Me.getUnten(list))
	End Function
	Private Function getRechtenOberenPunkt(ByVal list As List(Of PointF)) As PointF
		Return New PointF(Me.getRechts(list), Me.getOben(list))
	End Function
	''' <summary>
	''' The extreme-value helpers start from the opposite limit of Single, so an empty list returns
	''' Single.MaxValue for a minimum and Single.MinValue for a maximum rather than failing.
	''' </summary>
	Private Function getLinks(ByVal list As List(Of PointF)) As Single
		Dim min As Single = Single.MaxValue
		For Each p As PointF In list
			min = Math.Min(min, p.X)
		Next
		Return min
	End Function
	Private Function getUnten(ByVal list As List(Of PointF)) As Single
		Dim min As Single = Single.MaxValue
		For Each p As PointF In list
			min = Math.Min(min, p.Y)
		Next
		Return min
	End Function
	Private Function getRechts(ByVal list As List(Of PointF)) As Single
		Dim max As Single = System.Single.MinValue
		For Each p As PointF In list
			max = Math.Max(max, p.X)
		Next
		Return max
	End Function
	Private Function getOben(ByVal list As List(Of PointF)) As Single
		Dim max As Single = Single.MinValue
		For Each p As PointF In list
			max = Math.Max(max, p.Y)
		Next
		Return max
	End Function

End Class
End Namespace
