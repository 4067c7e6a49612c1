' Holds the layout and mounting data of one module field on a roof drawing and reads that data
' back from XML. ReadXml walks the child elements of the field's own element, hands an embedded
' Item element to the base class, stores each known value in its backing field or property and
' skips unknown elements. The module size and the module spacing are built only after the loop has
' reached the closing tag. The properties are plain accessors over the fields, and the four
' millimetre edge values are never set by ReadXml. wandleAlteModulfelderInDZDLLModulfelder copies
' a subset of the data into a new Galnelio.Dachzeichnung.Data.Modulfield.
Imports PVScout.Dachzeichnung.Data
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Drawing
Imports Galnelio.Dachzeichnung

Namespace PVscout.Dachzeichnung.Data

    ''' <summary>
    ''' Shared data such as Name and the corner point list come from Item, and Item also reads its
    ''' own XML subtree.
    ''' </summary>
    Public Class Modulfield
        Inherits Item

        ''' <summary>
        ''' A public field with no property, filled from the Spannweite_m element;
        ''' wandleAlteModulfelderInDZDLLModulfelder does not copy it.
        ''' </summary>
        Public Spannweite_m As Single

#Region " Member "
        Private m_ID As Integer


        ''' <summary>
        ''' Module counts are stored as read, with no range check, and stay 0 when their element is
        ''' missing.
        ''' </summary>
        Private m_PVModuleNebeneinander As Integer
        Private m_PVModuleUebereinander As Integer

        Private m_Breite_m As Single
        Private m_Tiefe_m As Single

        Private m_PositionHorizontal_m As Single
        Private m_PositionVertikal_m As Single

        'Kragarme
        Private m_KragarmLinks_m As Single
        Private m_KragarmOben_m As Single
        Private m_KragarmRechts_m As Single
        Private m_KragarmUnten_m As Single

        ''' <summary>
        ''' Backs AnzahlDachhaken_St; the XML element is named AnzahlDachhaken_St, not after this
        ''' field.
        ''' </summary>
        Private m_anZahlDachhaken_St As Integer

        ''' <summary>
        ''' The four rail flags are set through their properties in ReadXml, but those properties
        ''' only write these fields, so the effect is the same as a direct assignment.
        ''' </summary>
        Private m_SchienenLinksVerlaengert As Boolean
        Private m_SchienenRechtsVerlaengert As Boolean
        Private m_SchienenObenVerlaengert As Boolean
        Private m_SchienenUntenVerlaengert As Boolean

        ''' <summary>
        ''' Width comes from the AbstandDerModule_Breite element and Height from
        ''' AbstandDerModule_Hoehe, and both are combined only at the end of ReadXml.
        ''' </summary>
        Private m_AbstandDerModule_mm As Drawing.Size
        ''' <summary>
        ''' The only metre value held as Decimal; ReadXml parses it with XmlConvert.ToDecimal.
        ''' </summary>
        Private m_AbstandDerStuetzwinkel_m As Decimal
        Private m_IstHochformat As Boolean
        ''' <summary>
        ''' Built from the ModulAbmessungen_Breite and ModulAbmessungen_Hoehe elements once reading
        ''' has finished.
        ''' </summary>
        Private m_ModulAbmessungen_mm As Drawing.Size

        Private m_Hakenname As String
        ''' <summary>
        ''' These fields are public and also wrapped by properties, so code can write them either
        ''' way and both write the same storage.
        ''' </summary>
        Public m_IstHakenVerstaerkt As Boolean
        Public m_Stuetzenname As String
        Public m_AnzahlDachhakenProM2 As Single
        Public m_MaxAbstandZwischenHaken_m As Single

        Public m_MitAufsitz As Boolean
#End Region

        ''' <summary>
        ''' ReadXml reads past the Gestellsystem element without using its content, so this
        ''' reference keeps whatever value it had before reading.
        ''' </summary>
        Private m_Gestellsystem As BaseGestellsystem

        ''' <summary>
        ''' Edge coordinates in millimetres, kept apart from the metre-based position and size
        ''' values; no shown code computes them.
        ''' </summary>
        Private m_Left_mm As Single
        Private m_Top_mm As Single
        Private m_Right_mm As Single
        Private m_Bottom_mm As Single

        ''' <summary>
        ''' Set only through DachID; ReadXml has no case for it.
        ''' </summary>
        Private m_DachID As Single

