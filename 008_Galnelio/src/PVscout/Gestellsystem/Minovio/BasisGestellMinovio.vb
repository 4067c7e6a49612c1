' Provides the shared base for Minovio mounting systems: it stores the chosen PV module and the
' site values for wind pressure, ground snow load and roof slope, and derives module dimensions in
' metres from the module's length and width according to orientation. Derived classes supply the
' orientation rules, spacings, field limits, module field and copying, and they may override the
' dimension, tilt, parts list and placement members. The state is saved as XML by WriteXml and
' rebuilt by ReadXml, which hands each child element to the overridable ReadXmlSelect. Equality
' compares the exact runtime type and then the module and the three site values.
Imports Galnelio.Interface.Gestellsystem
Imports System.Xml

Namespace PVscout.Gestellsystem.Minovio
    ''' <summary>
    ''' Holds one module and three Decimal site values; every derived dimension reads these fields
    ''' on demand, so changing Modul changes all later size results without any recalculation step.
    ''' </summary>
    Public MustInherit Class BasisGestellMinovio
        Implements Galnelio.Interface.Gestellsystem.IGestellsystem, System.IEquatable(Of Object)

        ''' <summary>
        ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
        ''' </summary>
        Protected Sub New()
        End Sub



#Region " Implementation von Galnelio.Interface.Gestellsystem.IGestellsystem "


        ''' <summary>
        ''' Each derived mounting system decides, per roof construction, whether portrait mounting
        ''' is possible, and supplies the spacing between modules for the given orientation.
        ''' </summary>
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.HochkantmontageMoeglich

        Public MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m

        Public MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.QuermontageMoeglich

        Public MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m

        ''' <summary>
        ''' The largest and smallest field size in metres that a derived system accepts.
        ''' </summary>
        Public MustOverride ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MaximaleFelddimension_m

        Public MustOverride ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MinimaleFelddimension_m


        Public MustOverride ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld Implements IGestellsystem.IModulfeld


        ''' <summary>
        ''' Derived classes must return a new instance of their own type, because Equals treats
        ''' different runtime types as unequal.
        ''' </summary>
        Public MustOverride Function Copy() As Object Implements IGestellsystem.Copy

#End Region '' Implementation von  Galnelio.Interface.Gestellsystem.IGestellsystem


        ''' <summary> PV-Modultyp der zur Montage vorgesehenen Module. </summary>
        Public Property Modul() As Galnelio.Artikel.PVModul
            Get
                Return m_Modul
            End Get
            Set(ByVal value As Galnelio.Artikel.PVModul)
                m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Has the same effect as assigning the Modul property; the module object is stored as
            ' given.
            Me.Modul = p_PVModul
        End Sub
        Private m_Modul As Galnelio.Artikel.PVModul
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"

        ''' <summary> Standortbezogener Winddruck in kiloNewtons pro m2 Modul, senkrecht zur Ebene. </summary>
        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property
        Private m_Winddruck_kN_pro_m2 As Decimal
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"

        ''' <summary> Standortbezogene Schneelast in kiloNewtons (kN) pro m2, parallel zu den Modulen und zur Ebene. </summary>
        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"

        ''' <summary> Dachneigung im Grad. </summary>
        Public Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(ByVal value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property
        Private m_Dachneigung_Grad As Decimal
        ''' <summary>
        ''' The XML element name differs from the property name, so files written by WriteXml carry
        ''' "Neigung_Grad", and ReadXmlSelect matches on that same name.
        ''' </summary>
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"

        ''' <summary>
        ''' WriteXml writes this attribute on the module element with the assembly-qualified type
        ''' name of the stored module.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

        ''' <summary> Standard-Befestigungsmittelabmessungen ( horizontal, vertikal ) in m. </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' Used for both horizontal and vertical minimum spacing, so the two directions always
        ''' report the same 0.33 m.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

        ''' <summary> Hoehe der effektiven Modulabmessung gemäß Ausrichtung in m. </summary>
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' The result is only the height part of the effective size, so a subclass that
                ' overrides ModulAbmessungEffektiv_m also changes this spacing.
                Dim l_ModulKantenAbmessung As Drawing.SizeF = _
                    Me.ModulAbmessungEffektiv_m( p_Hochkant )
                Return l_ModulKantenAbmessung.Height
            End Get
        End Property


        ''' <summary> Aufstaenderungswinkel der Module in Grad. </summary>
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                ' The base system mounts modules without tilt; subclasses with tilted racks
                ' override this value.
                Return 0D
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' CInt rounds to the nearest whole number, with halves going to the even number,
                ' so 12.5 gives 12 and 13.5 gives 14; with the base tilt of 0 the result is 0.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module there is no length to measure, so 0 is returned instead of
                ' calling into a missing object.
                If Me.Modul Is Nothing Then Return 0
                ' Always uses portrait orientation, so the module length is used; a module 1700 mm
                ' long gives 1.7 m and then 1700.0 mm.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property


        ''' <summary> Standard-Mindestabstand von Module-Rand zu Module-Rand. </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                Return BasisGestellMinovio.c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property


        ''' <summary> Standard-Mindestabstand von Module-Rand zu Module-Rand. </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return BasisGestellMinovio.c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property


        ''' <summary> Modulabmessungen wie sie oberirdisch wirken. </summary>
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m( _
            ByVal p_Hochkant As Boolean) As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Width and height both come from the orientation-dependent helpers; for a 1700 ×
                ' 1000 mm module, portrait gives 1.0 × 1.7 m and landscape gives 1.7 × 1.0 m.
                Dim l_ModulAbmessung_m As New System.Drawing.SizeF( _
                    Me.getModulBreite_m( p_Hochkant ), _
                    Me.getModulHoehe_m( p_Hochkant ) _
                )
                Return l_ModulAbmessung_m
            End Get
        End Property


        ''' <summary> Die Abmessung der Befestigungsmittel </summary>
        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m() As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' The literal 0.1 by 0.1 m matches the standard fastener width and height
                ' constants above.
                Return New Drawing.SizeF( 0.1F, 0.1F )
            End Get
        End Property


        ''' <summary>
        ''' Erzeugt eine neue Instanz vom Typ BasisGestellMinovio.
        ''' </summary>
        ''' <param name="p_Modul">
        ''' PV-Modultyp der zur Montage vorgesehenen Module.
        ''' </param>
        ''' <param name="p_Winddruck_kN_pro_m2">Standortbezogener Winddruck in kiloNewtons pro m2 Modul, senkrecht zur Ebene.</param>
        ''' <param name="p_SchneelastAmBoden_kN_pro_m2">Standortbezogene Schneelast in kiloNewtons (kN) pro m2, parallel zu den Modulen und zur Ebene.</param>
        ''' <param name="p_Dachneigung_Grad">Dachneigung im Grad.</param>
        Public Sub New( _
            ByVal p_Modul As Galnelio.Artikel.PVModul, _
            ByVal p_Winddruck_kN_pro_m2 As Decimal, _
            ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
            ByVal p_Dachneigung_Grad As Decimal _
        )
            ' Member- und Parametervariablen einander bekanntgeben
            Me.Modul = p_Modul
            ' Values are stored without range checks, so zero or negative loads and any slope are
            ' accepted as given.
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
        End Sub


        ''' <summary> Ermittelt die benötigte Modulhoehe gemäß Ausrichtung in m. </summary>
        Friend Overridable Function getModulHoehe_m( _
            ByVal p_Hochkant As Boolean _
        ) As Decimal
            If Me.Modul Is Nothing Then
                Return 0D
            ElseIf p_Hochkant Then
                ' In portrait orientation the long side runs up the roof, so the height is the
                ' module length converted from mm to m.
                Return ( Me.Modul.Laenge_mm() / 1000D )
            Else
                Return ( Me.Modul.Breite_mm() / 1000D )
            End If
        End Function


        ''' <summary> Ermittelt die benötigte Modulbreite gemäß Ausrichtung in m. </summary>
        Friend Overridable Function getModulBreite_m( _
            ByVal p_Hochkant As Boolean _
        ) As Decimal
            If Me.Modul Is Nothing Then
                Return 0D
            ElseIf p_Hochkant Then
                ' This mirrors getModulHoehe_m: portrait gives the narrow side as width, and
                ' landscape gives the length.
                Return ( Me.Modul.Breite_mm() / 1000D )
            Else
                Return ( Me.Modul.Laenge_mm() / 1000D )
            End If
        End Function


        Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste
            Dim l_Dusel As Galnelio.Artikel.Artikel
            Dim l_BedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
            Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
            Dim l_Stueckliste As New System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            ' The argument must be a Dachzeichnung; CType throws an InvalidCastException for any
            ' other type, and a Nothing argument fails on the next line when its BedarfsListe is
            ' read.
            l_Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            l_BedarfsListe = l_Dachzeichnung.BedarfsListe
            ' Every path shown returns the freshly created list without adding to it, so the base
            ' parts list is always empty.
            If l_BedarfsListe Is Nothing Then Return l_Stueckliste
            l_Dusel = Nothing
            Return l_Stueckliste
        End Function

        Public Function getHakenProQm() As Decimal
            ' The Double local is converted to Decimal on return, so the base result is always 0.
            Dim l_Haken As Double = 0.0
            Return l_Haken
        End Function


        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Overridable Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim l_Start As String
            Try
                If reader.IsEmptyElement Then
                    ' A self-closing element has no children, so it is consumed whole and all
                    ' fields keep their values.
                    reader.ReadElementString()
                    Return
                End If
                ' The element's own name is remembered so that the loop can recognise the matching
                ' end tag.
                l_Start = reader.LocalName
                reader.ReadStartElement(l_Start)
                ' Stops only at the end tag with the starting name; a nested element with that
                ' same name would end the loop early.
                While (Not (reader.LocalName = l_Start And reader.NodeType = System.Xml.XmlNodeType.EndElement))
                    If (reader.NodeType = System.Xml.XmlNodeType.Element) Then
                        ' When ReadXmlSelect does not recognise an element, only its start tag is
                        ' skipped, and its children then pass through this loop as separate nodes.
                        If (Not ReadXmlSelect(reader)) Then reader.Read()
                    Else
                        ' Returning at the end of input leaves the end tag unread and skips
                        ' ReadEndElement.
                        If Not reader.Read() Then Return
                    End If
                End While
                reader.ReadEndElement()
            Catch ex As Exception
                ' Any read error is written to the console and swallowed, so the object keeps
                ' whatever fields were read before the failure.
                Console.WriteLine(ex.Message & "BasisGestellMinovio.ReadXml()" & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when it has consumed the current element and moved the reader past it, and
        ''' False when the element is unknown and the caller must advance the reader itself.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim DerTyp As System.Type
            Dim neueInstanz As Galnelio.Artikel.PVModul
            Dim l_Schneelast As String
            Dim l_Winddruck As String
            Dim elem As String

            elem = p_reader.LocalName
            Select Case elem
                Case c_XML_ELEMENT_MODUL
                    DerTyp = GetType(Galnelio.Artikel.PVModul)
                    ' Creates a PVModul through its parameterless constructor by reflection, then
                    ' lets that module read its own element content from the current reader
                    ' position.
                    neueInstanz = DirectCast(DerTyp.InvokeMember(vbNullString, System.Reflection.BindingFlags.CreateInstance, _
                                    Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
                    Me.Modul = neueInstanz
                    Me.Modul.ReadXml(p_reader)

                Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    l_Schneelast = p_reader.ReadElementString()
                    ' A decimal comma is turned into a point before XmlConvert parses the text in
                    ' invariant format, so "0,65" and "0.65" both give 0.65; any other text makes
                    ' XmlConvert throw, and ReadXml catches the error.
                    Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(l_Schneelast.Replace(",", "."))

                Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    l_Winddruck = p_reader.ReadElementString()
                    Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(l_Winddruck.Replace(",", "."))

                Case c_XML_ELEMENT_NEIGUNG_GRAD
                    Me.Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString().Replace(",", "."))

                Case Else
                    ' The reader stays on this element so that ReadXml can skip it; subclasses can
                    ' override this method to handle their own elements before falling back to
                    ' this one.
                    Return False
            End Select
            Return True
        End Function

        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' With no module, the Modul element is left out, so reading the XML back leaves Modul
            ' as Nothing.
            If Me.Modul IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_MODUL)
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Modul.GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ' XmlConvert writes with a decimal point in invariant format, which ReadXmlSelect
            ' parses back into the same Decimal value.
            writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))
        End Sub

        Public Overrides Function Equals(ByVal other As Object) As Boolean Implements System.IEquatable(Of Object).Equals
            ' Delegates to the shared overload, so comparing an instance with Nothing returns
            ' False rather than throwing.
            Return ( BasisGestellMinovio.Equals( Me, other ) )
        End Function


        Public Shared Overloads Function Equals( _
            ByVal p1 As Object, _
            ByVal p2 As Object _
        ) As Boolean
            Dim l1 As BasisGestellMinovio
            Dim l2 As BasisGestellMinovio

            ' The same reference, including two Nothing arguments, counts as equal before any
            ' field is read.
            If p1 Is p2 Then
                Return True
            ElseIf ( p1 Is Nothing AndAlso p2 IsNot Nothing ) OrElse ( p1 IsNot Nothing AndAlso p2 Is Nothing ) Then
                Return False
            ElseIf Not p1.GetType.Equals( p2.GetType ) Then
                Return False
            ElseIf Not TypeOf p1 Is BasisGestellMinovio Then
                Return True
            End If

            l1 = DirectCast( p1, BasisGestellMinovio )
            l2 = DirectCast( p2, BasisGestellMinovio )

            ' The module must be present on both sides or on neither; when both are present, the
            ' module's own Equals decides.
            If ( l1.Modul Is Nothing AndAlso l2.Modul IsNot Nothing ) OrElse ( l1.Modul IsNot Nothing AndAlso l2.Modul Is Nothing ) Then
                Return False
            ElseIf l1.Modul IsNot Nothing AndAlso l2.Modul IsNot Nothing AndAlso Not l1.Modul.Equals( l2.Modul ) Then
                Return False
            ElseIf ( l1.Winddruck_kN_pro_m2 <> l2.Winddruck_kN_pro_m2 ) Then
                Return False
            ElseIf ( l1.SchneelastAmBoden_kN_pro_m2 <> l2.SchneelastAmBoden_kN_pro_m2 ) Then
                Return False
            Else
                Return ( l1.Dachneigung_Grad = l2.Dachneigung_Grad )
            End If
        End Function

#Region "alt platziereModule und neu addModul "
        ''' <summary>
        ''' The base system places no modules and reports False; derived systems override this to
        ''' place modules on the roof elements.
        ''' </summary>
        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements IGestellsystem.platziereModule
            Return False
        End Function

        ''' <summary>
        ''' The base system adds no modules in any direction and reports False.
        ''' </summary>
        Public Overridable Function addModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer, roofElemente As Object) As Boolean Implements IGestellsystem.addModul
            Return False
        End Function

#End Region
    End Class
End Namespace
