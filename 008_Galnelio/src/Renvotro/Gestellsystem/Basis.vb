' Defines the abstract base for mounting-rack systems: it holds the hook, clamp, module, wind and
' snow loads, roof pitch and wood-screw settings, and derives module footprints from the module's
' length and width. ReadXml walks the children of the serialized element and hands each element to
' the overridable ReadXmlSelect, which rebuilds nested articles by reflection and lets each one
' read its own subtree; WriteXml emits the matching elements and tags hooks, modules and clamps
' with their assembly-qualified type name. getStueckliste takes a roof drawing, reads its demand
' list and adds hooks, screws and wood screws found in the database module, while the protected
' getSchienen and getAnzahlSchienenAusReststuecken count rail bars and joints. Clamp and screw
' selection scan database lists or step through module-thickness thresholds and return the first
' entry that fits.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports Renvotro.Artikel
Imports Galnelio.Artikel
Imports System.ComponentModel

Namespace Renvotro.Gestellsystem

    ''' <summary>
    ''' Dies ist die Basis für alle Renvotro Gestellsysteme. In ihr finden sich die grundlegenden Members eines Gestellsystems sowie gemeinsame Hilfsfunktionen.
    ''' </summary>
    Public MustInherit Class Basis
        Implements Galnelio.Interface.Gestellsystem.IGestellsystem, System.IEquatable(Of Object)

#Region "member & konstante & property"
        ''' <summary>
        ''' Element names shared by WriteXml and ReadXmlSelect. The reader dispatches purely on
        ''' these strings, so renaming one stops previously written data from being read back into
        ''' that property.
        ''' </summary>
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
        Protected Const c_XML_ELEMENT_KLEMME As String = "Klemme"
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE As String = "Holzschraube"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV As String = "HolzschraubeAktiv"
        Protected Const c_XML_ELEMENT_KLEMMEN_SET_VERWENDEN As String = "KlemmenSetsVerwenden"

        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' Minimum spacing of 0.33 m between two fixings; the same value is reported for both the
        ''' horizontal and the vertical minimum below.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

        Private m_Befestigungsmittel As Galnelio.Artikel.Haken

        ''' <summary>
        ''' Dim at class level is private, like the other fields. Holds the current clamp, whose
        ''' version flag gibtEsMittelUndEndKlemmen uses when it looks for a matching middle clamp.
        ''' </summary>
        Dim m_Klemme As Klemme

        ''' <summary>
        ''' Module whose Laenge_mm, Breite_mm, Dicke_mm and ModulRahmen drive the footprint, the
        ''' clamp choice and the screw choice; while it is Nothing the height and width helpers
        ''' return 0.
        ''' </summary>
        Private m_Modul As PVModul

        ''' <summary>
        ''' Wind load, snow load and pitch are the inputs to the hook table lookup in getHakenProQm
        ''' and are compared one by one in Equals.
        ''' </summary>
        Private m_Winddruck_kN_pro_m2 As Decimal

        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal

        Private m_Dachneigung_Grad As Decimal

        ''' <summary>
        ''' The wood screw enters the bill of materials only when it is set and HolzschraubeAktiv is
        ''' True.
        ''' </summary>
        Private m_Holzschraube As Schraube

        Private m_HolzschraubeAktiv As Boolean

        Public Property Klemme() As Klemme
            Get
                Return m_Klemme
            End Get
            Set(value As Klemme)
                m_Klemme = value
            End Set
        End Property

        Public Property Befestigungsmittel() As Renvotro.Artikel.Haken
            Get
                Return m_Befestigungsmittel
            End Get
            Set(value As Renvotro.Artikel.Haken)
                m_Befestigungsmittel = value
            End Set
        End Property

        ''' <summary>
        ''' Overridable, so the constructor's assignment to Modul already runs a derived class's
        ''' setter.
        ''' </summary>
        Public Overridable Property Modul() As PVModul
            Get
                Return m_Modul
            End Get
            Set(value As PVModul)
                m_Modul = value
            End Set
        End Property


        Public Property Winddruck_kN_pro_m2() As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property


        Public Property SchneelastAmBoden_kN_pro_m2() As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property


        Public Property Dachneigung_Grad() As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property


        Public Property Holzschraube() As Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(value As Schraube)
                m_Holzschraube = value
            End Set
        End Property


        Public Property HolzschraubeAktiv() As Boolean
            Get
                Return m_HolzschraubeAktiv
            End Get
            Set(value As Boolean)
                m_HolzschraubeAktiv = value
            End Set
        End Property


        ''' <summary>
        ''' gibt den Abstand vom Modulanfang/-ende bis und mit Modulanfang/-ende im übernächsten Feld gleicher Ausrichtung zurück.
        ''' </summary>
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' In the base, tip-to-tip spacing equals the effective module height: the module
                ' length when upright and its width when laid sideways, with no extra gap.
                Return Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Aufstaenderungswinkel zurück.
        ''' </summary>
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                ' The base rack lies flat on the roof, so the tilt is 0 degrees; both integer
                ' angle properties below are derived from this overridable value.
                Return 0.0
            End Get
        End Property

        Public Overridable ReadOnly Property Anstellwinkel_grad() As Integer
            Get
                ' CInt rounds to the nearest integer with ties going to the even value, so 12.5
                ' becomes 12 and 13.5 becomes 14.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' Reports the same rounded tilt as Anstellwinkel_grad; both follow whatever an
                ' override of Aufstaenderungswinkel_Grad returns.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module the height is 0; the guard keeps the value defined even though
                ' getModulHoehe_m would also return 0.
                If Me.Modul Is Nothing Then Return 0
                ' Upright height in metres times 1000: a module with Laenge_mm 1700 gives 1.7 m
                ' and so 1700.0 mm.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        ''' <summary>
        ''' Gibt den miniamlen horizontalen Abstand zweier Befestigungsmittel zurück
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                ' The same 0.33 m constant serves both directions.
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ''' <summary>
        ''' Gibt den miniamlen vertikalen Abstand zweier Befestigungsmittel zurück
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ''' <summary>
        ''' gibt die Modulmasse inkl. Befestigungsmittel zurück. Höhe gibt den Abstand Spitze Normalmodul zu Spitze Hochformatmodul an.(unter Berücksichtigung erweiteter Bemassung des Moduls)
        ''' </summary>
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Width and height swap with orientation: a 1000 x 1700 mm module gives 1.0 x 1.7
                ' m upright and 1.7 x 1.0 m sideways. SizeF stores them as Single.
                Dim l_RueckgabeSizeF As New SizeF(CSng(Getmodulbreite_m(p_Hochkant)), CSng(getModulHoehe_m(p_Hochkant)))
                Return l_RueckgabeSizeF
            End Get
        End Property
        ''' <summary>
        ''' Gibt die Abmessung der befestigungsmittel zurück (vorerst immer- 0.1m)
        ''' </summary>
        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m() As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' Always 0.1 x 0.1 m here; this literal carries the same value as the protected
                ' width and height constants.
                Dim myRueckgabe As New SizeF(0.1, 0.1)
                Return myRueckgabe
            End Get
        End Property

        ''' <summary>
        ''' Each derived rack system has to supply the orientation checks, spacings, field limits,
        ''' copy and module-field access that the interface requires.
        ''' </summary>
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean _
            Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich

        ''' <summary>
        ''' gibt den minimalen Abstand 2er Befestigungsmittel zurück, ohne dass sich die Module überlappen
        ''' </summary>
        Public MustOverride ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m

        Public MustOverride ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean _
            Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich

        Public MustOverride ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m

        Public MustOverride ReadOnly Property MaximaleFelddimension_m() As SizeF _
            Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m

        Public MustOverride ReadOnly Property MinimaleFelddimension_m() As SizeF _
            Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m

        Public MustOverride Function Copy() As Object _
                Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy

        Public MustOverride ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld _
                Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld
