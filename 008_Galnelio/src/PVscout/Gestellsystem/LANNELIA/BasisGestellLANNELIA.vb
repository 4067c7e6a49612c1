' Abstract base for LANNELIA mounting systems that holds the shared roof and load inputs: hook, PV
' module, wind pressure, ground snow load, roof pitch, anodized-clamp flag and wood screw.
' Geometry properties take the module's millimetre dimensions, convert them to metres and swap
' width and height for portrait or landscape mounting. getStueckliste turns the hook count of a
' roof drawing into parts-list items, and getHakenProQm looks up hooks per square metre from the
' hook's static table. WriteXml writes the inputs as named child elements, ReadXml walks them back
' and dispatches each by name to the overridable ReadXmlSelect. Subclasses supply spacing, field
' limits, clamps, the module field and Copy.
Imports Galnelio.Typ

Namespace PVscout.Gestellsystem.LANNELIA
    Public MustInherit Class BasisGestellLANNELIA
        Implements Galnelio.Interface.Gestellsystem.IGestellsystem
        Implements IEquatable(Of Object)

        ''' <summary>
        ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Kopie: alle Werte der Basis aus der Vorlage.
        ''' </summary>
        Protected Sub New(ByVal p_Vorlage As BasisGestellLANNELIA)
            ' Chains to the seven-argument constructor in its parameter order, so every base value
            ' of the template, including the anodized-clamp flag, is assigned through the property
            ' setters.
            Me.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.EloxierteKlemmenVerwenden, p_Vorlage.Holzschraube)
        End Sub


#Region "Konstanten"

        ''' <summary>
        ''' The element names below are used both by WriteXml and by ReadXmlSelect; renaming one
        ''' breaks reading of XML that was written before.
        ''' </summary>
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
        ''' <summary>
        ''' This element holds Dachneigung_Grad, the roof pitch, not the rack tilt reported by
        ''' NeigungWinkel_Grad.
        ''' </summary>
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
        Protected Const c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN As String = "EloxierteKlemmenVerwenden"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE = "Holzschraube"
        ''' <summary>
        ''' Attribute that carries the assembly-qualified runtime type name of a written hook or
        ''' module.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D

        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' Returned unchanged for both the horizontal and the vertical minimum hook spacing: 0.33 m
        ''' in each direction.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D


#End Region

#Region "Properties"

        Private m_Befestigungsmittel As Galnelio.Artikel.Haken
        Private m_Modul As Galnelio.Artikel.PVModul
        Private m_Winddruck_kN_pro_m2 As Decimal
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Private m_Dachneigung_Grad As Decimal
        Private m_EloxierteKlemmenVerwenden As Boolean
        Private m_Holzschraube As Global.LANNELIA.Artikel.Schraube

        ''' <summary>
        ''' No validation; Nothing is accepted, and getStueckliste, getHakenProQm, WriteXml and
        ''' Equals each check for Nothing before using the hook.
        ''' </summary>
        Public Property Befestigungsmittel As Global.LANNELIA.Artikel.Haken
            Get
                Return m_Befestigungsmittel
            End Get
            Set(value As Global.LANNELIA.Artikel.Haken)
                m_Befestigungsmittel = value
            End Set
        End Property

        ''' <summary>
        ''' While this is Nothing, getModulHoehe_m and getModulBreite_m return 0, so every derived
        ''' module dimension becomes 0.
        ''' </summary>
        Public Property Modul As Galnelio.Artikel.PVModul
            Get
                Return m_Modul
            End Get
            Set(value As Galnelio.Artikel.PVModul)
                m_Modul = value
            End Set
        End Property

        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        ''' <summary>
        ''' Roof pitch in degrees; getHakenProQm uses it as the first lookup key into the hook's
        ''' static table.
        ''' </summary>
        Public Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property

        Public Property EloxierteKlemmenVerwenden As Boolean
            Get
                Return m_EloxierteKlemmenVerwenden
            End Get
            Set(value As Boolean)
                m_EloxierteKlemmenVerwenden = value
            End Set
        End Property

        Public Property Holzschraube As Global.LANNELIA.Artikel.Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(value As Global.LANNELIA.Artikel.Schraube)
                m_Holzschraube = value
            End Set
        End Property
