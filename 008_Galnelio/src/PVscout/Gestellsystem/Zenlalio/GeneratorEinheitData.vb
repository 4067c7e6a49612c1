' Holds a generator unit's PV modules together with links to up to four neighbouring units (left,
' right, top, bottom), and carries those links through XML as integer IDs. Reading only stores the
' IDs; NachEinlesenAufrufen must run after all modules are loaded to turn the IDs into object
' references and to rebuild the module grouping. getControl builds a GeneratorEinheitControl by
' matching each data module to a control module whose outline agrees within a tolerance, then
' passes over the neighbour IDs. Points3D builds two eight-point boxes from the leftmost and
' rightmost module, tilted by the module inclination and thickness.
Imports System.Xml
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Verschattung

Namespace PVscout.Gestellsystem.Zenlalio

    Public Class GeneratorEinheitData : Inherits BasisEinheit

#Region " Konstruktor "

        ''' <summary>
        ''' Delegates with ID -1 and no module lists; -1 is the same value getNachbarID writes for a
        ''' missing neighbour.
        ''' </summary>
        Sub New()
            Me.New(-1, Nothing, Nothing)
        End Sub

        Sub New(ByVal id As Integer, ByVal pvmodule As IList(Of PVModul), ByVal zusammenhaengendeElemente As IList(Of IList(Of PVModul)))
            MyBase.New(id, pvmodule, zusammenhaengendeElemente)
        End Sub

#End Region

#Region " Eigenschaften "

#Region " Attribute "

        ''' <summary>
        ''' Neighbour references; Nothing means "no neighbour", which is what the hat...Nachbar
        ''' properties test. They are filled through the public setters or by NachEinlesenAufrufen.
        ''' </summary>
        Private m_LinkerNachbar As GeneratorEinheitData
        Private m_RechterNachbar As GeneratorEinheitData
        Private m_ObererNachbar As GeneratorEinheitData
        Private m_UntererNachbar As GeneratorEinheitData
        ''' <summary>
        ''' Neighbour IDs kept between reading (XML or the Friend setters) and NachEinlesenAufrufen.
        ''' They do not follow later changes to the reference properties, which is why WriteXml and
        ''' getControl take IDs from the references instead.
        ''' </summary>
        Private m_ID_LinkerNachbar As Integer
        Private m_ID_RechterNachbar As Integer
        Private m_ID_ObererNachbar As Integer
        Private m_ID_UntererNachbar As Integer

#End Region

#Region " Eigenschaften "

#Region " Read / Write "

        ''' <summary> Wird von der Datenbank verwendet. Benutzen Sie diese Funktion nur, wenn sie wissen was Sie tun. </summary>
        Friend WriteOnly Property ID_LinkerNachbar() As Integer
            Set(ByVal value As Integer)
                ' Only stores the ID; LinkerNachbar keeps its old value until NachEinlesenAufrufen
                ' resolves the stored ID.
                m_ID_LinkerNachbar = value
            End Set
        End Property

        ''' <summary> Wird von der Datenbank verwendet. Benutzen Sie diese Funktion nur, wenn sie wissen was Sie tun. </summary>
        Friend WriteOnly Property ID_RechterNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_RechterNachbar = value
            End Set
        End Property

        ''' <summary> Wird von der Datenbank verwendet. Benutzen Sie diese Funktion nur, wenn sie wissen was Sie tun. </summary>
        Friend WriteOnly Property ID_ObererNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_ObererNachbar = value
            End Set
        End Property

        ''' <summary> Wird von der Datenbank verwendet. Benutzen Sie diese Funktion nur, wenn sie wissen was Sie tun. </summary>
        Friend WriteOnly Property ID_UntererNachbar() As Integer
            Set(ByVal value As Integer)
                m_ID_UntererNachbar = value
            End Set
        End Property


#End Region

#Region " Read "

        ''' <summary>
        ''' Setting a neighbour changes only this unit; the other unit's opposite link is not
        ''' touched and has to be set separately if it should point back.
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
        ''' False both when no neighbour was set and when a stored ID could not be resolved to a
        ''' loaded unit.
        ''' </summary>
        Public ReadOnly Property hatLinkenNachbar() As Boolean
            Get
                Return Me.LinkerNachbar IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property hatRechtenNachbar() As Boolean
            Get
                Return Me.RechterNachbar IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property hatOberenNachbar() As Boolean
            Get
                Return Me.ObererNachbar IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property hatUnterenNachbar() As Boolean
            Get
                Return Me.UntererNachbar IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Default indexed property keyed by module thickness in mm. It needs at least one module,
        ''' because getPoints3D dereferences the leftmost and rightmost module.
        ''' </summary>
        Default Public Overrides ReadOnly Property Points3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Point3D))
            Get
                Return Me.getPoints3D(moduldicke_mm)
            End Get
        End Property


#End Region

#End Region

#End Region

#Region " XML - Serialisation "

        ''' <summary>
        ''' Element and attribute names shared by ReadXmlSelect and WriteXml, so both must use the
        ''' same constants.
        ''' </summary>
        Protected Const c_XML_Nachbarn As String = "Nachbarn"
        Protected Const c_XML_Nachbar_Links As String = "links"
        Protected Const c_XML_Nachbar_Rechts As String = "rechts"
        Protected Const c_XML_Nachbar_Oben As String = "oben"
        Protected Const c_XML_Nachbar_Unten As String = "unten"

        ''' <summary>
        ''' Handles the Nachbarn element itself and hands every other element to the base class.
        ''' XmlConvert.ToInt32 throws on a missing or non-numeric attribute, so all four attributes
        ''' are required.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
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

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            ' Base content is written first, followed by one Nachbarn element with four integer
            ' attributes.
            MyBase.WriteXml(writer)

            '   Nachbarn
            writer.WriteStartElement(c_XML_Nachbarn)
            ' IDs come from the current references, not from the stored m_ID fields. For example,
            ' a left neighbour with ID 7 writes links="7", and no neighbour writes links="-1". A
            ' unit whose references were never resolved therefore writes -1 everywhere.
            writer.WriteAttributeString(c_XML_Nachbar_Links, XmlConvert.ToString(Me.getNachbarID(Me.LinkerNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Rechts, XmlConvert.ToString(Me.getNachbarID(Me.RechterNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Oben, XmlConvert.ToString(Me.getNachbarID(Me.ObererNachbar)))
            writer.WriteAttributeString(c_XML_Nachbar_Unten, XmlConvert.ToString(Me.getNachbarID(Me.UntererNachbar)))
            writer.WriteEndElement()
        End Sub

#End Region

#Region " Funktionen "

        ''' <summary>
        ''' Diese Funktion wird von der Datenbank aufgerufen, um die Referenzen herzustellen.
        ''' Der Aufruf erfolgt nur einmal, nachdem alle Module eingelesen sind. 
        ''' </summary>
        ''' <param name="pvmodule">Enthält eine Aufzählung aller Module. Es sind auch jene Module enthalten, die zu anderen Anlagen gehören.</param>
        Public Overrides Sub NachEinlesenAufrufen(ByVal pvmodule As IEnumerable(Of PVModul))

            '   Generatoreinheiten ermitteln
            Dim einheiten As New List(Of GeneratorEinheitData)
            ' The module list spans other installations too. Each module's unit is collected once;
            ' units that are not GeneratorEinheitData are ignored.
            For Each pv As PVModul In pvmodule
                If TypeOf pv.PvGeneratorEinheit Is GeneratorEinheitData Then
                    Dim genData As GeneratorEinheitData = CType(pv.PvGeneratorEinheit, GeneratorEinheitData)
                    If Not einheiten.Contains(genData) Then einheiten.Add(genData)
                End If
            Next

            '   Nachbarn richtig setzen
            m_LinkerNachbar = findeEinheit(m_ID_LinkerNachbar, einheiten)
            ' Each stored ID, including the left one just above, is looked up among the collected
            ' units. An ID of -1 or 0, or an ID with no matching unit, yields Nothing.
            m_RechterNachbar = findeEinheit(m_ID_RechterNachbar, einheiten)
            m_ObererNachbar = findeEinheit(m_ID_ObererNachbar, einheiten)
            m_UntererNachbar = findeEinheit(m_ID_UntererNachbar, einheiten)

            '   zusammenhaengendeElemente müssen noch ausgefüllt werden.
            m_zusammenhaengendeElemente = New List(Of IList(Of PVModul))
            ' Any earlier grouping is discarded and replaced by exactly one group holding all of
            ' this unit's own modules, in m_pvmodule order.
            m_zusammenhaengendeElemente.Add(New List(Of PVModul))
            For Each pv As PVModul In m_pvmodule
                m_zusammenhaengendeElemente(0).Add(pv)
            Next

        End Sub

        ''' <summary>
        ''' Translates this data unit into its control counterpart. If pvmodule is Nothing or empty,
        ''' every module maps to Nothing. If it has entries but one data module has no match,
        ''' findeModul throws.
        ''' </summary>
        Public Overrides Function getControl(ByVal pvmodule As IEnumerable(Of Galnelio.Dachzeichnung.Controls.PVModul)) As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit
            Dim module_flachdach As New List(Of Controls.PVModul)
            ' Control modules are added in PV_Module order, one entry per data module.
            For Each pv As PVModul In Me.PV_Module
                module_flachdach.Add(findeModul(pv, pvmodule))
            Next

            '   Modulhaltungsgruppen müssen noch ausgefüllt werden.
            Dim zusammengehoerige_module As New List(Of IList(Of Controls.PVModul))
            ' Mirrors the grouping group by group, so the control gets the same nesting as
            ' ZusammengehoerigeElemente.
            For Each pvList As IEnumerable(Of PVModul) In Me.ZusammengehoerigeElemente
                zusammengehoerige_module.Add(New List(Of Controls.PVModul))
                For Each pv As PVModul In pvList
                    ' The list is typed as IList, so the most recently added group is cast back to
                    ' List to append the matched control module.
                    DirectCast(zusammengehoerige_module(zusammengehoerige_module.Count - 1), List(Of Controls.PVModul)).Add(findeModul(pv, pvmodule))
                Next
            Next

            ' The control keeps the same ID as the data unit.
            Dim generator As New GeneratorEinheitControl( _
                Me.ID, module_flachdach, zusammengehoerige_module)

            '   Zuweisen
            For Each pv As Controls.PVModul In module_flachdach
                ' Sets each control module's back-reference to the new generator; Nothing entries
                ' from an empty control list are skipped.
                If pv IsNot Nothing Then pv.PvGeneratorEinheit = generator
            Next

            '   Nachbarn zuweisen
            generator.ID_LinkerNachbar = Me.getNachbarID(Me.LinkerNachbar)
            ' Only neighbour IDs are passed on, -1 for an absent neighbour, never references to
            ' other units.
            generator.ID_RechterNachbar = Me.getNachbarID(Me.RechterNachbar)
            generator.ID_ObererNachbar = Me.getNachbarID(Me.ObererNachbar)
            generator.ID_UntererNachbar = Me.getNachbarID(Me.UntererNachbar)

            Return generator
        End Function

        ''' <summary>
        ''' Linear search that returns the first unit with the given ID. IDs of 0 or below count as
        ''' "no neighbour" and skip the search.
        ''' </summary>
        Private Function findeEinheit(ByVal p_ID_Nachbar As Integer, ByVal einheiten As List(Of GeneratorEinheitData)) As GeneratorEinheitData
            Dim g As GeneratorEinheitData = Nothing
            If p_ID_Nachbar > 0 Then
                For Each einheit As GeneratorEinheitData In einheiten
                    If einheit.ID = p_ID_Nachbar Then g = einheit : Exit For
                Next
            End If
            Return g
        End Function

        Private Function findeModul(ByVal pvmodul As PVModul, ByVal pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.PVModul
            ' Empty or Nothing input returns Nothing without throwing. The copy into a List is
            ' made only to count the entries.
            If pvmodule Is Nothing OrElse New List(Of Controls.PVModul)(pvmodule).Count = 0 Then Return Nothing
            Dim m As Controls.PVModul = Nothing
            For Each modul As Controls.PVModul In pvmodule
                ' Takes the first control module whose outline agrees with the data module on all
                ' four edges.
                If entsprechen_Module_einander(pvmodul, modul) Then m = modul : Exit For
            Next
            ' Reached only when control modules exist but none lies within tolerance of this data
            ' module.
            If m Is Nothing Then Throw New Exception("Es wurde kein zugehöriges Flachdachmodul gefunden")
            Return m
        End Function

        ''' <summary>
        ''' Maps a missing neighbour to -1, which findeEinheit later reads back as Nothing.
        ''' </summary>
        Private Function getNachbarID(ByVal nachbar As GeneratorEinheitData) As Integer
            Dim id As Integer
            If nachbar IsNot Nothing Then
                id = nachbar.ID
            Else
                id = -1
            End If
            Return id
        End Function

        ''' <summary>
        ''' Idenzierfiziert Module, die durch eine Be- bzw. Entladung übereinstimmen.
        ''' </summary>
        ''' <param name="pvmodul_data">Das PV-Modul der Datenstruktur</param>
        ''' <param name="pvmodul_ctrl">Das PV-Modul des Controls</param>
        ''' <returns>True, wenn die Module übereinstimmen, ansonsten false.</returns>
        Private Shared Function entsprechen_Module_einander(ByVal pvmodul_data As PVModul, ByVal pvmodul_ctrl As Controls.PVModul) As Boolean

            '   Grenzen für den Vergleich ermitteln
            Dim linkeGrenze As Double = Double.MaxValue
            ' Bounding box of the data module's corners, converted from metres to millimetres. The
            ' start values guarantee that the first corner replaces them.
            Dim rechteGrenze As Double = Double.MinValue
            Dim unterGrenze As Double = Double.MaxValue
            Dim obereGrenze As Double = Double.MinValue

            '   Vergleichswerte aus den Eckpunkten finden
            For Each p As PointF In pvmodul_data.ListeEckpunkteVonLinksUnten_m
                ' For example, corners at X 1.2 m and 2.9 m give linkeGrenze 1200 and rechteGrenze
                ' 2900.
                linkeGrenze = Math.Min(linkeGrenze, p.X * 1000.0F)
                rechteGrenze = Math.Max(rechteGrenze, p.X * 1000.0F)
                unterGrenze = Math.Min(unterGrenze, p.Y * 1000.0F)
                obereGrenze = Math.Max(obereGrenze, p.Y * 1000.0F)
            Next

            '   Positionen des Controls in mm ermitteln
            Dim links As Double = pvmodul_ctrl.Left_cm * 10.0F
            ' Control positions are in centimetres, so a factor of 10 gives millimetres.
            Dim rechts As Double = pvmodul_ctrl.Right_cm * 10.0F
            ' The control's vertical axis is measured from the top, so it is flipped against the
            ' roof bottom. For example, RoofBottom_mm 5000 and Bottom_cm 300 give untern 2000,
            ' matching a data corner at Y 2.0 m.
            Dim untern As Double = pvmodul_ctrl.parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Bottom_cm * 10.0F
            Dim oben As Double = pvmodul_ctrl.parentRoofElemente.RoofBottom_mm - pvmodul_ctrl.Top_cm * 10.0F

            '   Vergleichen
            Const cTOL As Double = 100.0F
            ' All four edges must agree; one edge outside the tolerance rejects the pair.
            Return ungefaehrGleich(linkeGrenze, links, cTOL) AndAlso _
                   ungefaehrGleich(rechteGrenze, rechts, cTOL) AndAlso _
                   ungefaehrGleich(unterGrenze, untern, cTOL) AndAlso _
                   ungefaehrGleich(obereGrenze, oben, cTOL)
        End Function

        ''' <summary>
        ''' Vergleicht zwei Werte, ob sie gleich sind.
        ''' </summary>
        ''' <param name="p1">Wert 1</param>
        ''' <param name="p2">Wert 2</param>
        ''' <param name="sig">Signifikanz</param>
        ''' <returns>True, wenn die Differenz kleiner als die angegebene Signifikanz ist</returns>
        Private Shared Function ungefaehrGleich(ByVal p1 As Double, ByVal p2 As Double, Optional ByVal sig As Double = 0.1) As Boolean
            ' Strictly less than sig. The default 0.1 is not used here because cTOL is always
            ' passed.
            Return Math.Abs(p1 - p2) < sig
        End Function

        ''' <summary>
        ''' The first list comes from the leftmost module with its low side on the left, the second
        ''' from the rightmost module with its low side on the right. With a single module, both
        ''' lists are built from that same module.
        ''' </summary>
        Private Function getPoints3D(ByVal moduldicke_mm As Double) As IList(Of IList(Of Point3D))
            Dim gesamtliste As New List(Of IList(Of Point3D))

            '   Punkte berechnen
            Dim ersteListe As IList(Of Point3D)
            Dim zweiteListe As IList(Of Point3D)
            Dim linkesModul As PVModul = getLinkesModul()
            Dim rechtesModul As PVModul = getRechtesModul()

            '   Zuordnen
            ersteListe = getPoints3D(linkesModul, True, moduldicke_mm)
            zweiteListe = getPoints3D(rechtesModul, False, moduldicke_mm)
            gesamtliste.Add(ersteListe)
            gesamtliste.Add(zweiteListe)

            Return gesamtliste
        End Function

        Private Function getPoints3D(ByVal m As PVModul, ByVal linkePunkteUnten As Boolean, ByVal moduldicke_mm As Double) As IList(Of Point3D)
            Dim liste As New List(Of Point3D)
            ' Holds the inclination in radians, converted from degrees.
            Dim cosAlpha As Double = m.Neigung_Grad * Math.PI / 180.0
            ' For 30° and 40 mm thickness: unteresNiveau_m = 0.866 × 40 / 1000 ≈ 0.0346 m, and
            ' versatz_m = 0.5 × 40 / 1000 = 0.02 m.
            Dim unteresNiveau_m As Decimal = CDec(Math.Cos(cosAlpha) * moduldicke_mm) / 1000
            Dim versatz_m As Decimal = CDec(Math.Sin(cosAlpha) * moduldicke_mm) / 1000
            ' Height gained across the module width. For 30° and a width of 1.0 m this gives tan
            ' 30° × 1.0 ≈ 0.577 m.
            Dim unterschied_m As Decimal = CDec(Math.Tan(cosAlpha) * (m.Rechts_m - m.Links_m))


            '   Punkte finden
            Dim linkeUnterePunkt As PointF = getLinkenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            ' Corners are taken from the bounding box of the corner list, so a non-rectangular
            ' outline yields box corners rather than its real vertices.
            Dim linkeOberePunkt As PointF = getLinkenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim rechteUnterePunkt As PointF = getRechtenUnterenPunkt(m.ListeEckpunkteVonLinksUnten_m)
            Dim rechteOberePunkt As PointF = getRechtenOberenPunkt(m.ListeEckpunkteVonLinksUnten_m)

            ' With True, the right side is raised by unterschied_m, and the first four points form
            ' a face lifted by unteresNiveau_m and shifted left by versatz_m. With False,
            ' everything is mirrored: the left side is raised and the offset face is shifted
            ' right. In both cases the last four points form the unshifted face at heights 0 or
            ' unterschied_m.
            If linkePunkteUnten Then

                '   Punkt links unten
                liste.Add(New Point3D( _
                    CDec(linkeUnterePunkt.X - Convert.ToSingle(versatz_m)), _
                    CDec(linkeUnterePunkt.Y), _
                    unteresNiveau_m))

                '   Punkt rechts unten
                liste.Add(New Point3D( _
                    CDec(rechteUnterePunkt.X - Convert.ToSingle(versatz_m)), _
                    CDec(rechteUnterePunkt.Y), _
                    unteresNiveau_m + unterschied_m))

                '   Punkt rechts oben
                liste.Add(New Point3D( _
                    CDec(rechteOberePunkt.X - Convert.ToSingle(versatz_m)), _
                    CDec(rechteOberePunkt.Y), _
                    unteresNiveau_m + unterschied_m))

                '   Punkt links oben
                liste.Add(New Point3D( _
                    CDec(linkeOberePunkt.X - Convert.ToSingle(versatz_m)), _
                    CDec(linkeOberePunkt.Y), _
                    unteresNiveau_m))

                '   Punkt links unten
                liste.Add(New Point3D(CDec(linkeUnterePunkt.X), CDec(linkeUnterePunkt.Y), 0))

                '   Punkt rechts unten
                liste.Add(New Point3D(CDec(rechteUnterePunkt.X), CDec(rechteUnterePunkt.Y), unterschied_m))

                '   Punkt rechts oben
                liste.Add(New Point3D(CDec(rechteOberePunkt.X), CDec(rechteOberePunkt.Y), unterschied_m))

                '   Punkt links oben
                liste.Add(New Point3D(CDec(linkeOberePunkt.X), CDec(linkeOberePunkt.Y), 0))

            Else

                '   Punkt links unten
                liste.Add(New Point3D( _
                    CDec(linkeUnterePunkt.X + Convert.ToSingle(versatz_m)), _
                    CDec(linkeUnterePunkt.Y), _
                    unteresNiveau_m + unterschied_m))

                '   Punkt rechts unten
                liste.Add(New Point3D( _
                    CDec(rechteUnterePunkt.X + Convert.ToSingle(versatz_m)), _
                    CDec(rechteUnterePunkt.Y), _
                    unteresNiveau_m))

                '   Punkt rechts oben
                liste.Add(New Point3D( _
                    CDec(rechteOberePunkt.X + Convert.ToSingle(versatz_m)), _
                    CDec(rechteOberePunkt.Y), _
                    unteresNiveau_m))

                '   Punkt links oben
                liste.Add(New Point3D( _
                    CDec(linkeOberePunkt.X + Convert.ToSingle(versatz_m)), _
                    CDec(linkeOberePunkt.Y), _
                    unteresNiveau_m + unterschied_m))

                '   Punkt links unten
                liste.Add(New Point3D(CDec(linkeUnterePunkt.X), CDec(linkeUnterePunkt.Y), unterschied_m))

                '   Punkt rechts unten
                liste.Add(New Point3D(CDec(rechteUnterePunkt.X), CDec(rechteUnterePunkt.Y), 0))

                '   Punkt rechts oben
                liste.Add(New Point3D(CDec(rechteOberePunkt.X), CDec(rechteOberePunkt.Y), 0))

                '   Punkt links oben
                liste.Add(New Point3D(CDec(linkeOberePunkt.X), CDec(linkeOberePunkt.Y), unterschied_m))

            End If

            ' Always eight points: indices 0–3 are the offset face and 4–7 the base face, each
            ' ordered left-bottom, right-bottom, right-top, left-top.
            Return liste
        End Function

        ''' <summary>
        ''' Smallest Links_m wins, and on a tie the first module stays. Returns Nothing when there
        ''' are no modules.
        ''' </summary>
        Private Function getLinkesModul() As PVModul
            Dim linkesModul As PVModul = Nothing
            For Each m As PVModul In Me.PV_Module
                If linkesModul Is Nothing OrElse linkesModul.Links_m > m.Links_m Then linkesModul = m
            Next
            Return linkesModul
        End Function

        ''' <summary>
        ''' Largest Rechts_m wins, and on a tie the first module stays. Returns Nothing when there
        ''' are no modules.
        ''' </summary>
        Private Function getRechtesModul() As PVModul
            Dim rechtesModul As PVModul = Nothing
            For Each m As PVModul In Me.PV_Module
                If rechtesModul Is Nothing OrElse rechtesModul.Rechts_m < m.Rechts_m Then rechtesModul = m
            Next
            Return rechtesModul
        End Function

        ''' <summary>
        ''' X and Y are minimised separately, so the result can combine coordinates from two
        ''' different corners.
        ''' </summary>
        Private Function getLinkenUnterenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim p As New PointF(getLinks(list), getUnten(list))
            Return p
        End Function

        Private Function getLinkenOberenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim p As New PointF(getLinks(list), getOben(list))
            Return p
        End Function

        Private Function getRechtenUnterenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim p As New PointF(getRechts(list), getUnten(list))
            Return p
        End Function

        Private Function getRechtenOberenPunkt(ByVal list As List(Of PointF)) As PointF
            Dim p As New PointF(getRechts(list), getOben(list))
            Return p
        End Function

        ''' <summary>
        ''' An empty list returns Single.MaxValue unchanged; getUnten behaves the same way.
        ''' </summary>
        Private Function getLinks(ByVal list As List(Of PointF)) As Single
            Dim minX As Single = Single.MaxValue
            For Each p As PointF In list
                minX = Math.Min(minX, p.X)
            Next
            Return minX
        End Function

        Private Function getUnten(ByVal list As List(Of PointF)) As Single
            Dim minY As Single = Single.MaxValue
            For Each p As PointF In list
                minY = Math.Min(minY, p.Y)
            Next
            Return minY
        End Function

        ''' <summary>
        ''' An empty list returns Single.MinValue unchanged; getOben behaves the same way.
        ''' </summary>
        Private Function getRechts(ByVal list As List(Of PointF)) As Single
            Dim maxX As Single = Single.MinValue
            For Each p As PointF In list
                maxX = Math.Max(maxX, p.X)
            Next
            Return maxX
        End Function

        Private Function getOben(ByVal list As List(Of PointF)) As Single
            Dim maxY As Single = Single.MinValue
            For Each p As PointF In list
                maxY = Math.Max(maxY, p.Y)
            Next
            Return maxY
        End Function

#End Region

    End Class

End Namespace