#End Region

#Region "Konstruktor"
        Public Sub New(ByVal p_Befestigungsmittel As Renvotro.Artikel.Haken, ByVal p_Modul As PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, _
                       ByVal p_Holzschraube As Schraube, ByVal p_HolzschraubeAktiv As Boolean, p_Klemme As Klemme)
            ' All values go through the properties rather than the fields. A derived override of
            ' the Modul setter therefore runs before the derived class's field initializers and
            ' constructor body.
            Me.Befestigungsmittel = p_Befestigungsmittel
            Modul = p_Modul
            Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Dachneigung_Grad = p_Dachneigung_Grad
            Holzschraube = p_Holzschraube
            HolzschraubeAktiv = p_HolzschraubeAktiv
            Me.Klemme = p_Klemme
        End Sub

#End Region

#Region "xml im to xml"


        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            ' Returning Nothing is the usual IXmlSerializable convention when no schema is
            ' provided.
            Return Nothing
        End Function

        ''' <summary>
        ''' The reader arrives on the wrapper element. ReadXml consumes it completely, including its
        ''' end tag, so the caller can continue with the next sibling.
        ''' </summary>
        Public Overridable Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
            Dim l_sTypeString As String

            ' Any exception, including the InvalidCastException from ReadXmlSelect or a number
            ' that cannot be parsed, is caught and only written to the console. The object keeps
            ' whatever was read up to that point, and the reader can be left inside the element.
            Try
                ' der node name wird nur als attribut mitgeliefert wenn die mutter am typisieren ist
                If reader.IsEmptyElement Then
                    ' An empty element has no children. Reading it moves the reader past it, and
                    ' every property keeps the value it had before.
                    reader.ReadElementString()
                    Exit Sub
                Else
                    'hier wird die objekt art wieder hergestellt
                    l_sTypeString = reader.LocalName

                    ' auf neues objekt weisen
                    reader.ReadStartElement(l_sTypeString)
                End If

                ' Loops until the end tag with the same local name as the opening element is
                ' reached; nested elements with other names do not end the loop.
                Do Until reader.LocalName = l_sTypeString And reader.NodeType = XmlNodeType.EndElement
                    If reader.NodeType = XmlNodeType.Element Then
                        ' hier werden die field's aus xml reingelesen
                        If Me.ReadXmlSelect(reader) Then
                            ' A recognised element has been consumed completely, end tag included,
                            ' by ReadXmlSelect, and the reader already sits on the next node, so
                            ' no extra Read is needed.
                            Continue Do
                        Else
                            ' Unrecognised elements are not skipped as a whole: Read moves into
                            ' their content, and any nested element is offered to ReadXmlSelect in
                            ' turn.
                            reader.Read()
                        End If
                    Else
                        ' If the stream ends before the closing tag, the method returns without
                        ' calling ReadEndElement.
                        If Not reader.Read() Then
                            Exit Sub
                        End If
                    End If
                Loop

                ' endknoten lesen. vorher wird das objekt korrekt verarbeitet?
                reader.ReadEndElement()
            Catch ex As Exception
                ' Hier können auch andere Typen von Exceptions gefangen werden.
                Console.WriteLine(ex.Message & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2180) & ex.StackTrace)
            End Try
        End Sub


        ''' <summary>
        ''' liest xml scheiße
        ''' </summary>
        Public Overridable Function ReadXmlSelect(p_reader As XmlReader) As Boolean
            ' Reads exactly one child element, the one the reader is positioned on, and returns
            ' True when it recognised and consumed it. Derived systems can handle their own
            ' element names and fall back to this method for the shared ones.
            Dim l_Typ As Type
            Dim l_Befestigungsmittel As Renvotro.Artikel.Haken
            Dim l_klemmenTypString As String
            Dim l_Klemme As Klemme
            Dim l_tKlemme As Type
            Dim l_tModul As Type
            Dim l_Modul As PVModul
            Dim l_Modul_string As String

            Dim l_ElementName, l_tWert As String

            ' The Do ... Loop runs only once and lets Exit Do end the Select early; every
            ' recognised case ends up leaving the loop after one pass.
            Do

                l_ElementName = CStr(p_reader.LocalName)

                Select Case l_ElementName
                    Case c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                        ' Reads the attribute under the same key that WriteXml uses for the hook's
                        ' assembly-qualified type name.
                        l_klemmenTypString = CStr(p_reader.GetAttribute(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2228)))
                        l_Typ = Type.GetType(l_klemmenTypString)
                        ' Stops when the name does not resolve to a type or the type is not a
                        ' Haken. ReadXml catches the resulting exception, so the remaining
                        ' elements are not read.
                        If l_Typ Is Nothing OrElse Not GetType(Renvotro.Artikel.Haken).IsAssignableFrom(l_Typ) Then
                            Throw New InvalidCastException(l_klemmenTypString)
                        End If
                        ' InvokeMember with CreateInstance calls the public parameterless
                        ' constructor, so every hook type written out needs one in order to be
                        ' read back.
                        l_Befestigungsmittel = DirectCast(l_Typ.InvokeMember(Nothing,
                          Reflection.BindingFlags.CreateInstance,
                          Nothing, Nothing, Nothing),
                          Renvotro.Artikel.Haken)

                        Me.Befestigungsmittel = l_Befestigungsmittel
                        ' The new hook reads its own element, end tag included, and leaves the
                        ' reader on the next node, which is what ReadXml's loop expects.
                        Me.Befestigungsmittel.ReadXml(p_reader)

                    Case c_XML_ELEMENT_KLEMME
                        ' The clamp is always rebuilt as a plain Klemme, whatever type name was
                        ' written in its attribute.
                        l_tKlemme = GetType(Klemme)
                        l_Klemme = DirectCast(l_tKlemme.InvokeMember(Nothing,
                         Reflection.BindingFlags.CreateInstance,
                         Nothing, Nothing, Nothing),
                         Klemme)

                        Me.Klemme = l_Klemme
                        Me.Klemme.ReadXml(p_reader)

                    Case c_XML_ELEMENT_MODUL

                        ' Like the clamp, the module is always recreated as PVModul, regardless of
                        ' the type attribute written by WriteXml.
                        l_tModul = GetType(PVModul)
                        l_Modul =
                          DirectCast(l_tModul.InvokeMember(Nothing,
                          Reflection.BindingFlags.CreateInstance,
                          Nothing, Nothing, Nothing),
                          PVModul)

                        Me.Modul = l_Modul
                        Me.Modul.ReadXml(p_reader)

                    Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                        ' ReadElementString returns the element text and moves past the end tag.
                        ' The text passes through a fixed replacement before XmlConvert.ToDecimal,
                        ' which accepts only the culture-independent number format: "0.8" gives
                        ' 0.8.
                        l_tWert = CStr(p_reader.ReadElementString())
                        Me.SchneelastAmBoden_kN_pro_m2 = Xml.XmlConvert.ToDecimal(l_tWert.Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2480), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2486)))

                    Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                        l_tWert = CStr(p_reader.ReadElementString())
                        Me.Winddruck_kN_pro_m2 = Xml.XmlConvert.ToDecimal(l_tWert.Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2480), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2486)))

                    Case c_XML_ELEMENT_NEIGUNG_GRAD
                        ' Same reading path as the loads, written inline: read the text, apply the
                        ' replacement, parse it as a Decimal.
                        Me.Dachneigung_Grad = Xml.XmlConvert.ToDecimal(p_reader.ReadElementString().Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2480), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2486)))

                    Case c_XML_ELEMENT_HOLZSCHRAUBE
                        ' The wood screw is written without a type attribute, so it always comes
                        ' back as a plain Schraube that reads its own element.
                        Me.Holzschraube = New Schraube
                        Me.Holzschraube.ReadXml(p_reader)
                        Exit Do

                    Case c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV
                        ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0"; any other
                        ' text throws.
                        Me.HolzschraubeAktiv = Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
                        Exit Do

                    Case Else
                        ' False tells ReadXml that nothing was consumed, so it advances the reader
                        ' itself.
                        Return False
                End Select

                Exit Do
            Loop
            Return True
        End Function

        ''' <summary>
        ''' Writes only the content of the element; the XML serializer writes the wrapper element
        ''' around it. The order written here does not matter when reading, because ReadXmlSelect
        ''' dispatches by element name.
        ''' </summary>
        Public Overridable Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml

            writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))

            writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))

            writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))

            ' A member that is Nothing is left out entirely, and when the data is read back the
            ' property keeps the value it already held.
            If Me.Befestigungsmittel IsNot Nothing Then

                writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
                ' The assembly-qualified name lets ReadXmlSelect resolve the exact hook subclass
                ' with Type.GetType.
                writer.WriteAttributeString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2228), Me.Befestigungsmittel.GetType.AssemblyQualifiedName)
                Me.Befestigungsmittel.WriteXml(writer)
                writer.WriteEndElement()

            End If

            If Me.Modul IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_MODUL)
                ' The module is tagged with its type as well, but the reader ignores that name and
                ' creates a PVModul.
                writer.WriteAttributeString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2228), Me.Modul.GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Klemme IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_KLEMME)
                writer.WriteAttributeString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(2228), Me.Klemme.GetType.AssemblyQualifiedName)
                Me.Klemme.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Holzschraube IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_HOLZSCHRAUBE)
                Me.Holzschraube.WriteXml(writer)
                writer.WriteEndElement()
            End If

            ' Always written, straight from the field, so the flag round-trips even when no wood
            ' screw is set.
            writer.WriteElementString(c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV, XmlConvert.ToString(m_HolzschraubeAktiv))

        End Sub

