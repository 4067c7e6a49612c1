' Represents a generator unit whose modules are tied to up to four neighbouring units (left,
' right, above, below), held both as object references and as integer IDs. Reading XML fills only
' the IDs; NachEinlesenAufrufen must run afterwards with the loaded modules to turn those IDs into
' references and rebuild the connected-element list. Writing goes the other way, turning
' references back into IDs with -1 for a missing neighbour. getControl builds a
' GeneratorEinheitControl by pairing each data module with the control module whose bounding box
' matches within 100 mm. For shading, the indexed Points3D property yields two tilted eight-point
' boxes, one built from the leftmost module and one from the rightmost.
Namespace Renvotro.Gestellsystem
Public Class GeneratorEinheitData
    Inherits Galnelio.Dachzeichnung.Data.BasisEinheit

#Region "Fields"

    ''' <summary>
    ''' Neighbour references; Nothing means no neighbour in that direction, and the hat...
    ''' properties test exactly this.
    ''' </summary>
    Private m_LinkerNachbar As GeneratorEinheitData
    Private m_RechterNachbar As GeneratorEinheitData
    Private m_ObererNachbar As GeneratorEinheitData
    Private m_UntererNachbar As GeneratorEinheitData

    ''' <summary>
    ''' Neighbour IDs as read from XML or set through the Friend setters; they stay 0 until set, and
    ''' findeEinheit treats any value of 0 or less as "no neighbour".
    ''' </summary>
    Private m_ID_LinkerNachbar As Integer
    Private m_ID_RechterNachbar As Integer
    Private m_ID_ObererNachbar As Integer
    Private m_ID_UntererNachbar As Integer

#End Region

#Region "XML-Strings"

    ''' <summary>
    ''' Element and attribute names shared by ReadXmlSelect and WriteXml; changing one side alone
    ''' breaks reading files written by the other.
    ''' </summary>
    Protected Const c_XML_Nachbarn As String = "Nachbarn"

    Protected Const c_XML_Nachbar_Links As String = "links"
    Protected Const c_XML_Nachbar_Rechts As String = "rechts"
    Protected Const c_XML_Nachbar_Oben As String = "oben"
    Protected Const c_XML_Nachbar_Unten As String = "unten"

#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' Standard CTor
    ''' </summary>
    Public Sub New()
        ' Chains to the full constructor with ID -1 and no modules, as used when an instance is
        ' filled later from XML.
        MyClass.New(-1, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' CTor, erstellt eine neue Anordnung mit der Nummer id
    ''' </summary>
    Public Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of Galnelio.Dachzeichnung.Data.PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of Galnelio.Dachzeichnung.Data.PVModul)))
        MyBase.New(id, pvmodule, zusammenhaengendeElemente)
    End Sub

#End Region

#Region "properties"

    ''' <summary>
    ''' Setting an ID does not touch the matching reference property; the reference only follows
    ''' from the ID when NachEinlesenAufrufen runs.
    ''' </summary>
    Friend WriteOnly Property ID_LinkerNachbar As Integer
        Set(ByVal value As Integer)
            Me.m_ID_LinkerNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_RechterNachbar As Integer
        Set(ByVal value As Integer)
            Me.m_ID_RechterNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_ObererNachbar As Integer
        Set(ByVal value As Integer)
            Me.m_ID_ObererNachbar = value
        End Set
    End Property

    Friend WriteOnly Property ID_UntererNachbar As Integer
        Set(ByVal value As Integer)
            Me.m_ID_UntererNachbar = value
        End Set
    End Property

    ''' <summary>
    ''' The setter links only this side; the neighbour's opposite reference (for example its
    ''' RechterNachbar) is not updated here.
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
    ''' Reflects only the reference, so a unit with a stored ID that has not yet been resolved still
    ''' reports no neighbour.
    ''' </summary>
    Public ReadOnly Property hatLinkenNachbar() As Boolean
        Get
            Return Not LinkerNachbar Is Nothing
        End Get
    End Property

    Public ReadOnly Property hatRechtenNachbar() As Boolean
        Get
            Return Not RechterNachbar Is Nothing
        End Get
    End Property

    Public ReadOnly Property hatOberenNachbar() As Boolean
        Get
            Return Not ObererNachbar Is Nothing
        End Get
    End Property

    Public ReadOnly Property hatUnterenNachbar() As Boolean
        Get
            Return Not UntererNachbar Is Nothing
        End Get
    End Property