#Region " IXmlSerializable Member "
        ''' <summary>
        ''' Returning Nothing is the usual result of GetSchema when IXmlSerializable reading and
        ''' writing are handled by hand.
        ''' </summary>
        Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Expects the reader to be on this field's start element and leaves it after the matching
        ''' end element; child elements may come in any order.
        ''' </summary>
        Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)

            Try
                ' h, b, heightM and widthM start at 0, so a missing dimension element gives a size
                ' of 0 in that direction.
                Dim h As Integer
                Dim b As Integer
                Dim elementName As String
                Dim heightM As Single
                Dim widthM As Single
                Dim startElementName As String

                ' An empty element such as <Modulfield/> is consumed whole and leaves every field
                ' unchanged.
                Dim isEmpty As Boolean = reader.IsEmptyElement
                If isEmpty Then
                    reader.ReadElementString()
                    Return
                End If

                ' The name is kept so that the loop below can recognise the closing tag of this
                ' element, rather than the closing tag of a child.
                elementName = reader.LocalName
                reader.ReadStartElement(elementName)

                ' Each branch either consumes a whole child element or advances by one node, so
                ' every pass moves the reader forward.
                While Not (reader.LocalName = elementName And reader.NodeType = XmlNodeType.EndElement)
                    If reader.NodeType = XmlNodeType.Element Then
                        startElementName = reader.LocalName
                        Select Case startElementName
                            Case "Item"
                                ' The base class reads the Item subtree, which can appear at any
                                ' position among the children.
                                MyBase.ReadXml(reader)
                            Case "ID"
                                m_ID = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "PVModuleNebeneinander"
                                m_PVModuleNebeneinander = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "PVModuleUebereinander"
                                m_PVModuleUebereinander = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "Breite_m"
                                m_Breite_m = XmlConvert.ToSingle(reader.ReadElementString)
                            'Kragarme
                            Case "KragarmLinks_m"
                                m_KragarmLinks_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "KragarmOben_m"
                                m_KragarmOben_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "KragarmRechts_m"
                                m_KragarmRechts_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "KragarmUnten_m"
                                m_KragarmUnten_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "PositionHorizontal_m"
                                m_PositionHorizontal_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "PositionVertikal_m"
                                m_PositionVertikal_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "Tiefe_m"
                                m_Tiefe_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "AnzahlDachhaken_St"
                                m_anZahlDachhaken_St = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "SchienenLinksVerlaengert"
                                SchienenLinksVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
                            Case "SchienenRechtsVerlaengert"
                                SchienenRechtsVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
                            Case "SchienenObenVerlaengert"
                                SchienenObenVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
                            Case "SchienenUntenVerlaengert"
                                SchienenUntenVerlaengert = XmlConvert.ToBoolean(reader.ReadElementString)
                            Case "AbstandDerStuetzwinkel_m"
                                m_AbstandDerStuetzwinkel_m = XmlConvert.ToDecimal(reader.ReadElementString)
                            Case "AbstandDerModule_Breite"
                                ' The value is parsed as Int32 and kept in a Single until the end;
                                ' for example "5" gives 5, then 5.0F, then CInt gives 5 again. A
                                ' text such as "5.5" makes ToInt32 throw, which sends control to
                                ' the Catch.
                                widthM = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "AbstandDerModule_Hoehe"
                                heightM = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "IstHochformat"
                                IstHochformat = XmlConvert.ToBoolean(reader.ReadElementString)
                            Case "ModulAbmessungen_Breite"
                                b = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "ModulAbmessungen_Hoehe"
                                h = XmlConvert.ToInt32(reader.ReadElementString)
                            Case "Hakenname"
                                m_Hakenname = reader.ReadElementString
                            Case "Stuetzenname"
                                m_Stuetzenname = reader.ReadElementString
                            Case "MitAufsitz"
                                m_MitAufsitz = XmlConvert.ToBoolean(reader.ReadElementString)
                            Case "Gestellsystem"
                                ' Reading the inner XML moves the reader past the whole element,
                                ' including any nested children, and the returned text is
                                ' discarded.
                                reader.ReadInnerXml()
                            Case "IstHakenVerstaerkt"
                                m_IstHakenVerstaerkt = XmlConvert.ToBoolean(reader.ReadElementString)
                            Case "AnzahlDachhakenProM2"
                                m_AnzahlDachhakenProM2 = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "MaxAbstandZwischenHaken_m"
                                m_MaxAbstandZwischenHaken_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Case "Spannweite_m"
                                ' The text is parsed as Decimal and then narrowed to Single; for
                                ' example "2.75" gives 2.75D and then 2.75F.
                                Spannweite_m = CSng(XmlConvert.ToDecimal(reader.ReadElementString))
                            Case Else
                                ' Any unknown child element is consumed so the loop can go on.
                                reader.ReadElementString()
                        End Select
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                End While

                ' The sizes are built here because their width and height come from separate
                ' elements. For example, a ModulAbmessungen_Breite of 1000 and a
                ' ModulAbmessungen_Hoehe of 1700 give Size(1000, 1700).
                ModulAbmessungen_mm = New Drawing.Size(b, h)
                AbstandDerModule_mm = New Drawing.Size(CInt(widthM), CInt(heightM))
                ' Consumes the closing tag so that the caller's reader stands on the next sibling
                ' node.
                reader.ReadEndElement()

            Catch ex As Exception
                ' Any exception is written to the console and then dropped. Values read before the
                ' failure stay set, while the two sizes stay unchanged unless the loop had already
                ' finished.
                Console.WriteLine("Fehler in Modulfield.ReadXml: " & ex.Message & " " & ex.StackTrace)
            End Try

        End Sub 'ReadXml

        Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        End Sub 'WriteXml