#End Region

#Region "Berechnungen"

        Public Overrides Function Equals(ByVal other As Object) As Boolean _
            Implements System.IEquatable(Of Object).Equals

            ' Delegates to the shared overload so that the instance comparison and the static
            ' comparison follow the same rules.
            Return Basis.Equals(Me, CObj(other))

        End Function

        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim l_Dieses, l_Anderes As Basis

            ' The same reference, including two Nothing values, counts as equal.
            If p1 Is p2 Then
                Return True
            End If

            ' Exactly one side Nothing means unequal.
            If (p1 Is Nothing AndAlso p2 IsNot Nothing) OrElse (p1 IsNot Nothing AndAlso p2 Is Nothing) Then
                Return False
            End If

            ' The runtime types must match exactly, so two different rack subclasses with
            ' identical values are unequal.
            If Not p1.GetType.Equals(p2.GetType) Then
                Return False
            End If

            ' Two non-null objects of the same type that is not a Basis are reported equal at this
            ' point, without any further comparison.
            If TypeOf p1 Is Basis Then
                l_Dieses = DirectCast(p1, Basis)
                ' in andere casten, wenn möglich
                l_Anderes = DirectCast(p2, Basis)
            Else
                Return True
            End If

            ' Each reference member follows the same pattern: both Nothing is equal, one Nothing
            ' is unequal, and otherwise the member's own comparison decides.
            If l_Dieses.Befestigungsmittel Is Nothing AndAlso l_Anderes.Befestigungsmittel Is Nothing Then
                ' all good 
            ElseIf l_Dieses.Befestigungsmittel Is Nothing OrElse l_Anderes.Befestigungsmittel Is Nothing Then
                Return False
            ElseIf Not Galnelio.Artikel.Haken.Equals(l_Dieses.Befestigungsmittel, l_Anderes.Befestigungsmittel) Then
                Return False
            End If

            If l_Dieses.Modul Is Nothing AndAlso l_Anderes.Modul Is Nothing Then
                ' all good
            ElseIf l_Dieses.Modul Is Nothing OrElse l_Anderes.Modul Is Nothing Then
                Return False
            ElseIf Not l_Dieses.Modul.Equals(l_Anderes.Modul) Then
                Return False
            End If

            If l_Dieses.Klemme Is Nothing AndAlso l_Anderes.Klemme Is Nothing Then
                ' all good
            ElseIf l_Dieses.Klemme Is Nothing OrElse l_Anderes.Klemme Is Nothing Then
                Return False
            ElseIf Not Renvotro.Artikel.Klemme.Equals(l_Dieses.Klemme, l_Anderes.Klemme) Then
                Return False
            End If

            ' Decimal comparison is by value, so 0.8 and 0.80 count as equal.
            If Not l_Dieses.Winddruck_kN_pro_m2 = l_Anderes.Winddruck_kN_pro_m2 Then
                Return False
            End If

            If Not l_Dieses.SchneelastAmBoden_kN_pro_m2 = l_Anderes.SchneelastAmBoden_kN_pro_m2 Then
                Return False
            End If

            ' Uses the <> operator that Schraube provides for two screws.
            If l_Dieses.Holzschraube <> l_Anderes.Holzschraube Then
                Return False
            End If

            If Not l_Dieses.HolzschraubeAktiv = l_Anderes.HolzschraubeAktiv Then
                Return False
            End If

            ' The pitch is compared last; reaching this line means every other member already
            ' matched.
            Return l_Dieses.Dachneigung_Grad = l_Anderes.Dachneigung_Grad
        End Function

        ''' <summary>
        ''' platziert execlusiv die nach dem Montageprinzip definierten grundmodule. Dies ist besonders wichtig, wenn der Anzubauende Modulblock erst im
        ''' Zeichenfall geräumig gemacht werden kann.
        ''' </summary>
        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
            ' The base implementation places nothing and reports False; the method is Overridable.
            Return False
        End Function

        ''' <summary>
        ''' fügt zu einer vom Montage- Quer- Hochkantprinzip abhängig vorhandenen Modulblock ein Modul an. Es muss sichergestelt sein, dass ein modul angebaut werden kann.
        ''' Daher sollte immer zuerst gecheckt werden, ob eine gewisse Anzahl an modulen angebaut werden kann.
        ''' </summary>
        ''' <param name="p_richtung">in welche Richtung soll ein anbau erfolgen</param>
        ''' <param name="p_anZahlAnzubauenderModule">Wie viele Module sollen angebaut werden?</param>
        ''' <param name="roofElemente">Bereits auf dem Dach plazierte Elemente</param>
        Public Overridable Function addModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer, roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul
            ' The base adds no module and reports False; the method is Overridable.
            Return False
        End Function

        ''' <summary>
        ''' Errechnet die Modulhöhe anhand des Winkels und der Quer- bzw Hochkantmontage.
        ''' </summary>
        Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            ' Upright mounting uses the module length as the height and sideways mounting uses its
            ' width: Laenge_mm 1650 gives 1.65 m upright.
            If Me.Modul Is Nothing Then
                Return 0.0
            Else
                If p_Hochkant Then
                    Return Modul.Laenge_mm / 1000

                Else
                    Return Modul.Breite_mm / 1000

                End If
            End If
        End Function

        ''' <summary>
        ''' errechnet die Modulbreite anhand des Montageprikzips
        ''' </summary>
        Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            ' The mirror image of getModulHoehe_m: upright uses the width and sideways uses the
            ' length, so the two together form the footprint.
            If Me.Modul Is Nothing Then
                Return 0.0
            Else
                If p_Hochkant Then
                    Return Modul.Breite_mm / 1000

                Else
                    Return Modul.Laenge_mm / 1000

                End If
            End If
        End Function

#End Region

#Region "StücklistenFun"

        ''' <summary>
        ''' diese methode dient der ermittlung der bauteile des gestellsystems. Basis liefert die meisten bauteile. Alle weiteren stuecklistenmethoden sind in ihren bauteilgruppen
        ''' dier new'd werden
        ''' </summary>
        Public Overridable Function getStueckliste(p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.getStueckliste
            ' erst mal haken, klemmen, und bedarfslist item.. subs bekommen alles mit diesem
            Dim l_RueckGabeList As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            ' The drawing argument is cast with DirectCast, so anything other than a Dachzeichnung
            ' throws InvalidCastException.
            Dim l_Artikel As Galnelio.Artikel.Artikel
            Dim l_Inventar As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
            Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
            Dim l_AnzahlHaken As Double
            l_Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            ' The demand list supplies the counted fixings and rails; without it the method
            ' returns an empty list.
            l_Inventar = l_Dachzeichnung.BedarfsListe

            If l_Inventar Is Nothing Then
                Return l_RueckGabeList
            End If

            l_Artikel = Nothing

            ' wenn zu wenig haken gerechnet wurden wird die anzahl gesetzer hakenvn den roofareas genommen 
            l_AnzahlHaken = 0

            ' When the demand list and the drawing disagree on the number of hooks, the count of
            ' hooks actually placed in the drawing is used.
            If l_Inventar.AnzahlBefestigungsmittel_St <> l_Dachzeichnung.getAnzahlGesetzterHaken Then
                l_AnzahlHaken = l_Dachzeichnung.getAnzahlGesetzterHaken
            Else
                l_AnzahlHaken = l_Inventar.AnzahlBefestigungsmittel_St
            End If

            ' nur machen wann gewünscht
            If l_AnzahlHaken > 0 AndAlso Befestigungsmittel IsNot Nothing Then

                ' The hook article itself, in the counted quantity.
                l_RueckGabeList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlHaken), 1, CType(Befestigungsmittel, Galnelio.Artikel.Artikel), l_Dachzeichnung.ID))

                ' Hooks suited to that roof covering get one extra database article per hook; a
                ' lookup that finds nothing adds no line.
                If Befestigungsmittel.GeeigneteDacheindeckungstypen.Contains(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ) Then
                    ' wenn Biberschwanz, dann noch tafelniete dazu
                    Dim l_Haken = Datenbank.ModDatenbank.GetDatabaseHaken(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(361710))
                    If l_Haken IsNot Nothing Then
                        l_RueckGabeList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlHaken), 1, CType(l_Haken, Galnelio.Artikel.Artikel), l_Dachzeichnung.ID))
                    End If

                Else
                    ' The two Chronos clamp systems get a single screw article, in the same
                    ' quantity as the hooks.
                    If TypeOf Me Is ZweilagigesKlemmsystemChronos OrElse TypeOf Me Is EinlagigesKlemmsystemChronos Then
                        Dim l_AnzahlSchrauben = l_Dachzeichnung.BedarfsListe.ListeQuerMontageSchienen.Count * 2
                        l_AnzahlSchrauben += l_Dachzeichnung.BedarfsListe.ListeGrundMontageSchienen.Count * 2
                        l_AnzahlSchrauben += l_Inventar.AnzahlDerSchnittpunkteDerSchienen * 2

                        l_Artikel = Datenbank.ModDatenbank.GetDatabaseSchrauben(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(484990))
                        If l_Artikel IsNot Nothing Then
                            l_RueckGabeList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlHaken), 1, l_Artikel, l_Dachzeichnung.ID))
                        End If

                    Else
                        ' Every other system gets two screw articles, each in the hook quantity;
                        ' an article missing from the database is left out.
                        l_Artikel = Datenbank.ModDatenbank.GetDatabaseSchrauben(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485010))
                        If l_Artikel IsNot Nothing Then
                            l_RueckGabeList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlHaken), 1, l_Artikel, l_Dachzeichnung.ID))
                        End If

                        ' The second screw article, added in the same way and with the same hook
                        ' quantity.
                        l_Artikel = Datenbank.ModDatenbank.GetDatabaseSchrauben(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485030))
                        If l_Artikel IsNot Nothing Then
                            l_RueckGabeList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlHaken), 1, l_Artikel, l_Dachzeichnung.ID))
                        End If
                    End If
                End If

                ' Two wood screws per hook: 40 hooks give 80 screws.
                If Holzschraube IsNot Nothing AndAlso HolzschraubeAktiv Then
                    l_RueckGabeList.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlHaken * 2), 1, CType(Holzschraube, Galnelio.Artikel.Artikel), l_Dachzeichnung.ID))
                End If

            End If

            Return l_RueckGabeList
        End Function

        ''' <summary>
        ''' diese methode kann von haken, dachelelemente und andere schienen-ähnliche bauteile verwendet werden. dachelemte rechnen - sofern dies ausgewählt ist - die rand schirnen
        ''' wie montage schienen.Diese sind immer vom anstellwinkel abhängig
        ''' </summary>
        Protected Sub getSchienen(ByRef r_Bill As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), p_aktuellerSchienentyp As Typ.Schienentyp, p_DachID As Integer)
            ' Adds rail bars and substructure parts for one rail type to r_Bill. Bars are counted
            ' per demand-list item, and one combined substructure line is added at the end.
            Dim l_UnterkonstruktionAllg As String
            Dim l_AnzahlUnterkonstruktionen As Integer
            Dim l_AnzahlBohrungenProUnterkonstruktion As Integer
            Dim l_ListeGeeigneteSchienenTyp As List(Of Renvotro.Artikel.Schiene)
            Dim l_DatenbankArtikelSchiene As Renvotro.Artikel.Schiene
            Dim l_Unterkonstruktion As Unterkonstruktion

            ' Adds nothing when the rail type is Nothing, the bill is Nothing or the rail list is
            ' empty.
            If Not p_aktuellerSchienentyp Is Nothing Then
                If r_Bill Is Nothing Then
                    Exit Sub
                End If
                If p_Schienen Is Nothing Then
                    Exit Sub
                End If
                If p_Schienen.Count = 0 Then
                    Exit Sub
                End If
                ' verwendete Schienen durchgehen und liste addimieren
                l_AnzahlUnterkonstruktionen = 0
                l_AnzahlBohrungenProUnterkonstruktion = 0

                l_UnterkonstruktionAllg = ""
                ' Each case compares against a rail type fetched from the database by key; the
                ' first case that matches is used, and an unmatched type adds nothing.
                Select Case p_aktuellerSchienentyp
                    Case Datenbank.ModDatenbank.GetDatabase_Schienentyp(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(162762)) ' SBS 1-lagig
                        l_ListeGeeigneteSchienenTyp = Datenbank.ModDatenbank.GetDatabaseSchienenVomTyp(p_aktuellerSchienentyp)
                        For Each l_Schienenposten As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                            ' Verpackungseinheit is divided by 1000 to get metres: 13000 gives 13
                            ' m.
                            Dim l_AnzahlMeterProStange As Decimal = l_Schienenposten.Verpackungseinheit / 1000
                            If Not l_ListeGeeigneteSchienenTyp Is Nothing AndAlso l_ListeGeeigneteSchienenTyp.Count > 0 Then
                                ' kleinste Stangenlänge ermitteln
                                Dim l_AnzahlStangen As Decimal = CDec(Math.Ceiling(l_AnzahlMeterProStange / 6.1))
                                l_DatenbankArtikelSchiene = Datenbank.ModDatenbank.GetDatabaseSchiene(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(361392))
                                Dim l_AllerResteAddiert As Decimal = CDec(l_AnzahlMeterProStange - (l_AnzahlStangen * 6.1))

                                ' The number of bars is the rail length divided by 6.1 m, rounded
                                ' up: 13 m gives 2.13 and so 3 bars, and with Anzahl 2 that makes
                                ' 6 bars on the bill.
                                If l_AnzahlStangen > 0 Then
                                    r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlStangen * l_Schienenposten.Anzahl), 1, CType(l_DatenbankArtikelSchiene, Galnelio.Artikel.Artikel), p_DachID))
                                End If

                                ' Joint parts are counted only when a rail needs more than one
                                ' bar: 3 bars times Anzahl 2 adds 6, while a 5 m rail that fits on
                                ' one bar adds none.
                                If l_AnzahlStangen > 1 Then
                                    l_AnzahlUnterkonstruktionen += l_AnzahlStangen * l_Schienenposten.Anzahl
                                End If

                                l_AnzahlBohrungenProUnterkonstruktion += l_Schienenposten.Anzahl * 2
                            End If
                        Next
                        l_UnterkonstruktionAllg = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485050)
                    Case Datenbank.ModDatenbank.GetDatabase_Schienentyp(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(480406)) ' SBS Z-Lagig
                        l_ListeGeeigneteSchienenTyp = Datenbank.ModDatenbank.GetDatabaseSchienenVomTyp(p_aktuellerSchienentyp)
                        For Each l_Schienenposten As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                            Dim l_AnzahlMeterProStange As Decimal = l_Schienenposten.Verpackungseinheit / 1000
                            If Not l_ListeGeeigneteSchienenTyp Is Nothing AndAlso l_ListeGeeigneteSchienenTyp.Count > 0 Then
                                ' kleinste Stangenlänge ermitteln
                                Dim l_AnzahlStangen As Decimal = CDec(Math.Ceiling(l_AnzahlMeterProStange / 6.1))
                                l_DatenbankArtikelSchiene = Datenbank.ModDatenbank.GetDatabaseSchiene(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(361440))
                                Dim l_AllerResteAddiert As Decimal = CDec(l_AnzahlMeterProStange - (l_AnzahlStangen * 6.1))

                                If l_AnzahlStangen > 0 Then
                                    r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlStangen * l_Schienenposten.Anzahl), 1, CType(l_DatenbankArtikelSchiene, Galnelio.Artikel.Artikel), p_DachID))
                                End If

                                If l_AnzahlStangen > 1 Then
                                    l_AnzahlUnterkonstruktionen += l_AnzahlStangen * l_Schienenposten.Anzahl
                                End If

                                l_AnzahlBohrungenProUnterkonstruktion += l_Schienenposten.Anzahl * 2
                            End If
                        Next
                        l_UnterkonstruktionAllg = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485050)
                    Case Datenbank.ModDatenbank.GetDatabase_Schienentyp(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(162802)) ' SBS Querschiene
                        l_ListeGeeigneteSchienenTyp = Datenbank.ModDatenbank.GetDatabaseSchienenVomTyp(p_aktuellerSchienentyp)
                        For Each l_Schienenposten As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                            Dim l_AnzahlMeterProStange As Decimal = l_Schienenposten.Verpackungseinheit / 1000
                            If Not l_ListeGeeigneteSchienenTyp Is Nothing AndAlso l_ListeGeeigneteSchienenTyp.Count > 0 Then
                                ' kleinste Stangenlänge ermitteln
                                Dim l_AnzahlStangen As Decimal = CDec(Math.Ceiling(l_AnzahlMeterProStange / 6.1))
                                l_DatenbankArtikelSchiene = Datenbank.ModDatenbank.GetDatabaseSchiene(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(362004))
                                Dim l_AllerResteAddiert As Decimal = CDec(l_AnzahlMeterProStange - (l_AnzahlStangen * 6.1))

                                If l_AnzahlStangen > 0 Then
                                    r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlStangen * l_Schienenposten.Anzahl), 1, CType(l_DatenbankArtikelSchiene, Galnelio.Artikel.Artikel), p_DachID))
                                End If

                                ' For this rail type every bar counts toward the substructure,
                                ' including a rail that fits on a single bar.
                                l_AnzahlUnterkonstruktionen += l_AnzahlStangen * l_Schienenposten.Anzahl

                                l_AnzahlBohrungenProUnterkonstruktion += l_Schienenposten.Anzahl * 2
                            End If
                        Next
                        l_UnterkonstruktionAllg = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485070)


                    Case Datenbank.ModDatenbank.GetDatabase_Schienentyp(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(480446)) ' Chronos Schiene
                        ' The Chronos rail counts every bar toward the substructure, just like the
                        ' cross rail.
                        l_AnzahlBohrungenProUnterkonstruktion = 0

                        l_ListeGeeigneteSchienenTyp = Datenbank.ModDatenbank.GetDatabaseSchienenVomTyp(p_aktuellerSchienentyp)
                        For Each l_Schienenposten As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                            Dim l_AnzahlMeterProStange As Decimal = l_Schienenposten.Verpackungseinheit / 1000
                            If Not l_ListeGeeigneteSchienenTyp Is Nothing AndAlso l_ListeGeeigneteSchienenTyp.Count > 0 Then
                                ' kleinste Stangenlänge ermitteln
                                Dim l_AnzahlStangen As Decimal = CDec(Math.Ceiling(l_AnzahlMeterProStange / 6.1))
                                l_DatenbankArtikelSchiene = Datenbank.ModDatenbank.GetDatabaseSchiene(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(361752))

                                Dim l_AllerResteAddiert As Decimal = CDec(l_AnzahlMeterProStange - (l_AnzahlStangen * 6.1))

                                If l_AnzahlStangen > 0 Then
                                    r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlStangen * l_Schienenposten.Anzahl), 1, CType(l_DatenbankArtikelSchiene, Galnelio.Artikel.Artikel), p_DachID))
                                End If


                                l_AnzahlUnterkonstruktionen += l_AnzahlStangen * l_Schienenposten.Anzahl

                            End If
                        Next

                        l_UnterkonstruktionAllg = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485090)
                End Select
                ' One substructure line with the summed count is added once, after the loop. Each
                ' matching case sets the article key, so an unmatched type, with its key still
                ' empty, adds nothing.
                If l_AnzahlUnterkonstruktionen > 0 AndAlso l_UnterkonstruktionAllg <> "" Then
                    l_Unterkonstruktion = Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion(l_UnterkonstruktionAllg)
                    If Not l_Unterkonstruktion Is Nothing Then
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_AnzahlUnterkonstruktionen), 1, CType(l_Unterkonstruktion, Galnelio.Artikel.Artikel), p_DachID))
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Counts how many bars of stangenlaenge_m are needed to cut all the remnant lengths. The
        ''' list must hold at least one entry, because an empty list makes Item(0) throw.
        ''' </summary>
        Protected Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, restlaengen As List(Of Decimal)) As Integer
            Dim l_Rueckgabe As Integer = 0
            ' Works on a copy, so the caller's list stays unchanged.
            Dim l_AktuelleListe As New List(Of Decimal)(restlaengen)

            Do
                'erster Fall - Rest ist zu lange für eine weitere Abdeckung
                If l_AktuelleListe.Count = 1 Then
                    l_Rueckgabe += 1
                    l_AktuelleListe.RemoveAt(0)
                Else
                    'Liste zum Entfernen der verwendeten Abschnitte
                    Dim l_zuEntfernen As List(Of Integer) = New List(Of Integer)
                    'aktuelle Länge festlegen, damit die erste Schiene ggf. mithilfe des folgenden Codes entfernt wird
                    Dim l_AktuelleLaenge As Decimal = l_AktuelleListe.Item(0)
                    'Den ersten Eintrag der Liste eintragen
                    l_zuEntfernen.Add(0)
                    'alle weiteren Einträge der Liste testen

                    For i As Integer = 1 To l_AktuelleListe.Count - 1
                        ' First-fit in list order: each later piece is added to the current bar as
                        ' long as the running total stays within the bar length.
                        If l_AktuelleLaenge + l_AktuelleListe.Item(i) <= stangenlaenge_m Then
                            l_AktuelleLaenge += l_AktuelleListe.Item(i)
                            l_zuEntfernen.Add(i)
                        End If
                    Next
                    'Ein Element aus der Liste lässt sich immer entfernen
                    l_Rueckgabe += 1
                    ' Removing from the highest index down keeps the lower indices still to be
                    ' removed valid.
                    For i As Integer = l_zuEntfernen.Count - 1 To 0 Step -1
                        l_AktuelleListe.RemoveAt(l_zuEntfernen.Item(i))
                    Next
                End If

                ' Every pass removes at least the first piece, so the loop ends.
                If l_AktuelleListe.Count = 0 Then Exit Do

            Loop

            ' With a bar of 6.1 and pieces 4, 3, 2 and 1.5, the first bar takes 4 + 2 and the
            ' second takes 3 + 1.5, so the result is 2.
            Return l_Rueckgabe

        End Function

#End Region
#Region "Klemmen"

        ''' <summary>
        ''' Looks up the required hooks per square metre in the hook's load table; the result is 0
        ''' when there is no hook, no table or no table values.
        ''' </summary>
        Public Function getHakenProQm() As Decimal
            Dim l_HakenProQm As Double
            l_HakenProQm = 0.0

            If Not Befestigungsmittel Is Nothing AndAlso
               Not Befestigungsmittel.StatikWerteTabelle Is Nothing AndAlso
               Not Befestigungsmittel.StatikWerteTabelle.Werte Is Nothing AndAlso
               Befestigungsmittel.StatikWerteTabelle.Werte.Count > 0 Then

                ' The lookup uses the roof pitch, the upright module height and the wind and snow
                ' loads, in that argument order.
                l_HakenProQm = Befestigungsmittel.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad,
                                    Me.getModulHoehe_m(True),
                                    Me.Winddruck_kN_pro_m2,
                                    Me.SchneelastAmBoden_kN_pro_m2)
            End If

            ' The table returns a Double, which is converted to Decimal for the caller.
            Return CDec(l_HakenProQm)
        End Function

        ''' <summary>
        ''' liefert einen boolschen wert ob im modulfeld mittel und endklemmen benötigt werden.
        ''' </summary>
        Public Function gibtEsMittelUndEndKlemmen() As Boolean

            ' The version flag comes from the current clamp and stays False when no clamp is set.
            Dim l_version2 As Boolean = False

            If Me.Klemme Is Nothing Then

            Else
                l_version2 = Me.Klemme.istVersion2
            End If

            ' Modul must be set before this is called, since the clamp search reads its frame type
            ' and thickness.
            Dim l_Klemme As Klemme = Me.getEndKlemme(Me.Modul, False)

            If Not l_Klemme Is Nothing Then
                ' True only when both an end clamp and a middle clamp of the same version exist
                ' for the module; Chronos matching is not used here.
                l_Klemme = Me.getMittelKlemme(Me.Modul, l_version2, False)

                If Not l_Klemme Is Nothing Then
                    Return True
                End If

            End If

            Return False

        End Function

        ''' <summary>
        ''' Returns the first clamp in database order that fits as an end clamp, or Nothing.
        ''' </summary>
        Public Function getEndKlemme(p_PVModul As PVModul, _isChronos As Boolean) As Klemme

            For Each l_Klemme As Klemme In Datenbank.ModDatenbank.GetDatabaseKlemmen
                ' In Chronos mode the clamp with the fixed article number is returned as soon as
                ' the scan reaches it, before any other check.
                If _isChronos AndAlso l_Klemme.Artikelnummer = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485110) Then
                    Return l_Klemme
                End If

                ' Apart from that Chronos match, only clamps marked as available are considered.
                If l_Klemme.ArtikelIstVerfuegbar Then
                    If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                        If l_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN AndAlso Galnelio.Typ.KlemmenArt.Equals(l_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                            ' The thickness must lie within the clamp's inclusive range. Because
                            ' this test also requires _isChronos to be False, a framed module
                            ' never matches here in Chronos mode.
                            If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm AndAlso Not _isChronos AndAlso p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                                Return l_Klemme
                            End If
                        End If
                    ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                        ' Frameless modules match any available frameless end clamp, with no
                        ' thickness check.
                        If Galnelio.Typ.KlemmenArt.Equals(l_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso l_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                            Return l_Klemme
                        End If
                    End If
                End If
            Next

            ' Nothing when no clamp in the list fits.
            Return Nothing

        End Function

        ''' <summary>
        ''' The screw steps up with module thickness in 5 mm bands up to 50 mm: a 38 mm module takes
        ''' the second article of its version. Modules thicker than 50 mm match no band and get
        ''' Nothing.
        ''' </summary>
        Public Function getMittelKlemmeZylinderKopfschrauben(p_PVModul As PVModul, _version2 As Boolean) As Schraube

            If _version2 Then
                If p_PVModul.Dicke_mm <= 35D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13021046")
                If p_PVModul.Dicke_mm <= 40D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13021047")
                If p_PVModul.Dicke_mm <= 45D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13086073")
                If p_PVModul.Dicke_mm <= 50D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13086074")
            Else
                If p_PVModul.Dicke_mm <= 35D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13086073")
                If p_PVModul.Dicke_mm <= 40D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13086074")
                If p_PVModul.Dicke_mm <= 45D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13021119")
                If p_PVModul.Dicke_mm <= 50D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13021120")
            End If

        End Function

        ''' <summary>
        ''' The same thickness bands as the middle-clamp screws, with one fixed set of articles and
        ''' Nothing above 50 mm.
        ''' </summary>
        Public Function getEndKlemmeZylinderKopfschrauben(p_PVModul As PVModul) As Schraube
            If p_PVModul.Dicke_mm <= 35D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13021118")
            If p_PVModul.Dicke_mm <= 40D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13021119")
            If p_PVModul.Dicke_mm <= 45D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13086074")
            If p_PVModul.Dicke_mm <= 50D Then Return Datenbank.ModDatenbank.GetDatabaseSchrauben("13086075")
        End Function

        ''' <summary>
        ''' The same scan as getEndKlemme, but for middle clamps, and the clamp's version flag must
        ''' also match _version2.
        ''' </summary>
        Public Function getMittelKlemme(p_PVModul As PVModul, _version2 As Boolean, _isChronos As Boolean) As Klemme

            For Each l_Klemme As Klemme In Datenbank.ModDatenbank.GetDatabaseKlemmen
                If _isChronos AndAlso l_Klemme.Artikelnummer = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(485330) Then
                    Return l_Klemme
                End If

                If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                    If l_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN AndAlso Galnelio.Typ.KlemmenArt.Equals(l_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                        If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm AndAlso Not _isChronos AndAlso p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                            ' For a framed module, a clamp that matches in every other way is
                            ' still passed over when its version differs.
                            If _version2 = l_Klemme.istVersion2 Then ' nur die richtige version
                                Return l_Klemme
                            End If
                        End If
                    End If
                ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                    If Galnelio.Typ.KlemmenArt.Equals(l_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso l_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                        If _version2 = l_Klemme.istVersion2 Then ' nur die richtige version
                            Return l_Klemme
                        End If
                    End If
                End If

            Next

            ' Nothing when no clamp in the list fits.
            Return Nothing

        End Function

        Protected Function getSchraubeRahmenKlemmen(p_PVModul As PVModul, p_istEndklemme As Boolean) As Renvotro.Artikel.Schraube
            Dim l_rueckgabe As Renvotro.Artikel.Schraube = Nothing


            Return l_rueckgabe
        End Function

#End Region

#Region "Latent am arsch"

        ''' <summary>
        ''' Gibt an, ob an der aktuellen stelle ein element einer Reihe, wie diese vom Gestellsystem vorgegeben ist, anzubauen ist, oder ob die Reihe abzuschliessen ist, wenn das
        ''' Dach nicht ausreicht oder m2- Vorgaben nicht erfüllt worden sind. Z.B. Cantoflex.
        ''' </summary>

        Public Overridable Function addReiheCondition(ByVal p_ModulfeldPositionIndex As Galnelio.Typ.ModulfeldPositionIndex, ByVal p_Dach As Object) As Boolean
            ' The base never stops a row, so addReiheCondition is True for every position and
            ' roof; the method is Overridable.
            Return True

        End Function

#End Region

    End Class

End Namespace