#End Region

#Region "Konstruktor"

        ''' <summary>
        ''' Assigns through the properties in the same order the copy constructor passes its
        ''' arguments; adding a base value means extending both constructors.
        ''' </summary>
        Public Sub New(p_Befestigungsmittel As Global.LANNELIA.Artikel.Haken, p_Modul As Galnelio.Artikel.PVModul, p_Winddruck_kN_pro_m2 As Decimal, p_SchneelastAmBoden_kN_pro_m2 As Decimal, p_Dachneigung_Grad As Decimal, p_EloxierteKlemmenVerwenden As Boolean, p_Holzschraube As Global.LANNELIA.Artikel.Schraube)
            Me.Befestigungsmittel = p_Befestigungsmittel
            Me.Modul = p_Modul
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
            Me.EloxierteKlemmenVerwenden = p_EloxierteKlemmenVerwenden
            Me.Holzschraube = p_Holzschraube
        End Sub
#End Region

#Region "virtuelle Properties, können in Kindklasse überschrieben werden"

        ''' <summary>
        ''' Assumes flush mounting: the tip-to-tip pitch equals the effective module height, e.g. a
        ''' module with Laenge_mm 1650 gives 1.65 m in portrait and its Breite_mm / 1000 in
        ''' landscape.
        ''' </summary>
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                Return Me.ModulAbmessungEffektiv_m(p_Hochkant).Height ' geht von flachbündig aus
            End Get
        End Property

        ''' <summary>
        ''' 0 degrees means the modules lie parallel to the roof; tilted systems override this.
        ''' </summary>
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                Return 0
            End Get

        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' CInt rounds to the nearest integer with ties to even, so 12.5 becomes 12 and
                ' 13.5 becomes 14.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                If Me.Modul Is Nothing Then Return 0
                ' Always the portrait height: Laenge_mm 1650 gives 1.65 m and back to 1650 mm,
                ' whatever orientation is actually used.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        ''' <summary>
        ''' In m.
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property
        ''' <summary>
        ''' In m.
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Portrait puts Breite_mm on the width and Laenge_mm on the height; landscape
                ' swaps them, e.g. 1000 x 1650 mm gives 1.0 x 1.65 m portrait and 1.65 x 1.0 m
                ' landscape, narrowed from Decimal to Single.
                ModulAbmessungEffektiv_m = New SizeF(Me.getModulBreite_m(p_Hochkant), Me.getModulHoehe_m(p_Hochkant))
            End Get
        End Property

        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' Fixed footprint of one fastener, 0.1 m by 0.1 m, independent of the selected
                ' hook.
                Befestigungsmittelabmessung_m = New SizeF(0.1F, 0.1F)
            End Get
        End Property
#End Region

#Region "abstrakte Properties, muss in Kindklasse überschrieben/implementiert werden"
        ''' <summary>
        ''' Each subclass decides per roof construction whether portrait or landscape mounting is
        ''' allowed and which gaps lie between modules.
        ''' </summary>
        MustOverride ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich
        MustOverride ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m
        MustOverride ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich
        MustOverride ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m


        ''' <summary>
        ''' Field size limits in metres, supplied per subclass.
        ''' </summary>
        MustOverride ReadOnly Property MaximaleFelddimension_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m
        MustOverride ReadOnly Property MinimaleFelddimension_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m
#End Region
#Region "virtuelle Methoden, können zusätzlich in Kindklasse überschrieben werden"

#End Region

#Region "abstrakte Methoden, muss in Kindklasse überschrieben/implementiert werden"

        ''' <summary>
        ''' Clamp articles for a given module; gibtEsMittelUndEndKlemmen tells whether the system
        ''' uses middle and end clamps at all.
        ''' </summary>
        MustOverride Function getEndKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.LANNELIA.Artikel.Klemme
        MustOverride Function getMittelKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.LANNELIA.Artikel.Klemme
        MustOverride Function gibtEsMittelUndEndKlemmen() As Boolean
