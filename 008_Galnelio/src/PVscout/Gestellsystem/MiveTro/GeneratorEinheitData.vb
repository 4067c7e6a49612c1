' Models a generator unit on a roof drawing that knows its left, right, upper and lower
' neighbouring units and can turn itself into a control-side unit. Neighbours are saved to XML as
' IDs, and NachEinlesenAufrufen turns the IDs back into references. That step can only work once
' every unit has been read and attached to its modules. getControl builds the matching control
' unit by pairing each data module with a control module whose edges lie at about the same place.
' The default indexer returns 3D corner points of the leftmost and rightmost module, tilted by
' their slope and thickened by the module thickness.
Option Explicit On

Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung
Imports System.Xml
Imports Galnelio.Translation

Namespace PVscout.Gestellsystem.MiveTro
    ''' <summary> Generatoreinheit für das  MiveTro70 Generatorgestell </summary>
    Public Class GeneratorEinheitData
        Inherits Galnelio.Dachzeichnung.Data.BasisEinheit


#Region "Definitionen"

        ' Nachbarty
        Private m_LinkerNachbar As GeneratorEinheitData
        ''' <summary>
        ''' Neighbour references; Nothing means there is no neighbour on that side, which the
        ''' hat…Nachbar properties report as False and getNachbarID writes as -1.
        ''' </summary>
        Private m_RechterNachbar As GeneratorEinheitData
        Private m_ObererNachbar As GeneratorEinheitData
        Private m_UntererNachbar As GeneratorEinheitData

        ''' <summary>
        ''' IDs read from XML, kept only until NachEinlesenAufrufen resolves them. Setting a
        ''' neighbour property does not update them, and an unset field stays 0, which findeEinheit
        ''' treats like -1 (no neighbour).
        ''' </summary>
        Private m_ID_LinkerNachbar As Integer
        Private m_ID_RechterNachbar As Integer
        Private m_ID_ObererNachbar As Integer
        Private m_ID_UntererNachbar As Integer


        ''' <summary>
        ''' Element and attribute names shared by WriteXml and ReadXmlSelect; changing one side
        ''' alone makes saved neighbours unreadable.
        ''' </summary>
        Protected Const c_XML_Nachbarn As String = "Nachbarn"
        Protected Const c_XML_Nachbar_Links As String = "links"
        Protected Const c_XML_Nachbar_Rechts As String = "rechts"
        Protected Const c_XML_Nachbar_Oben As String = "oben"
        Protected Const c_XML_Nachbar_Unten As String = "unten"

#End Region

        ''' <summary> Initialisierung der Werte </summary>
        Public Sub New()
            ' Delegates to the full constructor with ID -1 and no module lists.
            Me.New(-1, Nothing, Nothing)
        End Sub

        ''' <summary> Initialisierung der Werte </summary>
        ''' <param name="zusammenhaengendeElemente">PV-Module deren Verbindungsanschlüsse einander gegenüberliegen.</param>
        Public Sub New(ByVal id As Integer, ByVal pvmodule As System.Collections.Generic.IList(Of Data.PVModul), ByVal zusammenhaengendeElemente As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Data.PVModul)))
            ' The base class receives the modules and the connected-element groups;
            ' NachEinlesenAufrufen later replaces the groups.
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)
        End Sub


#Region "Eigenschaften"

        ''' <summary>
        ''' Only setters exist, so these IDs are read solely inside this class, by
        ''' NachEinlesenAufrufen when it resolves them.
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
        ''' Setting a neighbour does not set the reverse link on the other unit, so a caller that
        ''' wants symmetric links must set both sides.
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
        ''' Reflects only the resolved reference, so on a freshly read unit this is False until
        ''' NachEinlesenAufrufen has run, even if a positive ID was read.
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

        ''' <summary>
        ''' The returned outer list always has two entries: the leftmost module's points, then the
        ''' rightmost module's points.
        ''' </summary>
        Default Public Overloads Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Point3D))
            Get
                Return Me.getPoints3D(moduldicke_mm)
            End Get
        End Property


#End Region