#End Region

#Region " Properties "

#Region " Vom Benutzer oder Algorithmus festgelegte Daten "

        ''' <summary>
        ''' Identifiziert ein ModulFeld auf der Dachzeichnung eindeutig
        ''' </summary>
        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal value As Integer)
                m_ID = value
            End Set
        End Property

        ''' <summary>
        ''' Anzahl der Module in diesem ModulField nebeneinander
        ''' </summary>
        Public Property PVModuleNebeneinander() As Integer
            Get
                Return m_PVModuleNebeneinander
            End Get
            Set(ByVal value As Integer)
                m_PVModuleNebeneinander = value
            End Set
        End Property

        ''' <summary>
        ''' Anzahl der Module in diesem ModulField übereinander
        ''' </summary>
        Public Property PVModuleUebereinander() As Integer
            Get
                Return m_PVModuleUebereinander
            End Get
            Set(ByVal value As Integer)
                m_PVModuleUebereinander = value
            End Set
        End Property

        ''' <summary>
        ''' Breite des ModulFields
        ''' </summary>
        Public Property Breite_m() As Single
            Get
                Return m_Breite_m
            End Get
            Set(ByVal value As Single)
                m_Breite_m = value
            End Set
        End Property

        ''' <summary>
        ''' Tiefe des ModulFields
        ''' </summary>
        Public Property Tiefe_m() As Single
            Get
                Return m_Tiefe_m
            End Get
            Set(ByVal value As Single)
                m_Tiefe_m = value
            End Set
        End Property

        ''' <summary>
        ''' Horizontale Position des ModulFields
        ''' </summary>
        Public Property PositionHorizontal_m() As Single
            Get
                Return m_PositionHorizontal_m
            End Get
            Set(ByVal value As Single)
                m_PositionHorizontal_m = value
            End Set
        End Property

        ''' <summary>
        ''' Vertikale Position des ModulFields
        ''' </summary>
        Public Property PositionVertikal_m() As Single
            Get
                Return m_PositionVertikal_m
            End Get
            Set(ByVal value As Single)
                m_PositionVertikal_m = value
            End Set
        End Property

        ''' <summary>
        ''' Kragarm Links
        ''' </summary>
        Public Property KragarmLinks_m() As Single
            Get
                Return m_KragarmLinks_m
            End Get
            Set(ByVal value As Single)
                m_KragarmLinks_m = value
            End Set
        End Property

        ''' <summary>
        ''' Kragarm Oben
        ''' </summary>
        Public Property KragarmOben_m() As Single
            Get
                Return m_KragarmOben_m
            End Get
            Set(ByVal value As Single)
                m_KragarmOben_m = value
            End Set
        End Property

        ''' <summary>
        ''' Kragarm Rechts
        ''' </summary>
        Public Property KragarmRechts_m() As Single
            Get
                Return m_KragarmRechts_m
            End Get
            Set(ByVal value As Single)
                m_KragarmRechts_m = value
            End Set
        End Property

        ''' <summary>
        ''' Kragarm Unten
        ''' </summary>
        Public Property KragarmUnten_m() As Single
            Get
                Return m_KragarmUnten_m
            End Get
            Set(ByVal value As Single)
                m_KragarmUnten_m = value
            End Set
        End Property

        ''' <summary>
        ''' Anzahl der Dachhaken
        ''' </summary>
        Public Property AnzahlDachhaken_St() As Integer
            Get
                Return m_anZahlDachhaken_St
            End Get
            Set(ByVal value As Integer)
                m_anZahlDachhaken_St = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt an, ob die Schiene Links verlängert werden soll
        ''' </summary>
        Public Property SchienenLinksVerlaengert() As Boolean
            Get
                Return m_SchienenLinksVerlaengert
            End Get
            Set(ByVal value As Boolean)
                m_SchienenLinksVerlaengert = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt an, ob die Schiene Rechts verlängert werden soll
        ''' </summary>
        Public Property SchienenRechtsVerlaengert() As Boolean
            Get
                Return m_SchienenRechtsVerlaengert
            End Get
            Set(ByVal value As Boolean)
                m_SchienenRechtsVerlaengert = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt an, ob die Schiene Oben verlängert werden soll
        ''' </summary>
        Public Property SchienenObenVerlaengert() As Boolean
            Get
                Return m_SchienenObenVerlaengert
            End Get
            Set(ByVal value As Boolean)
                m_SchienenObenVerlaengert = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt an, ob die Schiene Unten verlängert werden soll
        ''' </summary>
        Public Property SchienenUntenVerlaengert() As Boolean
            Get
                Return m_SchienenUntenVerlaengert
            End Get
            Set(ByVal value As Boolean)
                m_SchienenUntenVerlaengert = value
            End Set
        End Property

        ''' <summary>
        ''' Abstand der einzelnen Module
        ''' </summary>
        Public Property AbstandDerModule_mm() As Drawing.Size
            Get
                Return m_AbstandDerModule_mm
            End Get
            Set(ByVal value As Drawing.Size)
                m_AbstandDerModule_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Filled by ReadXml from AbstandDerStuetzwinkel_m and copied by the conversion method as a
        ''' Decimal.
        ''' </summary>
        Public Property AbstandDerStuetzwinkel_m() As Decimal
            Get
                Return m_AbstandDerStuetzwinkel_m
            End Get
            Set(ByVal value As Decimal)
                m_AbstandDerStuetzwinkel_m = value
            End Set
        End Property

        ''' <summary>
        ''' ReadXml assigns this property, not its backing field; the conversion method does not
        ''' copy it.
        ''' </summary>
        Public Property IstHochformat() As Boolean
            Get
                Return m_IstHochformat
            End Get
            Set(ByVal value As Boolean)
                m_IstHochformat = value
            End Set
        End Property

        ''' <summary>
        ''' ReadXml sets this property after parsing, so the value reflects both dimension elements
        ''' together.
        ''' </summary>
        Public Property ModulAbmessungen_mm() As Drawing.Size
            Get
                Return m_ModulAbmessungen_mm
            End Get
            Set(ByVal value As Drawing.Size)
                m_ModulAbmessungen_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the raw element text, with no parsing; the conversion method does not copy it.
        ''' </summary>
        Public Property Hakenname() As String
            Get
                Return m_Hakenname
            End Get
            Set(ByVal value As String)
                m_Hakenname = value
            End Set
        End Property

        Public Property IstHakenVerstaerkt() As Boolean
            Get
                Return m_IstHakenVerstaerkt
            End Get
            Set(ByVal value As Boolean)
                m_IstHakenVerstaerkt = value
            End Set
        End Property

        ''' <summary>
        ''' Also read as raw element text; it is not included in the conversion.
        ''' </summary>
        Public Property Stuetzenname() As String
            Get
                Return m_Stuetzenname
            End Get
            Set(ByVal value As String)
                m_Stuetzenname = value
            End Set
        End Property

        Public Property AnzahlDachhakenProM2() As Single
            Get
                Return m_AnzahlDachhakenProM2
            End Get
            Set(ByVal value As Single)
                m_AnzahlDachhakenProM2 = value
            End Set
        End Property

        Public Property MaxAbstandZwischenHaken_m() As Single
            Get
                Return m_MaxAbstandZwischenHaken_m
            End Get
            Set(ByVal value As Single)
                m_MaxAbstandZwischenHaken_m = value
            End Set
        End Property

        Public Property MitAufsitz() As Boolean
            Get
                Return m_MitAufsitz
            End Get
            Set(ByVal value As Boolean)
                m_MitAufsitz = value
            End Set
        End Property
        ''' <summary>
        ''' ReadXml never assigns this property, so it holds only what code sets directly.
        ''' </summary>
        Public Property Gestellsystem() As BaseGestellsystem
            Get
                Return m_Gestellsystem
            End Get
            Set(ByVal value As BaseGestellsystem)
                m_Gestellsystem = value
            End Set
        End Property