#End Region

#Region "Sonstige Functions"
        MustOverride ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld
        MustOverride Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy

        ''' <summary>
        ''' Converts the module's millimetre size to metres; the portrait height is the module
        ''' length, the landscape height its width.
        ''' </summary>
        Friend Function getModulHoehe_m(p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then Return 0

            If p_Hochkant Then Return Me.Modul.Laenge_mm / 1000 Else Return Me.Modul.Breite_mm / 1000
        End Function

        ''' <summary>
        ''' The counterpart of getModulHoehe_m: portrait width is the module width, landscape width
        ''' its length.
        ''' </summary>
        Friend Function getModulBreite_m(p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then Return 0

            If p_Hochkant Then Return Me.Modul.Breite_mm / 1000 Else Return Me.Modul.Laenge_mm / 1000
        End Function

        Public Overridable Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.getStueckliste
            getStueckliste = New System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

            ' The argument is converted to a Dachzeichnung at run time, so callers must pass one.
            Dim v_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung
            Dim v_Bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = v_Dachzeichnung.BedarfsListe
            ' Without a needs list no parts are listed and an empty list is returned.
            If v_Bedarfsliste Is Nothing Then Return getStueckliste

            Dim v_Anzahl_Befestigungsmittel As Double = 0
            ' Both branches end with the number of hooks actually placed in the drawing: when the
            ' needs list says 40 and 38 are placed, 38 is used, and when they agree the value is
            ' the same.
            If v_Bedarfsliste.AnzahlBefestigungsmittel_St <> v_Dachzeichnung.getAnzahlGesetzterHaken Then
                v_Anzahl_Befestigungsmittel = v_Dachzeichnung.getAnzahlGesetzterHaken
            Else
                v_Anzahl_Befestigungsmittel = v_Bedarfsliste.AnzahlBefestigungsmittel_St
            End If

            ' Nothing at all is listed unless there is at least one hook and a hook article is
            ' selected; the screws and the sub-base below depend on this too.
            If v_Anzahl_Befestigungsmittel > 0 AndAlso Me.Befestigungsmittel IsNot Nothing Then
                getStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, v_Anzahl_Befestigungsmittel, 1, Me.Befestigungsmittel, v_Dachzeichnung.ID))

                If Me.Holzschraube IsNot Nothing Then
                    ' Two wood screws per hook, e.g. 38 hooks give 76 screws.
                    getStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, v_Anzahl_Befestigungsmittel * 2, 1, Me.Holzschraube, v_Dachzeichnung.ID))
                End If

                ' Looked up by article number and listed once per hook, but only when the selected
                ' hook is a stock screw and the article exists in the database.
                Dim v_Unterboden As Global.LANNELIA.Artikel.Unterkonstruktion = ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA("1-79.76.035")
                If Me.Befestigungsmittel.istStockSchraube AndAlso v_Unterboden IsNot Nothing Then
                    getStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, v_Anzahl_Befestigungsmittel, 1, v_Unterboden, v_Dachzeichnung.ID))
                End If

                ' Each of the three screw articles below is listed once per hook; an article not
                ' found in the database is left out without notice.
                Dim v_Schraube_8_3375 As Global.LANNELIA.Artikel.Schraube = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("1-79.76.001")
                If v_Schraube_8_3375 IsNot Nothing Then getStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, v_Anzahl_Befestigungsmittel, 1, v_Schraube_8_3375, v_Dachzeichnung.ID))

                Dim v_Schraube_8_20 As Global.LANNELIA.Artikel.Schraube = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("1-79.76.002")
                If v_Schraube_8_20 IsNot Nothing Then getStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, v_Anzahl_Befestigungsmittel, 1, v_Schraube_8_20, v_Dachzeichnung.ID))


                Dim v_Schraube_8_70 As Global.LANNELIA.Artikel.Schraube = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("1-79.76.003")
                If v_Schraube_8_70 IsNot Nothing Then getStueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, v_Anzahl_Befestigungsmittel, 1, v_Schraube_8_70, v_Dachzeichnung.ID))
            End If
        End Function

        ''' <summary>
        ''' ermittelt den reinen Schienenbedarf ausgehend von den Restlängen inkl. REstlängen von Mittelschienen
        ''' </summary>
        Protected Function getAnzahlSchienenAusReststuecken(stangenlaenge_m As Decimal, restlaengen As List(Of Decimal)) As Integer

            ' Counts how many bars of length stangenlaenge_m are needed to cut the given remainder
            ' lengths.
            Dim v_Menge As Integer
            ' Works on a copy, so the caller's list is not emptied by the removals below.
            Dim v_RestlaengenAbarbeiten As New List(Of Decimal)(restlaengen)
            Dim v_IndexElementRestlaenge As Integer
            Dim v_IndexMittelSchiene As Integer


            ' Greedy first fit per bar: start with the first remaining piece, then add each later
            ' piece in order that still fits. Bar 6 with pieces 4, 3, 2, 1.5 gives 4+2 on bar one
            ' and 3+1.5 on bar two, so 2 bars. The list needs at least one entry: the body runs
            ' before the Until test, and an empty list makes it read index 0 and throw.
            Do

                If v_RestlaengenAbarbeiten.Count = 1 Then ' nur ein Rest kommt in die letzte Stange => +1 Schiene hinzu
                    v_Menge += 1
                    v_RestlaengenAbarbeiten.RemoveAt(0)
                Else

                    Dim v_EinsetzblartId As New List(Of Integer)
                    Dim v_aktuelleLaenge As Decimal = v_RestlaengenAbarbeiten(0)

                    v_EinsetzblartId.Add(0)

                    ' A piece longer than the bar is never combined with others and still uses one
                    ' bar for itself.
                    For v_IndexElementRestlaenge = 1 To v_RestlaengenAbarbeiten.Count - 1

                        If v_aktuelleLaenge + v_RestlaengenAbarbeiten(v_IndexElementRestlaenge) <= stangenlaenge_m Then
                            v_aktuelleLaenge += v_RestlaengenAbarbeiten(v_IndexElementRestlaenge)
                            v_EinsetzblartId.Add(v_IndexElementRestlaenge)

                        End If
                    Next
                    v_Menge += 1
                    ' Removes the chosen indices from highest to lowest so that earlier removals
                    ' do not shift the indices still to be removed.
                    For v_IndexMittelSchiene = v_EinsetzblartId.Count - 1 To 0 Step -1
                        v_RestlaengenAbarbeiten.RemoveAt(v_EinsetzblartId(v_IndexMittelSchiene))

                    Next
                End If
            Loop Until v_RestlaengenAbarbeiten.Count = 0

            Return v_Menge
        End Function

        ''' <summary>
        ''' Returns 0 when no hook, no static table or an empty table is present.
        ''' </summary>
        Public Function getHakenProQm() As Decimal
            Dim v_HakenProQm As Double = 0
            If Me.Befestigungsmittel Is Nothing OrElse _
                    Me.Befestigungsmittel.StatikWerteTabelle Is Nothing OrElse _
                    Me.Befestigungsmittel.StatikWerteTabelle.Werte Is Nothing OrElse _
                    Me.Befestigungsmittel.StatikWerteTabelle.Werte.Count <= 0 Then Return v_HakenProQm
            ' Table keys are roof pitch, portrait module height in metres, wind pressure and
            ' ground snow load, e.g. 30 degrees, 1.65 m, 0.5 and 0.75 kN/m2; the Double result is
            ' converted to Decimal on return.
            v_HakenProQm = Me.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
            Return v_HakenProQm
        End Function


