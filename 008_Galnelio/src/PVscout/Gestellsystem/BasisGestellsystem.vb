' Models a simple one-dimensional PV mounting system that holds one PV module and three spacings
' in metres: vertical, horizontal and end clamp. Most of the geometry queries from the
' mounting-system interfaces return fixed constants. Only the spacings and the effective module
' size depend on state. The spacings start at 0.022 m, can be replaced through
' setzeModulAbstaend_mm and are carried over by the copy constructor and Copy. The module comes
' from a constructor, Modul, setzePVModulNamen or Systemparameter, and is saved as a "Modul" child
' element by WriteXml and read back by ReadXml through ReadXmlSelect.
Imports Galnelio.Artikel
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports System.Xml
Imports System.Xml.Serialization

Namespace PVscout.Gestellsystem

    Partial Public Class BasisGestellsystem
        Implements IEindimensionalesGestellsystem
        Implements IEquatable(Of Object)


        ''' <summary>
        ''' Element name shared by WriteXml and ReadXmlSelect; the two sides only find each other
        ''' while both use this constant.
        ''' </summary>
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        ''' <summary>
        ''' WriteXml fills this with the module's assembly-qualified type name; ReadXmlSelect here
        ''' builds a PVModul without reading it.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

        Private m_Modul As PVModul
        ''' <summary>
        ''' All three spacings are kept in metres, whichever unit the caller used.
        ''' </summary>
        Private m_vertikalModulAbstaend_m As Decimal
        Private m_horizontalModulAbstaend_m As Decimal
        Private m_endKlemmabstand_m As Decimal

        ''' <summary>
        ''' The base system has no module field; derived systems can override this.
        ''' </summary>
        Public Overridable ReadOnly Property IModulfeld As IModulfeld Implements IGestellsystem.IModulfeld
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Serves the three-argument interface member by passing only p_Hochkant on to the public
        ''' one-argument property, so it always yields the same value as that property.
        ''' </summary>
        Private ReadOnly Property Abstand_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        ''' <summary>
        ''' Divides each millimetre value by 1000, so 22 mm becomes 0.022 m, the constructor
        ''' default; values are stored as given, including zero or negative ones.
        ''' </summary>
        Public Sub setzeModulAbstaend_mm(p_vertikalerAbstand_mm As Decimal, p_horitzontalerAbstand_mm As Decimal, p_Endklemmabstand_mm As Decimal)
            m_vertikalModulAbstaend_m = p_vertikalerAbstand_mm / 1000
            m_horizontalModulAbstaend_m = p_horitzontalerAbstand_mm / 1000
            m_endKlemmabstand_m = p_Endklemmabstand_mm / 1000
        End Sub


        Public Property Modul As PVModul
            Get
                Return m_Modul
            End Get
            Set(value As PVModul)
                m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            Me.Modul = p_PVModul
        End Sub

        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                Return m_endKlemmabstand_m
            End Get
        End Property

        ''' <summary>
        ''' Like the other constant members below, this value depends on neither the module nor the
        ''' spacings.
        ''' </summary>
        Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return 0.3D
            End Get
        End Property

        ''' <summary>
        ''' Returns 1 m for both upright and landscape mounting.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return 20
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return 0.1D
            End Get
        End Property

        Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                Return 0.1D
            End Get
        End Property

        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements IEindimensionalesGestellsystem.Aufstaenderungswinkel_Grad
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property Befestigungsmittelabmessung_m As System.Drawing.SizeF Implements IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' A new 0.1 m by 0.1 m size is built on each call.
                Dim ret As New SizeF(0.1F, 0.1F)
                Return ret
            End Get
        End Property

        Public Overridable ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.HochkantmontageMoeglich
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m
            Get
                ' The same stored horizontal spacing is returned for both orientations.
                Return m_horizontalModulAbstaend_m
            End Get
        End Property

        Public ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MaximaleFelddimension_m
            Get
                Dim ret As New SizeF(100, 100)
                Return ret
            End Get
        End Property

        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                Return 0.2D
            End Get
        End Property

        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return 0.3D
            End Get
        End Property

        Public ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF Implements IGestellsystem.MinimaleFelddimension_m
            Get
                Dim ret As New SizeF(0, 0)
                Return ret
            End Get
        End Property

        ''' <summary>
        ''' Upright (p_Hochkant True) puts the module width on X and the length on Y; otherwise the
        ''' two swap. For a 1700 x 1000 mm module, upright gives (1.0, 1.7) and landscape gives
        ''' (1.7, 1.0). Modul must be set, because it is dereferenced without a check.
        ''' </summary>
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As System.Drawing.SizeF Implements IGestellsystem.ModulAbmessungEffektiv_m
            Get
                Dim ret As SizeF

                Select Case p_Hochkant
                    Case True
                        ret = New SizeF(Convert.ToSingle(Me.Modul.Breite_mm / 1000), Convert.ToSingle(Me.Modul.Laenge_mm / 1000))
                    Case Else
                        ret = New SizeF(Convert.ToSingle(Me.Modul.Laenge_mm / 1000), Convert.ToSingle(Me.Modul.Breite_mm / 1000))
                End Select
                Return ret
            End Get
        End Property

        Public Overridable ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.QuermontageMoeglich
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored vertical spacing for both orientations; derived systems can override
        ''' it.
        ''' </summary>
        Public Overridable ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m
            Get
                Return m_vertikalModulAbstaend_m
            End Get
        End Property


        ''' <summary>
        ''' Spacings default to 22 mm each, and Modul stays Nothing until one of the setters assigns
        ''' it.
        ''' </summary>
        Public Sub New()
            m_vertikalModulAbstaend_m = 0.022D
            m_horizontalModulAbstaend_m = 0.022D
            m_endKlemmabstand_m = 0.022D
        End Sub

        ''' <summary>
        ''' Same default spacings as the parameterless constructor, with the module given at once.
        ''' </summary>
        Public Sub New(p_Modul As PVModul)
            m_vertikalModulAbstaend_m = 0.022D
            m_horizontalModulAbstaend_m = 0.022D
            m_endKlemmabstand_m = 0.022D
            m_Modul = p_Modul
        End Sub

        ''' <summary>
        ''' Kopie: Modul und die drei Abstände der Vorlage.
        ''' </summary>
        Public Sub New(p_Vorlage As BasisGestellsystem)
            ' The template's private fields are read directly, which the language allows within
            ' the same class; p_Vorlage must not be Nothing.
            m_vertikalModulAbstaend_m = p_Vorlage.m_vertikalModulAbstaend_m
            m_horizontalModulAbstaend_m = p_Vorlage.m_horizontalModulAbstaend_m
            m_endKlemmabstand_m = p_Vorlage.m_endKlemmabstand_m
            m_Modul = p_Vorlage.m_Modul
        End Sub

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestells.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements IGestellsystem.NeigungWinkel_Grad
            Get
                ' CInt rounds a Decimal to the nearest integer, and halves go to the even
                ' neighbour, so 12.5 gives 12 and 13.5 gives 14; the base angle is 0.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Zeichnung die Höhe über dem Dach rechnet.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements IGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module the height is 0 instead of an exception.
                If Me.Modul Is Nothing Then Return 0
                ' Uses the upright height, that is the module length: 1700 mm gives 1.7 m, which
                ' becomes 1700.0 here.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        Public Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste
            Throw New NotImplementedException("Die Methode 'getStueckliste' wird noch nicht supported. Für zwahnreiche Positionen in der Zukunft müssen alle Adapter implementiert werden. Es ist wichtig pro zeichnen Element (Block) die Stückliste-Positionen zu erstellen inkl. Gesamtheit. Auch die Unterposition müssen berücksichtigt werden")
        End Function

        ''' <summary>
        ''' Builds the copy through the copy constructor; a derived type that does not override this
        ''' gets back a plain BasisGestellsystem.
        ''' </summary>
        Public Overridable Function Copy() As Object Implements IGestellsystem.Copy
            Return New BasisGestellsystem(Me)
        End Function

        ''' <summary>
        ''' Only the module decides equality: any BasisGestellsystem, including derived types, with
        ''' an equal module, or with no module on both sides, counts as equal, whatever its
        ''' spacings.
        ''' </summary>
        Public Overrides Function Equals(other As Object) As Boolean Implements IEquatable(Of Object).Equals
            If other Is Nothing Then
                Return False
            End If

            If Not TypeOf other Is BasisGestellsystem Then
                Return False
            End If

            Dim otherModulAdapter As BasisGestellsystem = CType(other, BasisGestellsystem)

            ' Two missing modules match; a missing module on one side only does not.
            If m_Modul Is Nothing Then
                If otherModulAdapter.m_Modul IsNot Nothing Then
                    Return False
                End If
            Else
                If otherModulAdapter.m_Modul Is Nothing Then
                    Return False
                End If

                If Not m_Modul.Equals(otherModulAdapter.m_Modul) Then
                    Return False
                End If
            End If

            Return True
        End Function

        Public Overridable Function ReadXmlSelect(p_reader As XmlReader) As Boolean
            ' ReadXml calls this for each child element. True means the element was consumed;
            ' False tells ReadXml to skip it. Derived systems can override this to handle more
            ' elements and call the base for "Modul".
            If p_reader.LocalName = c_XML_ELEMENT_MODUL Then
                Dim moduladapter As Type = GetType(Galnelio.Artikel.PVModul)
                ' Creates the PVModul through its parameterless constructor by reflection, then
                ' lets the new module read its own element. This relies on PVModul.ReadXml moving
                ' the reader past that element.
                Dim mod1 As Galnelio.Artikel.PVModul = CType(moduladapter.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
                m_Modul = mod1
                m_Modul.ReadXml(p_reader)
                Return True
            End If
            Return False
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing

        End Function

        Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
            Try
                ' An empty element carries no children; it is consumed and the current module and
                ' spacings stay as they are.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If
                ' The local name of the opening tag is remembered so the loop can stop at the
                ' matching end tag.
                Dim nullName As String = reader.LocalName
                reader.ReadStartElement(nullName)
                Do Until reader.LocalName = nullName And reader.NodeType = XmlNodeType.EndElement
                    ' Child elements go to ReadXmlSelect, or are skipped when it does not claim
                    ' them; other nodes such as whitespace are just read past. If the input ends
                    ' first, the method returns before ReadEndElement.
                    If reader.NodeType = XmlNodeType.Element Then
                        If Not ReadXmlSelect(reader) Then
                            reader.Skip()
                        End If
                    Else
                        If Not reader.Read() Then
                            Return
                        End If
                    End If
                Loop
                reader.ReadEndElement()
            Catch e As Exception
                ' Any exception is written to the console and not passed on, so the caller gets
                ' whatever state was read up to that point.
                Console.WriteLine(e.Message & e.StackTrace)
            End Try


        End Sub


        Public Overridable Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
            ' With no module, nothing is written. Spacings are never written, so an object read
            ' back through the default constructor has the 0.022 m defaults.
            If m_Modul IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_MODUL)
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, m_Modul.GetType.AssemblyQualifiedName)

                m_Modul.WriteXml(writer)

                writer.WriteEndElement()
            End If

        End Sub


        ''' <summary>
        ''' Upright gives the length and landscape the width: 1700 x 1000 mm gives 1.7 or 1.0. This
        ''' matches the Y value of ModulAbmessungEffektiv_m and needs a module to be set.
        ''' </summary>
        Friend Function getModulHoehe_m(p_Hochkant As Boolean) As Decimal
            If p_Hochkant = True Then
                Return Me.Modul.Laenge_mm / 1000
            End If
            Return Me.Modul.Breite_mm / 1000
        End Function

        ''' <summary>
        ''' The counterpart of getModulHoehe_m, matching the X value of ModulAbmessungEffektiv_m:
        ''' upright 1.0, landscape 1.7 for the same module.
        ''' </summary>
        Friend Function getModulBreite_m(p_Hochkant As Boolean) As Decimal
            If p_Hochkant = True Then
                Return Me.Modul.Breite_mm / 1000
            End If
            Return Me.Modul.Laenge_mm / 1000
        End Function

        Public ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' Returns 0 for both orientations.
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' The base system places no modules and reports False; derived systems can override this.
        ''' </summary>
        Public Overridable Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef roofElemente As Object) As Boolean Implements IGestellsystem.platziereModule
            Return False
        End Function

        Public Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements IGestellsystem.addModul
            ' Not overridable, and it always reports False whatever the direction or count.
            Return False
        End Function
        ' Aus den Aufrufern (DatenDachzeichnung): ein Versatzbrett trägt sein eigenes Modul; ohne Versatzbrett
        ' stellt Systemparameter das System auf das Modul des Dachs ein.
        Public Class VersatzbrettDaten
            ''' <summary>
            ''' The module the offset board brings with it.
            ''' </summary>
            Public Property PVModul As Galnelio.Artikel.PVModul
        End Class

        ''' <summary>
        ''' Nothing until a caller assigns it; no member of this class reads it.
        ''' </summary>
        Public Property Versatzbrett As VersatzbrettDaten

        ''' <summary>
        ''' Has the same effect as setzePVModulNamen and the Modul setter: it replaces only the
        ''' module and leaves the spacings unchanged.
        ''' </summary>
        Public Sub Systemparameter(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            Me.Modul = p_PVModul
        End Sub

    End Class
End Namespace