#End Region

#Region " Vom Algorithmus berechnete Daten "
        ''' <summary>
        ''' These four values are not read from XML and not copied by the conversion, so they keep
        ''' their values only within this object.
        ''' </summary>
        Public Property Left_mm() As Single
            Get
                Return m_Left_mm
            End Get
            Set(ByVal value As Single)
                m_Left_mm = value
            End Set
        End Property

        Public Property Top_mm() As Single
            Get
                Return m_Top_mm
            End Get
            Set(ByVal value As Single)
                m_Top_mm = value
            End Set
        End Property

        Public Property Right_mm() As Single
            Get
                Return m_Right_mm
            End Get
            Set(ByVal value As Single)
                m_Right_mm = value
            End Set
        End Property

        Public Property Bottom_mm() As Single
            Get
                Return m_Bottom_mm
            End Get
            Set(ByVal value As Single)
                m_Bottom_mm = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Identifiziert die Dachfläche, in der das ModulFeld liegt
        ''' </summary>
        Public Property DachID() As Single
            Get
                ' Declared as Single, unlike the Integer ID.
                Return m_DachID
            End Get
            Set(ByVal value As Single)
                m_DachID = value
            End Set
        End Property

#End Region

#Region " Konstrukturen "

        ''' <summary>
        ''' Default Kontruktor
        ''' </summary>
        Public Sub New()

            ' Runs the base constructor only; the fields of this class begin at 0, False or
            ' Nothing.
            MyBase.New()
        End Sub