#Region "Einlesen und Ausgeben aus XML-Datei"

        ''' <summary>
        ''' Handles only the neighbour element and hands every other element to the base class. If
        ''' an attribute is missing, GetAttribute yields Nothing, which XmlConvert.ToInt32 rejects
        ''' with an exception.
        ''' </summary>
        Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            Select Case p_reader.LocalName
                Case c_XML_Nachbarn

                    Me.ID_LinkerNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Links))

                    Me.ID_RechterNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Rechts))

                    Me.ID_ObererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Oben))

                    Me.ID_UntererNachbar = XmlConvert.ToInt32(p_reader.GetAttribute(c_XML_Nachbar_Unten))

                    ' Moves the reader past the neighbour element before True reports it as
                    ' handled.
                    p_reader.Read()

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            Return True

        End Function

        ''' <summary>
        ''' Writes the base content first, then one neighbour element. For example, a left neighbour
        ''' with ID 3 and no right neighbour gives links="3" rechts="-1". The -1 reads back as no
        ''' neighbour because findeEinheit searches only positive IDs.
        ''' </summary>
        Public Overloads Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)

            writer.WriteStartElement(c_XML_Nachbarn)
            writer.WriteAttributeString(c_XML_Nachbar_Links, XmlConvert.ToString(Me.getNachbarID(Me.LinkerNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Rechts, XmlConvert.ToString(Me.getNachbarID(Me.RechterNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Oben, XmlConvert.ToString(Me.getNachbarID(Me.ObererNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Unten, XmlConvert.ToString(Me.getNachbarID(Me.UntererNachbar)))
            writer.WriteEndElement()

        End Sub

#End Region


        ''' <summary>
        ''' Collects each distinct unit of this type that the given modules point to, then resolves
        ''' the four stored IDs against them. A neighbour whose modules are not in the passed list
        ''' cannot be found and stays Nothing.
        ''' </summary>
        Public Overloads Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Data.PVModul))

            Dim einheiten As New System.Collections.Generic.List(Of GeneratorEinheitData)
            For Each pvmodul As Data.PVModul In pvmodule
                If TypeOf pvmodul.PvGeneratorEinheit Is GeneratorEinheitData Then
                    Dim einheit As GeneratorEinheitData = DirectCast(pvmodul.PvGeneratorEinheit, GeneratorEinheitData)
                    ' Several modules share one unit, so the list is de-duplicated to keep each
                    ' unit once.
                    If Not einheiten.Contains(einheit) Then
                        einheiten.Add(einheit)
                    End If
                End If
            Next
            Me.m_LinkerNachbar = Me.findeEinheit(Me.m_ID_LinkerNachbar, einheiten)
            Me.m_RechterNachbar = Me.findeEinheit(Me.m_ID_RechterNachbar, einheiten)
            Me.m_ObererNachbar = Me.findeEinheit(Me.m_ID_ObererNachbar, einheiten)
            Me.m_UntererNachbar = Me.findeEinheit(Me.m_ID_UntererNachbar, einheiten)

            ' After loading, the connected-element groups are rebuilt as one single group holding
            ' all of this unit's modules, whatever groups the constructor received.
            Me.m_zusammenhaengendeElemente = New List(Of IList(Of Data.PVModul))
            Me.m_zusammenhaengendeElemente.Add(New List(Of Data.PVModul))
            For Each pvmodul As Data.PVModul In Me.m_pvmodule
                Me.m_zusammenhaengendeElemente(0).Add(pvmodul)
            Next

        End Sub

        ''' <summary> Erzeugt ein neues oder liefert ein bestehendes Kontroll-Element der Generatoreinheit </summary>
        ''' <param name="pvmodule">Kontroll-Elemente  zu den PV-Module der Generatoreinheit.</param>
        Public Overloads Overrides Function getControl(ByVal pvmodule As System.Collections.Generic.IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul)) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit

            '=====================================================================================================
            '                 aus der Datenwelt kopieren
            '=====================================================================================================

            Dim p_pvmodule As New List(Of PVModul)                                ' wird gleich die Kontrollmodule der Generatoreinheit enthalten
            ' Each data module is paired with its control module by position (see
            ' entsprechen_Module_einander). If the control list is empty the entry becomes
            ' Nothing; if no module matches, findeModul throws.
            For Each pvmodul As Data.PVModul In Me.PV_Module
                p_pvmodule.Add(Me.findeModul(pvmodul, pvmodule))
            Next

            ' die zusammengehörigen Elemente der Generatoreinheit erfassen.
            Dim p_zusammengehoerigeElemente As New List(Of IList(Of PVModul))

            ' Mirrors the group structure: a new inner list is added per data group, and each
            ' module's counterpart is appended to that most recent list.
            For Each elem As IEnumerable(Of Data.PVModul) In Me.ZusammengehoerigeElemente
                p_zusammengehoerigeElemente.Add(New List(Of PVModul))

                For Each item As Data.PVModul In elem
                    DirectCast(p_zusammengehoerigeElemente(p_zusammengehoerigeElemente.Count - 1), List(Of PVModul)).Add(Me.findeModul(item, pvmodule))
                Next
            Next

            ' The control unit gets the same ID. Each non-Nothing control module is pointed back
            ' at it, and Nothing entries from an empty control list are skipped.
            Dim einheit As New GeneratorEinheitControl(Me.ID, p_pvmodule, p_zusammengehoerigeElemente)
            For Each item As PVModul In p_pvmodule
                If item IsNot Nothing Then item.PvGeneratorEinheit = einheit
            Next

            ' Zuweisung der ID der Nachbarelement muss am Ende stehen.
            ' Zu diesem Zeitpunkt ist die Anzahl der Generatoreinheiten bereits vollständig bestimmt
            einheit.ID_LinkerNachbar = getNachbarID(LinkerNachbar)
            einheit.ID_RechterNachbar = getNachbarID(RechterNachbar)
            einheit.ID_ObererNachbar = getNachbarID(ObererNachbar)
            einheit.ID_UntererNachbar = getNachbarID(UntererNachbar)

            ' The returned unit carries its neighbours only as IDs taken from the current
            ' references, or -1 where a side has none.
            Return einheit

        End Function

        ''' <summary> Sucht die Generatoreinheit mit der Ordnungsnummer in einer Liste. </summary>
        ''' <param name="p_ID_Nachbar">Ordnungsnummer der gesuchten Generatoreinheit</param>
        ''' <param name="einheiten">Generatoreinheiten zur Durchsuchung</param>
        ''' <returns>Generatoreinheit</returns>
        Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As System.Collections.Generic.List(Of GeneratorEinheitData)) As GeneratorEinheitData
            ' Linear search that returns the first unit with the given ID. IDs of zero or below,
            ' including the -1 written for a missing neighbour, always give Nothing. If IDs
            ' repeat, the first unit in list order wins.
            Dim nachbar As GeneratorEinheitData = Nothing

            If p_ID_Nachbar > 0 Then
                For Each einheit As GeneratorEinheitData In einheiten
                    If einheit.ID = p_ID_Nachbar Then
                        nachbar = einheit
                        Exit For
                    End If
                Next
            End If

            Return nachbar
        End Function

        ''' <summary> Sucht das Modul in einer Liste, das dem angebenen Modul entspricht. </summary>
        ''' <param name="pvmodul">Modul zur Suche.</param>
        ''' <param name="pvmodule">Module zur Durchsuchung.</param>
        ''' <returns>Modul.</returns>
        ''' <remarks>Sucht das Modul in einer Liste, das dem angebenen Modul entspricht. </remarks>
        Private Function findeModul(ByVal pvmodul As Data.PVModul, ByVal pvmodule As System.Collections.Generic.IEnumerable(Of PVModul)) As PVModul
            ' Copying the sequence into a list only serves to count it. Nothing or an empty
            ' sequence returns Nothing instead of reaching the exception below.
            If pvmodule Is Nothing OrElse New List(Of PVModul)(pvmodule).Count = 0 Then
                Return Nothing
            End If


            Dim ctrlModul As PVModul = Nothing

            For Each mdl As PVModul In pvmodule
                If entsprechen_Module_einander(pvmodul, mdl) Then
                    ctrlModul = mdl
                    Exit For
                End If
            Next
            ' A data module without a positional counterpart stops the conversion with a
            ' translated error message.
            If ctrlModul Is Nothing Then Throw New System.Exception(Galnelio.Translation.Translation.TXT_PruefungUmhaengung)
            Return ctrlModul
        End Function

        ''' <summary> Ermittelt die ID des Nachbarn. Ist kein Nachbar vorhanden, wird -1 zurückgegeben.</summary>
        ''' <param name="nachbar">Nachbareinheit</param>
        ''' <returns>ID des Nachbarn</returns>
        Private Function getNachbarID(ByVal nachbar As GeneratorEinheitData) As Integer
            ' -1 is the no-neighbour value that WriteXml stores and that findeEinheit maps back to
            ' Nothing.
            Dim p_int_nachbar As Int32

            If nachbar Is Nothing Then
                p_int_nachbar = -1
            Else
                p_int_nachbar = nachbar.ID
            End If

            Return p_int_nachbar
        End Function

#Region "überprüfen, ob 2 Module sich entsprechen"

        ''' <summary> Prüfen, ob die den beiden Modulen gleichen Elementen angehören. </summary>
        ''' <param name="pvmodul_data">Datenmodul der Generatoreinheit</param>
        ''' <param name="pvmodul_ctrl">Controlmodul der Generatoreinheit</param>
        ''' <returns>Wert, ob die Module zusammengehören.</returns>
        Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As Object, ByVal pvmodul_ctrl As Object) As Boolean

            ' Control edges are stored in cm and multiplied by 10 to get mm. Vertical values are
            ' taken from the roof bottom downward, so the control's downward Y becomes an upward
            ' distance. Example: RoofBottom_mm 5000 and Bottom_cm 450 give unten_mm = 5000 - 4500
            ' = 500.
            Dim links_mm As Double = DirectCast(pvmodul_ctrl, PVModul).Left_cm * 10
            Dim rechts_mm As Double = DirectCast(pvmodul_ctrl, PVModul).Right_cm * 10
            Dim unten_mm As Double = (DirectCast(pvmodul_ctrl, PVModul).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, PVModul).Bottom_cm * 10)
            Dim oben_mm As Double = (DirectCast(pvmodul_ctrl, PVModul).parentRoofElemente.RoofBottom_mm - DirectCast(pvmodul_ctrl, PVModul).Top_cm * 10)

            'pvmodul_data wird als Datenmodul betrachtet
            Dim rcModul As RectangleF = DirectCast(pvmodul_data, Data.Item).GetGraphicsPath_mm.GetBounds
            ' Bounding box of the data module's corner points, converted from metres to mm. The
            ' extreme start values are replaced by the first point. With no corner points the
            ' extremes stay, and the comparisons below fail.
            Dim links_m_2 As Double = Double.MaxValue
            Dim rechts_m_2 As Double = Double.MinValue
            Dim unten_m_2 As Double = Double.MaxValue
            Dim oben_m_2 As Double = Double.MinValue
            For Each pt As System.Drawing.PointF In DirectCast(pvmodul_data, Data.Item).ListeEckpunkteVonLinksUnten_m
                rechts_m_2 = Math.Max(rechts_m_2, pt.X * 1000.0F)
                oben_m_2 = Math.Max(oben_m_2, pt.Y * 1000.0F)
                links_m_2 = Math.Min(links_m_2, pt.X * 1000.0F)
                unten_m_2 = Math.Min(unten_m_2, pt.Y * 1000.0F)
            Next

            ' All four edges must agree within 100 mm, or the pair is rejected. Example: left
            ' edges of 1200 and 1290 mm pass; 1200 and 1300 mm fail because the test is strictly
            ' less than.
            If ungefaehrGleich(links_m_2, links_mm, 100) = False Then Return False
            If ungefaehrGleich(rechts_m_2, rechts_mm, 100) = False Then Return False
            If ungefaehrGleich(unten_m_2, unten_mm, 100) = False Then Return False
            If ungefaehrGleich(oben_m_2, oben_mm, 100) = False Then Return False
            Return True

        End Function

        ''' <summary> Testet ob die Differenz zweier Zahlen unter einen Toleranzgrenze liegt. </summary>
        ''' <param name="p1">Wert 1</param>
        ''' <param name="p2">Wert 2</param>
        ''' <param name="sig">Toleranzgrenze</param>
        Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
            ' The difference must be strictly below sig; the callers in this file always pass 100.
            Return Math.Abs(p1 - p2) < sig
        End Function

#End Region

#Region "Liste der 3D-Punkte"

        ''' <summary> Ermittlt die räumlichen Punkte der Eame </summary>
        ''' <param name="moduldicke_mm">Modulstärke</param>
        ''' <returns>Liste der räumlichen Punkte</returns>
        Private Function getPoints3D(ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of System.Collections.Generic.IList(Of Point3D))
            ' The leftmost module is built with the rising-to-the-right layout and the rightmost
            ' with the mirrored one. A unit with a single module yields that module twice, once
            ' per layout.
            Dim l_l3 As New List(Of IList(Of Point3D))
            Dim l_modul_links As Data.PVModul = Me.getLinkesModul
            Dim l_modul_rechts As Data.PVModul = Me.getRechtesModul
            Dim l_p3d As System.Collections.Generic.IList(Of Point3D) = getPoints3D(l_modul_links, True, moduldicke_mm)
            Dim r_p3d As System.Collections.Generic.IList(Of Point3D) = getPoints3D(l_modul_rechts, False, moduldicke_mm)
            l_l3.Add(l_p3d)
            l_l3.Add(r_p3d)
            Return l_l3
        End Function

        ''' <summary> Ermittelt die Eckkoordinaten in 3D eines PV-Moduls. </summary>
        ''' <param name="m">PV-Modul.</param>
        ''' <param name="linkePunkteUnten">Legt fest, ob die Punkte auf der Unter- oder Oberseite des Moduls liegen sollen.</param>
        ''' <returns>Liste der Koordinaten. Die ersten 4 Punkte bilden die Basis ab. Die Reihenfolge der Punkte ist: 
        ''' <list type="1">
        '''   <item><description>unten links</description></item>
        '''   <item><description>unten rechts</description></item>
        '''   <item><description>oben rechts</description></item>
        '''   <item><description>oben links</description></item>
        ''' </list>
        ''' </returns>
        Private Function getPoints3D(ByVal m As Data.PVModul, ByVal linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As System.Collections.Generic.IList(Of Point3D)
            Dim l_list As New List(Of Point3D)

            'Winkel zwischen Horizontal und Modul
            Dim dWinkel As Double = (m.Neigung_Grad * Math.PI / 180)

            ' Splits the module thickness into a vertical part (cosine) and a sideways part (sine)
            ' and converts it from mm to m to match the corner coordinates. dHoehe is the rise
            ' across the module's width. Example: 30°, 40 mm and 1.0 m width give dHoehe2 ≈
            ' 0.0346, dHoehe1 = 0.02 and dHoehe ≈ 0.577.
            Dim dHoehe2 As Decimal = New Decimal(Math.Cos(dWinkel) * moduldicke_mm) / 1000
            Dim dHoehe1 As Decimal = New Decimal(Math.Sin(dWinkel) * moduldicke_mm) / 1000
            Dim dHoehe As Decimal = New Decimal(Math.Tan(dWinkel) * (m.Rechts_m - m.Links_m))

            ' The corners come from the axis-aligned bounding box of the corner list, so a module
            ' whose corners are not axis-aligned is treated as its enclosing rectangle.
            Dim unten As System.Drawing.PointF = getLinkenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim oben As System.Drawing.PointF = getLinkenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim rechteUnterenPunkt As System.Drawing.PointF = getRechtenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim rechtenOberenPunkt As System.Drawing.PointF = getRechtenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)

            ' With True, the left edge lies at height 0 and the right edge at dHoehe. The first
            ' four points are that plane shifted along its normal by the thickness: sideways by
            ' -dHoehe1 and up by dHoehe2. Example: bottom-left (1.0, 2.0) becomes (0.98, 2.0,
            ' 0.0346). Each group of four runs bottom-left, bottom-right, top-right, top-left.
            If linkePunkteUnten = True Then
                l_list.Add(New Point3D(unten.X - System.Convert.ToSingle(dHoehe1), unten.Y, dHoehe2))
                l_list.Add(New Point3D(rechteUnterenPunkt.X - System.Convert.ToSingle(dHoehe1), rechteUnterenPunkt.Y, dHoehe2 + dHoehe))
                l_list.Add(New Point3D(rechtenOberenPunkt.X - System.Convert.ToSingle(dHoehe1), rechtenOberenPunkt.Y, dHoehe2 + dHoehe))
                l_list.Add(New Point3D(oben.X - System.Convert.ToSingle(dHoehe1), oben.Y, dHoehe2))
                l_list.Add(New Point3D(unten.X, unten.Y, Decimal.Zero))
                l_list.Add(New Point3D(rechteUnterenPunkt.X, rechteUnterenPunkt.Y, dHoehe))
                l_list.Add(New Point3D(rechtenOberenPunkt.X, rechtenOberenPunkt.Y, dHoehe))
                l_list.Add(New Point3D(oben.X, oben.Y, Decimal.Zero))
            Else
                l_list.Add(New Point3D(unten.X + System.Convert.ToSingle(dHoehe1), unten.Y, dHoehe2 + dHoehe))
                l_list.Add(New Point3D(rechteUnterenPunkt.X + System.Convert.ToSingle(dHoehe1), rechteUnterenPunkt.Y, dHoehe2))
                l_list.Add(New Point3D(rechtenOberenPunkt.X + System.Convert.ToSingle(dHoehe1), rechtenOberenPunkt.Y, dHoehe2))
                l_list.Add(New Point3D(oben.X + System.Convert.ToSingle(dHoehe1), oben.Y, dHoehe2 + dHoehe))
                l_list.Add(New Point3D(unten.X, unten.Y, dHoehe))
                l_list.Add(New Point3D(rechteUnterenPunkt.X, rechteUnterenPunkt.Y, Decimal.Zero))
                l_list.Add(New Point3D(rechtenOberenPunkt.X, rechtenOberenPunkt.Y, Decimal.Zero))
                l_list.Add(New Point3D(oben.X, oben.Y, dHoehe))
            End If
            Return l_list
        End Function

#End Region

        ''' <summary> Sucht das linke PV-Modul in der Generatoreinheit.</summary>
        ''' <returns>Linkes PV-Modul</returns>
        Private Function getLinkesModul() As Data.PVModul
            ' Picks the module with the smallest left edge; on equal values the first one found
            ' stays. With no modules the result is Nothing.
            Dim mln As Data.PVModul = Nothing
            For Each m As Data.PVModul In PV_Module
                If mln Is Nothing OrElse mln.Links_m > m.Links_m Then
                    mln = m
                End If
            Next

            Return mln
        End Function

        ''' <summary> Sucht das rechte PV-Modul in der Generatoreinheit.</summary>
        ''' <returns>Rechtes PV-Modul</returns>
        Private Function getRechtesModul() As Data.PVModul
            ' Picks the module with the largest right edge; on equal values the first one found
            ' stays. With no modules the result is Nothing.
            Dim mrn As Data.PVModul = Nothing
            For Each m As Data.PVModul In PV_Module
                If mrn Is Nothing OrElse mrn.Rechts_m < m.Rechts_m Then
                    mrn = m
                End If
            Next

            Return mrn
        End Function

        ''' <summary>
        ''' Combines the minimum X and minimum Y of the list, which need not be an actual corner
        ''' point.
        ''' </summary>
        Private Function getLinkenUnterenPunkt(ByVal list As System.Collections.Generic.List(Of PointF)) As PointF
            Dim p As New PointF(Me.getLinks(list), Me.getUnten(list))
            Return p
        End Function

        ''' <summary>
        ''' Combines the minimum X and maximum Y of the list.
        ''' </summary>
        Private Function getLinkenOberenPunkt(ByVal list As System.Collections.Generic.List(Of PointF)) As PointF
            Dim p As New PointF(Me.getLinks(list), Me.getOben(list))
            Return p
        End Function

        ''' <summary>
        ''' Combines the maximum X and minimum Y of the list.
        ''' </summary>
        Private Function getRechtenUnterenPunkt(ByVal list As System.Collections.Generic.List(Of PointF)) As PointF
            Dim p As New PointF(Me.getRechts(list), Me.getUnten(list))
            Return p
        End Function

        ''' <summary>
        ''' Combines the maximum X and maximum Y of the list.
        ''' </summary>
        Private Function getRechtenOberenPunkt(ByVal list As System.Collections.Generic.List(Of PointF)) As PointF
            Dim p As New PointF(Me.getRechts(list), Me.getOben(list))
            Return p
        End Function

        ''' <summary>
        ''' Starts at Single.MaxValue so the first point always replaces it. An empty list returns
        ''' Single.MaxValue itself.
        ''' </summary>
        Private Function getLinks(ByVal list As System.Collections.Generic.List(Of PointF)) As Single
            Dim x As Single = Single.MaxValue
            For Each p As PointF In list
                x = Math.Min(x, p.X)
            Next

            Return x
        End Function

        ''' <summary>
        ''' Smallest Y, found the same way as getLinks. An empty list returns Single.MaxValue.
        ''' </summary>
        Private Function getUnten(ByVal list As System.Collections.Generic.List(Of PointF)) As Single
            Dim y As Single = Single.MaxValue
            For Each p As PointF In list
                y = Math.Min(y, p.Y)
            Next

            Return y
        End Function

        ''' <summary>
        ''' Starts at Single.MinValue so the first point always replaces it. An empty list returns
        ''' Single.MinValue itself.
        ''' </summary>
        Private Function getRechts(ByVal list As System.Collections.Generic.List(Of PointF)) As Single
            Dim x As Single = Single.MinValue
            For Each p As PointF In list
                x = Math.Max(x, p.X)
            Next

            Return x
        End Function

        ''' <summary>
        ''' Largest Y, found the same way as getRechts. An empty list returns Single.MinValue.
        ''' </summary>
        Private Function getOben(ByVal list As System.Collections.Generic.List(Of PointF)) As Single
            Dim y As Single = Single.MinValue
            For Each p As PointF In list
                y = Math.Max(y, p.Y)
            Next

            Return y
        End Function

    End Class
End Namespace