#Region "Verschattung"

    ''' <summary>
    ''' Default indexed property: the argument is the module thickness in millimetres and the result
    ''' comes from getPoints3D, always two lists of eight points.
    ''' </summary>
    Default Public Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D))
        Get
            Return Me.getPoints3D(moduldicke_mm)
        End Get
    End Property

#End Region

#End Region

#Region "Lesen aus Datei"

    ''' <summary>
    ''' Handles the Nachbarn element itself and hands every other element to the base class; returns
    ''' True once this element has been consumed.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case MyClass.c_XML_Nachbarn
                ' XmlConvert.ToInt32 throws when an attribute is missing or not an integer, so
                ' every one of the four attributes must be present.
                Me.m_ID_LinkerNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(MyClass.c_XML_Nachbar_Links))
                Me.m_ID_RechterNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(MyClass.c_XML_Nachbar_Rechts))
                Me.m_ID_ObererNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(MyClass.c_XML_Nachbar_Oben))
                Me.m_ID_UntererNachbar = System.Xml.XmlConvert.ToInt32(p_reader.GetAttribute(MyClass.c_XML_Nachbar_Unten))
                ' Moves the reader past the Nachbarn element, which carries only attributes,
                ' before control returns to the caller's reading loop.
                p_reader.Read()
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True

    End Function

#End Region

#Region "Schreiben in Datei"

    ''' <summary>
    ''' Base content is written first, then one Nachbarn element whose four attributes hold
    ''' neighbour IDs, -1 where the reference is Nothing.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)

        writer.WriteStartElement(MyClass.c_XML_Nachbarn)

        writer.WriteAttributeString(MyClass.c_XML_Nachbar_Links, System.Xml.XmlConvert.ToString(Me.getNachbarID(Me.LinkerNachbar)))
        writer.WriteAttributeString(MyClass.c_XML_Nachbar_Rechts, System.Xml.XmlConvert.ToString(Me.getNachbarID(Me.RechterNachbar)))
        writer.WriteAttributeString(MyClass.c_XML_Nachbar_Oben, System.Xml.XmlConvert.ToString(Me.getNachbarID(Me.ObererNachbar)))
        writer.WriteAttributeString(MyClass.c_XML_Nachbar_Unten, System.Xml.XmlConvert.ToString(Me.getNachbarID(Me.UntererNachbar)))

        writer.WriteEndElement()
    End Sub