#End Region

#Region "IGestell"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' Returning Nothing is the usual answer of IXmlSerializable.GetSchema.
            Return Nothing
        End Function
        Public Overridable Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try

                ' An empty element is consumed and the object keeps its current values.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If
                ' The reader stands on this object's own wrapper element; its name marks where the
                ' loop below stops.
                Dim v_StartElement As String = reader.LocalName

                reader.ReadStartElement(v_StartElement) ' Element "ObjectHaken" einlesen und überspringen


                ' Child elements go to ReadXmlSelect, which consumes the ones it knows and returns
                ' True; an unknown element only makes the reader step one node, so its content is
                ' walked node by node until the wrapper's end element. If the input ends first,
                ' the method returns without reading the end element.
                Do Until (reader.LocalName = v_StartElement And reader.NodeType = Xml.XmlNodeType.EndElement)
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        If Me.ReadXmlSelect(reader) Then Continue Do
                        reader.Read()
                    Else
                        If Not reader.Read() Then Exit Sub
                    End If

                Loop
                reader.ReadEndElement() 'end element

            Catch ex As Exception
                Dim v_Message As String = ex.Message + " Bei: " + "" + " - " + ex.StackTrace
                Console.WriteLine(v_Message)
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when the element at the reader was consumed, False for names it doesn't
        ''' handle so that ReadXml moves on by itself.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                    ' The runtime type comes from the Typ attribute, which WriteXml fills with the
                    ' assembly-qualified type name.
                    Dim v_Typname As String = p_reader.GetAttribute(c_XML_ATTRIBUT_TYP)
                    Dim v_Typ As Type = Type.GetType(v_Typname)
                    ' An unresolvable type is logged and the whole element is skipped, leaving the
                    ' hook unchanged.
                    If v_Typ Is Nothing Then
                        Trace.TraceError("The type '" + v_Typname + "' was not found.") ' Do not localize
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.LANNELIA.Artikel.Haken).IsAssignableFrom(v_Typ) Then
                        Dim v_Meldung As String = "The type '" + v_Typname + "' is not a " + GetType(Global.LANNELIA.Artikel.Haken).FullName + "." ' Do not localize
                        Trace.TraceError(v_Meldung)
                        ' A resolvable type that is not a Haken throws, and ReadXml's catch then
                        ' stops reading.
                        Throw New InvalidCastException(v_Meldung)
                    End If
                    ' Creates the hook through its parameterless constructor, then lets the hook
                    ' read its own element.
                    Dim v_Haken As Global.LANNELIA.Artikel.Haken = v_Typ.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                    Me.Befestigungsmittel = v_Haken
                    Me.Befestigungsmittel.ReadXml(p_reader)

                Case c_XML_ELEMENT_MODUL
                    ' The Typ attribute written for the module is not read; a plain PVModul is
                    ' always created.
                    Dim v_ModulTypename = GetType(Galnelio.Artikel.PVModul)
                    Dim v_Modul As Galnelio.Artikel.PVModul = v_ModulTypename.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
                    Me.Modul = v_Modul
                    Me.Modul.ReadXml(p_reader)

                Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    Me.Winddruck_kN_pro_m2 = Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    Me.SchneelastAmBoden_kN_pro_m2 = Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case c_XML_ELEMENT_NEIGUNG_GRAD
                    Me.Dachneigung_Grad = Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())

                Case c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN
                    ' Writes the field directly, which has the same effect as the property setter.
                    Me.m_EloxierteKlemmenVerwenden = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case c_XML_ELEMENT_HOLZSCHRAUBE
                    ' Always a plain Schraube; no type attribute is written or read for the wood
                    ' screw.
                    Me.Holzschraube = New Global.LANNELIA.Artikel.Schraube
                    Me.Holzschraube.ReadXml(p_reader)

                Case Else
                    Return False

            End Select

            Return True
        End Function

        ''' <summary>
        ''' Child elements go out in the order wind, snow, pitch, hook, module, flag, wood screw;
        ''' reading does not rely on this order because ReadXmlSelect dispatches by name.
        ''' </summary>
        Public Overridable Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' XmlConvert writes culture-independent text, which XmlConvert.ToDecimal in
            ' ReadXmlSelect parses back to the same value.
            writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, Xml.XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, Xml.XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, Xml.XmlConvert.ToString(Me.Dachneigung_Grad))

            ' A missing hook or module is simply not written; on reading the property then keeps
            ' its current value.
            If Me.Befestigungsmittel IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
                ' Schreibe TYP + Assemblyname in Attribut
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Befestigungsmittel.GetType().AssemblyQualifiedName)
                Me.Befestigungsmittel.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Modul IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_MODUL)
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Modul.GetType().AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If


            writer.WriteElementString(c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN, Xml.XmlConvert.ToString(Me.m_EloxierteKlemmenVerwenden))
            If Me.Holzschraube IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_HOLZSCHRAUBE)
                Me.Holzschraube.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub
#End Region

        Public Overrides Function Equals(other As Object) As Boolean Implements IEquatable(Of Object).Equals
            ' Goes to the Shared two-argument overload below.
            Return Equals(Me, other)
        End Function

        ''' <summary>
        ''' Objects must have the same runtime type. Two non-null objects of a type that is not a
        ''' BasisGestellLANNELIA always count as equal. EloxierteKlemmenVerwenden is not compared.
        ''' </summary>
        Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean

            ' If both are null, or both are same instance, return true.
            If System.Object.ReferenceEquals(p1, p2) Then
                Return True
            End If

            ' If one is null, but not both, return false.
            If ((p1 Is Nothing) OrElse (p2 Is Nothing)) Then
                Return False
            End If
            ' Objects of different runtime types are unequal even when all values match.
            If (p1.GetType.Equals(p2.GetType) = False) Then
                Return False
            End If
            If (TypeOf p1 Is BasisGestellLANNELIA = False) Then
                Return True
            End If
            Dim w1 As BasisGestellLANNELIA = p1
            Dim w2 As BasisGestellLANNELIA = p2
            ' Exactly one hook being Nothing makes them unequal; when both are Nothing the next
            ' check is skipped.
            If ((w1.Befestigungsmittel Is Nothing) AndAlso Not (w2.Befestigungsmittel Is Nothing)) OrElse (Not (w1.Befestigungsmittel Is Nothing) AndAlso (w2.Befestigungsmittel Is Nothing)) Then Return False
            If Not (w1.Befestigungsmittel Is Nothing) AndAlso Not (w2.Befestigungsmittel Is Nothing) AndAlso (Galnelio.Artikel.Haken.Equals(w1.Befestigungsmittel, w2.Befestigungsmittel) = False) Then Return False
            ' Modules follow the same rule: one missing makes them unequal, both present are
            ' compared with the module's Equals.
            If ((w1.Modul Is Nothing) AndAlso Not (w2.Modul Is Nothing)) OrElse (Not (w1.Modul Is Nothing) AndAlso (w2.Modul Is Nothing)) Then Return False
            If Not (w1.Modul Is Nothing) AndAlso Not (w2.Modul Is Nothing) AndAlso (w1.Modul.Equals(w2.Modul) = False) Then Return False
            If (w1.Winddruck_kN_pro_m2 <> w2.Winddruck_kN_pro_m2) Then Return False
            If (w1.SchneelastAmBoden_kN_pro_m2 <> w2.SchneelastAmBoden_kN_pro_m2) Then Return False
            ' Uses the <> operator of the Schraube type.
            If (w1.Holzschraube <> w2.Holzschraube) Then Return False
            ' Roof pitch is the last value compared; when it matches as well, the objects count as
            ' equal.
            Return (w1.Dachneigung_Grad = w2.Dachneigung_Grad)

        End Function

        ''' <summary>
        ''' Fügt am Modulfeld weitere PV-Module hinzu
        ''' </summary>
        Public Function platziereModule(addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
            '20150616 wurde verschoben in JADragueueDachzeichungElemente - Interfaces auslagern wird ein riesiger_Akt
            Return False
        End Function

        ''' <summary>
        ''' Fügt am Modulfeld weitere PV-Module hinzu
        ''' </summary>
        Function addModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer, roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul
            '20150616 wurde verschoben in JADragueueDachzeichungElemente - Interfaces auslagern wird ein riesiger_Akt
            Return False
        End Function


    End Class
End Namespace