#End Region

#Region " Von Modulfield zu DZDLL Modulfield "
        ''' <summary>
        ''' Builds a separate object of the other Modulfield type; changing the scalar values of one
        ''' object afterwards does not affect the other.
        ''' </summary>
        Public Function wandleAlteModulfelderInDZDLLModulfelder() As Galnelio.Dachzeichnung.Data.Modulfield
            Dim neuesModulfeld As New Galnelio.Dachzeichnung.Data.Modulfield()

            'nur bestimmte Eigenschaften werden übernommen
            neuesModulfeld.ID = Me.ID
            neuesModulfeld.Name = Me.Name

            ' The target list is created if it does not exist, so the Add calls below always have
            ' a list to add to.
            If neuesModulfeld.ListeEckpunkteVonLinksUnten_m Is Nothing Then
                neuesModulfeld.ListeEckpunkteVonLinksUnten_m = New System.Collections.Generic.List(Of System.Drawing.PointF)
            End If
            ' If this field has no corner list, the new field gets an empty list rather than
            ' Nothing.
            If Me.ListeEckpunkteVonLinksUnten_m IsNot Nothing Then
                For Each Eckpunkt As System.Drawing.PointF In Me.ListeEckpunkteVonLinksUnten_m
                    ' PointF is a structure, so each point is stored as a copy, and the two lists
                    ' can be changed independently.
                    neuesModulfeld.ListeEckpunkteVonLinksUnten_m.Add(Eckpunkt)
                Next
            End If

            ' Hakenname, Stuetzenname, IstHochformat, ModulAbmessungen_mm, the hook settings,
            ' Gestellsystem, the millimetre edges, DachID and Spannweite_m are left at the new
            ' object's own values.
            neuesModulfeld.PVModuleNebeneinander = Me.PVModuleNebeneinander
            neuesModulfeld.PVModuleUebereinander = Me.PVModuleUebereinander
            neuesModulfeld.Breite_m = Me.Breite_m
            neuesModulfeld.Tiefe_m = Me.Tiefe_m

            neuesModulfeld.PositionHorizontal_m = Me.PositionHorizontal_m
            neuesModulfeld.PositionVertikal_m = Me.PositionVertikal_m

            neuesModulfeld.KragarmLinks_m = Me.KragarmLinks_m
            neuesModulfeld.KragarmOben_m = Me.KragarmOben_m
            neuesModulfeld.KragarmRechts_m = Me.KragarmRechts_m
            neuesModulfeld.KragarmUnten_m = Me.KragarmUnten_m
            neuesModulfeld.AnzahlDachhaken_St = Me.AnzahlDachhaken_St
            neuesModulfeld.SchienenLinksVerlaengert = Me.SchienenLinksVerlaengert
            neuesModulfeld.SchienenObenVerlaengert = Me.SchienenObenVerlaengert
            neuesModulfeld.SchienenRechtsVerlaengert = Me.SchienenRechtsVerlaengert
            neuesModulfeld.SchienenUntenVerlaengert = Me.SchienenUntenVerlaengert
            neuesModulfeld.MitAufsitz = Me.MitAufsitz
            ' Size is a structure, so the spacing is copied by value.
            neuesModulfeld.AbstandDerModule_mm = Me.AbstandDerModule_mm
            neuesModulfeld.AbstandDerStuetzwinkel_m = Me.AbstandDerStuetzwinkel_m

            Return neuesModulfeld
        End Function
#End Region

    End Class 'Modulfield
End Namespace