#End Region

    ''' <summary>
    ''' Needs every unit in the drawing to be read first, because neighbours are looked up only
    ''' among units reachable through the modules passed in; an ID with no matching unit leaves that
    ''' reference Nothing.
    ''' </summary>
    Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul))
        Dim alleEinheiten As New List(Of GeneratorEinheitData)
        For Each m As Galnelio.Dachzeichnung.Data.PVModul In pvmodule
            ' Modules whose unit is of another type, or has none, are skipped, so such units can
            ' never be resolved as neighbours.
            If (TypeOf m.PvGeneratorEinheit Is GeneratorEinheitData) Then
                Dim einheit As GeneratorEinheitData = CType(m.PvGeneratorEinheit, GeneratorEinheitData)
                ' Many modules share one unit, so each unit is listed once.
                If Not alleEinheiten.Contains(einheit) Then
                    alleEinheiten.Add(einheit)
                End If
            End If
        Next

        m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, alleEinheiten)
        m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, alleEinheiten)
        m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, alleEinheiten)
        m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, alleEinheiten)

        'Zusammenhaengende Elemente bestimmen!
        m_zusammenhaengendeElemente = New System.Collections.Generic.List(Of IList(Of Galnelio.Dachzeichnung.Data.PVModul))
        ' Replaces whatever groups the constructor received with a single group that holds all of
        ' this unit's modules.
        m_zusammenhaengendeElemente.Add(New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Data.PVModul))
        For Each m As Galnelio.Dachzeichnung.Data.PVModul In Me.m_pvmodule
            m_zusammenhaengendeElemente(0).Add(m)
        Next

    End Sub

    ''' <summary>
    ''' Builds the control counterpart: each data module is paired with a control module through
    ''' findeModul, and the grouping of ZusammengehoerigeElemente is kept list by list. A data
    ''' module with no geometric match makes findeModul throw, while an empty or Nothing control
    ''' collection maps every module to Nothing.
    ''' </summary>
    Public Overrides Function getControl(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul)) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit


        Dim regionControl As New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        For Each m As Galnelio.Dachzeichnung.Data.PVModul In Me.PV_Module
            regionControl.Add(findeModul(m, pvmodule))
        Next


        Dim zusammenhaengendeElementeControls As New System.Collections.Generic.List(Of IList(Of Galnelio.Dachzeichnung.Controls.PVModul))
        For Each zehe As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Data.PVModul) In Me.ZusammengehoerigeElemente
            zusammenhaengendeElementeControls.Add(New System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul))
            For Each m As Galnelio.Dachzeichnung.Data.PVModul In zehe
                ' The list just added is the last one, so each matched control module goes into
                ' the group currently being copied.
                CType(zusammenhaengendeElementeControls(zusammenhaengendeElementeControls.Count - 1), List(Of Galnelio.Dachzeichnung.Controls.PVModul)).Add(findeModul(m, pvmodule))
            Next
        Next

        Dim ae As New GeneratorEinheitControl(Me.ID, regionControl, zusammenhaengendeElementeControls)

        ' Gives each matched control module a back-reference to the new control; Nothing entries
        ' are left out.
        For Each m As Galnelio.Dachzeichnung.Controls.PVModul In regionControl
            If m IsNot Nothing Then m.PvGeneratorEinheit = ae
        Next

        ' The control receives neighbour IDs rather than references, with -1 for a missing
        ' neighbour, the same encoding WriteXml uses.
        ae.ID_LinkerNachbar = getNachbarID(LinkerNachbar)

        ae.ID_RechterNachbar = getNachbarID(RechterNachbar)

        ae.ID_ObererNachbar = getNachbarID(ObererNachbar)

        ae.ID_UntererNachbar = getNachbarID(UntererNachbar)

        Return ae
    End Function

    ''' <summary>
    ''' Linear search returning the first unit with the given ID, so with duplicate IDs the earlier
    ''' one in the list wins. IDs of 0 or less (the written -1, or the unset default 0) return
    ''' Nothing without searching.
    ''' </summary>
    Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitData)) As GeneratorEinheitData
        Dim einheit As GeneratorEinheitData = Nothing
        If (p_ID_Nachbar > 0) Then

            For Each eh As GeneratorEinheitData In einheiten
                If (eh.ID = p_ID_Nachbar) Then
                    einheit = eh
                    Exit For
                End If
            Next

        End If
        Return einheit
    End Function

    Private Function findeModul(ByVal pvmodul As Galnelio.Dachzeichnung.Data.PVModul, ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul)) As Galnelio.Dachzeichnung.Controls.PVModul
        ' Copying into a List is what counts the items; an empty or Nothing collection returns
        ' Nothing instead of reaching the throw below.
        If (pvmodule Is Nothing) OrElse (New List(Of Galnelio.Dachzeichnung.Controls.PVModul)(pvmodule)).Count = 0 Then
            Return Nothing
        End If

        Dim modul As Galnelio.Dachzeichnung.Controls.PVModul = Nothing
        For Each kandidat As Galnelio.Dachzeichnung.Controls.PVModul In pvmodule
            ' The first candidate within tolerance wins, so overlapping modules closer than 100 mm
            ' on every edge may be paired with the wrong control.
            If (entsprechen_Module_einander(pvmodul, kandidat)) Then
                modul = kandidat
                Exit For
            End If
        Next
        If (modul Is Nothing) Then
            Throw New System.Exception("Fehler in End Function findeModul")
        End If

        Return modul
    End Function

    ''' <summary>
    ''' -1 stands for no neighbour, matching what findeEinheit reads back as Nothing.
    ''' </summary>
    Private Function getNachbarID(ByVal nachbar As GeneratorEinheitData) As Integer
        Dim nachbarID As Integer = 0
        If Not nachbar Is Nothing Then
            nachbarID = nachbar.ID
        Else
            nachbarID = -1
        End If
        Return nachbarID
    End Function

    ''' <summary>
    ''' Compares the two modules' axis-aligned extents in millimetres: data corners are in metres
    ''' (times 1000), control edges in centimetres (times 10). E.g. a data left edge at 1.2 m
    ''' becomes 1200 mm, a control Left_cm of 115 becomes 1150 mm, and the difference of 50 is
    ''' within tolerance.
    ''' </summary>
    Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As Object, ByVal pvmodul_ctrl As Object) As Boolean
        Dim xMin As Double = Double.MaxValue
        Dim xMax As Double = Double.MinValue
        Dim yMin As Double = Double.MaxValue
        Dim yMax As Double = Double.MinValue

        Dim bounds As System.Drawing.RectangleF = CType(pvmodul_data, Galnelio.Dachzeichnung.Data.Item).GetGraphicsPath_mm().GetBounds()

        For Each p As System.Drawing.PointF In CType(pvmodul_data, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m

            xMin = Math.Min(xMin, p.X * 1000)
            xMax = Math.Max(xMax, p.X * 1000)
            yMin = Math.Min(yMin, p.Y * 1000)
            yMax = Math.Max(yMax, p.Y * 1000)

        Next

        Dim ctrlLinks As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Left_cm * 10

        Dim ctrlRechts As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Right_cm * 10

        ' The control's vertical edges are measured from the roof bottom in the opposite
        ' direction, so subtracting them from RoofBottom_mm brings them into the data's
        ' orientation.
        Dim ctrlUnten As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Bottom_cm * 10

        Dim ctrlOben As Double = CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente.RoofBottom_mm - CType(pvmodul_ctrl, Galnelio.Dachzeichnung.Controls.PVModul).Top_cm * 10

        ' All four edges must each lie within 100 mm; one edge outside is enough to reject the
        ' candidate.
        If (ungefaehrGleich(xMin, ctrlLinks, 100)) AndAlso (ungefaehrGleich(xMax, ctrlRechts, 100)) AndAlso (ungefaehrGleich(yMin, ctrlUnten, 100)) AndAlso (ungefaehrGleich(yMax, ctrlOben, 100)) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Strictly less than: a difference of exactly sig, such as 100 against a tolerance of 100,
    ''' counts as unequal.
    ''' </summary>
    Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
        Return Math.Abs(p1 - p2) < sig
    End Function

#Region "Verschattung"

    ''' <summary>
    ''' The first list is built from the leftmost module with its left edge low, the second from the
    ''' rightmost module with its right edge low. With no modules at all, the module handed on is
    ''' Nothing.
    ''' </summary>
    Private Function getPoints3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D))
        Dim listListePoints3D As New List(Of System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D))

        Dim linkesModul As Galnelio.Dachzeichnung.Data.PVModul = Me.getLinkesModul()
        Dim rechtesModul As Galnelio.Dachzeichnung.Data.PVModul = Me.getRechtesModul()

        Dim listePoints3DLinksUnten As System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D) _
            = Me.getPoints3D(linkesModul, True, moduldicke_mm)

        Dim listePoints3DRechtsUnten As System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D) _
            = Me.getPoints3D(rechtesModul, False, moduldicke_mm)

        listListePoints3D.Add(listePoints3DLinksUnten)
        listListePoints3D.Add(listePoints3DRechtsUnten)

        Return listListePoints3D
    End Function

    Private Function getPoints3D(ByVal m As Galnelio.Dachzeichnung.Data.PVModul, ByVal linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of Galnelio.Verschattung.Point3D)

        Dim neuePoints3D As New List(Of Galnelio.Verschattung.Point3D)

        ' Splits the module thickness into vertical (zdiff) and horizontal (ydiff) parts and
        ' converts millimetres to metres. E.g. 30° and 40 mm give zdiff = cos 30° × 40 / 1000 ≈
        ' 0.0346 m and ydiff = sin 30° × 40 / 1000 = 0.02 m.
        Dim neigung_rad As Double = m.Neigung_Grad * Math.PI / 180
        Dim zdiff As Decimal = CDec(Math.Cos(neigung_rad) * moduldicke_mm) / 1000
        Dim ydiff As Decimal = CDec(Math.Sin(neigung_rad) * moduldicke_mm) / 1000

        ' Height gained across the module width at this tilt; e.g. a width of 1.0 m at 30° gives
        ' tan 30° × 1.0 ≈ 0.577 m.
        Dim z3_m As Decimal = Math.Tan(neigung_rad) * (m.Rechts_m - m.Links_m)

        ' Eckpunkte:
        ' Unten 1 
        Dim PunkteLinksUnten As System.Drawing.PointF = Me.getLinkenUnterenPunkt(CType(m, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m)

        ' Oben 1
        Dim PunkteLinksOben As System.Drawing.PointF = Me.getLinkenOberenPunkt(CType(m, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m)

        ' Unten 2 
        Dim PunkteRechtsUnten As System.Drawing.PointF = Me.getRechtenUnterenPunkt(CType(m, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m)

        ' Oben 2 
        Dim PunkteRechtsOben As System.Drawing.PointF = Me.getRechtenOberenPunkt(CType(m, Galnelio.Dachzeichnung.Data.Item).ListeEckpunkteVonLinksUnten_m)

        ' The first four points form the upper face, shifted sideways by ydiff and raised by
        ' zdiff, and the last four form the lower face. Both faces follow the order left-bottom,
        ' right-bottom, right-top, left-top. Here the left edge sits at height 0 and the right
        ' edge at z3_m, and the upper face moves toward smaller X.
        If linkePunkteUnten Then
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksUnten.X - Convert.ToSingle(ydiff), PunkteLinksUnten.Y, zdiff))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsUnten.X - Convert.ToSingle(ydiff), PunkteRechtsUnten.Y, zdiff + z3_m))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsOben.X - Convert.ToSingle(ydiff), PunkteRechtsOben.Y, zdiff + z3_m))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksOben.X - Convert.ToSingle(ydiff), PunkteLinksOben.Y, zdiff))

            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksUnten.X, PunkteLinksUnten.Y, 0))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsUnten.X, PunkteRechtsUnten.Y, z3_m))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsOben.X, PunkteRechtsOben.Y, z3_m))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksOben.X, PunkteLinksOben.Y, 0))
        Else
            ' Mirror case: the right edge is low and the left edge raised by z3_m, so the upper
            ' face is shifted toward larger X instead.
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksUnten.X + Convert.ToSingle(ydiff), PunkteLinksUnten.Y, zdiff + z3_m))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsUnten.X + Convert.ToSingle(ydiff), PunkteRechtsUnten.Y, zdiff))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsOben.X + Convert.ToSingle(ydiff), PunkteRechtsOben.Y, zdiff))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksOben.X + Convert.ToSingle(ydiff), PunkteLinksOben.Y, zdiff + z3_m))

            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksUnten.X, PunkteLinksUnten.Y, z3_m))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsUnten.X, PunkteRechtsUnten.Y, 0))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteRechtsOben.X, PunkteRechtsOben.Y, 0))
            neuePoints3D.Add(New Galnelio.Verschattung.Point3D(PunkteLinksOben.X, PunkteLinksOben.Y, z3_m))
        End If


        Return neuePoints3D
    End Function

    ''' <summary>
    ''' Takes the module with the smallest Links_m; on a tie the earlier module stays, and with no
    ''' modules the result is Nothing.
    ''' </summary>
    Private Function getLinkesModul() As Galnelio.Dachzeichnung.Data.PVModul
        Dim linkesModul As Galnelio.Dachzeichnung.Data.PVModul = Nothing

        For Each m As Galnelio.Dachzeichnung.Data.PVModul In PV_Module
            If (linkesModul Is Nothing) OrElse (linkesModul.Links_m > m.Links_m) Then
                linkesModul = m
            End If
        Next
        Return linkesModul
    End Function

    ''' <summary>
    ''' Takes the module with the largest Rechts_m; on a tie the earlier module stays.
    ''' </summary>
    Private Function getRechtesModul() As Galnelio.Dachzeichnung.Data.PVModul
        Dim rechtesModul As Galnelio.Dachzeichnung.Data.PVModul = Nothing

        For Each m As Galnelio.Dachzeichnung.Data.PVModul In PV_Module
            If (rechtesModul Is Nothing) OrElse (rechtesModul.Rechts_m < m.Rechts_m) Then
                rechtesModul = m
            End If
        Next
        Return rechtesModul
    End Function

    ''' <summary>
    ''' These corners combine the separate minima and maxima of the corner list, so for a module
    ''' that is not an axis-aligned rectangle they are bounding-box corners rather than actual
    ''' vertices.
    ''' </summary>
    Private Function getLinkenUnterenPunkt(ByVal list As List(Of System.Drawing.PointF)) As System.Drawing.PointF
        Return New System.Drawing.PointF(getLinks(list), getUnten(list))
    End Function

    Private Function getLinkenOberenPunkt(ByVal list As List(Of System.Drawing.PointF)) As System.Drawing.PointF
        Return New System.Drawing.PointF(getLinks(list), getOben(list))
    End Function

    Private Function getRechtenUnterenPunkt(ByVal list As List(Of System.Drawing.PointF)) As System.Drawing.PointF
        Return New System.Drawing.PointF(getRechts(list), getUnten(list))
    End Function

    Private Function getRechtenOberenPunkt(ByVal list As List(Of System.Drawing.PointF)) As System.Drawing.PointF
        Return New System.Drawing.PointF(getRechts(list), getOben(list))
    End Function

    ''' <summary>
    ''' For an empty list this returns Single.MaxValue, since no point lowers the start value.
    ''' </summary>
    Private Function getLinks(ByVal list As List(Of System.Drawing.PointF)) As Single
        Dim links As Single = Single.MaxValue
        For Each p As System.Drawing.PointF In list
            links = Math.Min(links, p.X)
        Next
        Return links
    End Function

    Private Function getUnten(ByVal list As List(Of System.Drawing.PointF)) As Single
        Dim unten As Single = Single.MaxValue
        For Each p As System.Drawing.PointF In list
            unten = Math.Min(unten, p.Y)
        Next
        Return unten
    End Function

    ''' <summary>
    ''' For an empty list this returns Single.MinValue, since no point raises the start value.
    ''' </summary>
    Private Function getRechts(ByVal list As List(Of System.Drawing.PointF)) As Single
        Dim rechts As Single = Single.MinValue
        For Each p As System.Drawing.PointF In list
            rechts = Math.Max(rechts, p.X)
        Next
        Return rechts
    End Function

    Private Function getOben(ByVal list As List(Of System.Drawing.PointF)) As Single
        Dim oben As Single = Single.MinValue
        For Each p As System.Drawing.PointF In list
            oben = Math.Max(oben, p.Y)
        Next
        Return oben
    End Function

#End Region


End Class
End Namespace
