' Abstract base for roof mounting systems: it holds the hook article, the PV module, wind
' pressure, ground snow load, roof pitch and a lay-on flag, and derives module footprints, module
' length and minimum hook spacing from them. Subclasses supply the mounting rules, spacings, field
' limits, copying and module field, and may override the module placement and bill-of-materials
' members that return False or an empty list here. Reading XML runs through ReadXml, which hands
' each child element to the overridable ReadXmlSelect, so a subclass can add its own elements and
' fall back to the base cases. With no module set, every size derived from the module is 0. Shared
' helpers count clamps for a roof drawing and choose rail pieces for a required length.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Artikel
Imports Calnovia.Artikel
Imports Calnovia.Montagesysteme
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Typ

Namespace PVscout.Gestellsystem.Calnovia
Public MustInherit Class BasisGestellsystem
    Implements IGestellsystem

    ''' <summary>
    ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Kopie: Befestigungsmittel, Modul, Lasten, Dachneigung und Aufliegen der Vorlage.
    ''' </summary>
    Protected Sub New(ByVal p_Vorlage As BasisGestellsystem)
        ' Passes the template's hook and module objects and its four values to the main
        ' constructor, which assigns each one through its property, so any override of the Modul
        ' setter also runs for the copy.
        Me.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.Mitaufliegen)
    End Sub


    ''' <summary>
    ''' XML element names; ReadXmlSelect matches these against the reader's LocalName and WriteXml
    ''' emits them, so renaming one breaks reading of existing files.
    ''' </summary>
    Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
    Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
    Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
    Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
    Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
    Protected Const c_XML_ELEMENT_MIT_AUFLIEGEN As String = "MitAufliegen"

    ''' <summary>
    ''' Holds the assembly-qualified type name written by WriteXml, which ReadXmlSelect resolves to
    ''' create the hook of the right class.
    ''' </summary>
    Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

    ''' <summary>
    ''' Same 0.1 m as the literal returned by Befestigungsmittelabmessung_m.
    ''' </summary>
    Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D ' in m
    Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D ' in m

    ''' <summary>
    ''' Returned for both the horizontal and the vertical minimum hook spacing; only the horizontal
    ''' one can be overridden.
    ''' </summary>
    Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

    ''' <summary>
    ''' Fields start as Nothing, 0 and False when the parameterless constructor is used, until XML
    ''' reading or the setters fill them.
    ''' </summary>
    Private m_Befestigungsmittel As Global.Calnovia.Artikel.Haken
    Private m_Modul As Galnelio.Artikel.PVModul
    Private m_Winddruck_kN_pro_m2 As Decimal
    Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
    Private m_Dachneigung_Grad As Decimal
    Private m_MitAufliegen As Boolean


    Public Property Befestigungsmittel As Global.Calnovia.Artikel.Haken
        Get
            Return m_Befestigungsmittel
        End Get
        Set(ByVal value As Global.Calnovia.Artikel.Haken)
            m_Befestigungsmittel = value
        End Set
    End Property

    ''' <summary>
    ''' Overridable, so the constructors, setzePVModulNamen and Systemparameter, which all assign
    ''' through this property, run any subclass override; ReadXmlSelect writes the field directly
    ''' instead.
    ''' </summary>
    Public Overridable Property Modul As Galnelio.Artikel.PVModul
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
        Me.Modul = p_PVModul
    End Sub

    Public Property Winddruck_kN_pro_m2 As Decimal
        Get
            Return m_Winddruck_kN_pro_m2
        End Get
        Set(ByVal value As Decimal)
            m_Winddruck_kN_pro_m2 = value
        End Set
    End Property

    Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
        Get
            Return m_SchneelastAmBoden_kN_pro_m2
        End Get
        Set(ByVal value As Decimal)
            m_SchneelastAmBoden_kN_pro_m2 = value
        End Set
    End Property

    Public Property Dachneigung_Grad As Decimal
        Get
            Return m_Dachneigung_Grad
        End Get
        Set(ByVal value As Decimal)
            m_Dachneigung_Grad = value
        End Set
    End Property

    Public Property Mitaufliegen As Boolean
        Get
            Return m_MitAufliegen
        End Get
        Set(ByVal value As Boolean)
            m_MitAufliegen = value
        End Set
    End Property

    ''' <summary>
    ''' A fixed 0.1 m by 0.1 m footprint per hook, independent of the hook article.
    ''' </summary>
    Public Overridable ReadOnly Property Befestigungsmittelabmessung_m As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
        Get
            Return New System.Drawing.SizeF(0.1, 0.1)
        End Get
    End Property

    ''' <summary>
    ''' Width and height swap with orientation: for a 1650 x 1000 mm module, portrait gives 1.0 m
    ''' wide and 1.65 m high, landscape gives 1.65 m wide and 1.0 m high.
    ''' </summary>
    Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
        Get
            Return New SizeF(getModulBreite_m(p_Hochkant), getModulHoehe_m(p_Hochkant))
        End Get
    End Property


    ''' <summary>
    ''' The base system is flat on the roof, so the angle is 0; tilted systems override this.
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
            ' CInt rounds to the nearest integer, halves to even, so 12.5 degrees becomes 12 and
            ' 13.5 becomes 14.
            Return CInt(Me.Aufstaenderungswinkel_Grad)
        End Get
    End Property

    ''' <summary>
    ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
    ''' </summary>
    Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
        Get
            ' No module yet means a height of 0 rather than an exception.
            If Me.Modul Is Nothing Then Return 0
            ' Always uses portrait orientation: a 1650 x 1000 mm module gives 1.65 m, hence 1650
            ' mm.
            Return CDbl(Me.getModulHoehe_m(True)) * 1000
        End Get
    End Property

    Public MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich

    Public MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m

    Public MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich

    Public MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m

    Public MustOverride ReadOnly Property MaximaleFelddimension_m() As Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m

    Public MustOverride ReadOnly Property MinimaleFelddimension_m() As Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m

    Public MustOverride Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy


    ''' <summary>
    ''' Overridable, unlike the vertical counterpart below, so a subclass can change only the
    ''' horizontal minimum.
    ''' </summary>
    Public Overridable ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
        Get
            Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
        End Get
    End Property

    Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
        Get
            Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
        End Get
    End Property

    Public MustOverride ReadOnly Property IModulfeld As IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld

    ''' <summary>
    ''' Every value goes through its property setter; the copy constructor chains to this one.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.Calnovia.Artikel.Haken, _
                    ByVal p_Modul As Galnelio.Artikel.PVModul, _
                    ByVal p_Winddruck_kN_pro_m2 As Decimal, _
                    ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
                    ByVal p_Dachneigung_Grad As Decimal, _
                    ByVal p_MitAufliegen As Boolean)

        Me.Befestigungsmittel = p_Befestigungsmittel
        Me.Modul = p_Modul
        Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
        Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
        Me.Dachneigung_Grad = p_Dachneigung_Grad
        Me.Mitaufliegen = p_MitAufliegen

    End Sub

    ''' <summary>
    ''' Returns True when the element at the reader was handled and consumed, False for an unknown
    ''' name, in which case ReadXml advances past just its start tag; overrides should try their own
    ''' names and then call this base version.
    ''' </summary>
    Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                ' The Typ attribute carries the assembly-qualified name that WriteXml stores, so
                ' Type.GetType can find the class in its own assembly.
                Dim l_strTypVorhanden As String = p_reader.GetAttribute(c_XML_ATTRIBUT_TYP)
                Dim l_Typ As Type = Type.GetType(l_strTypVorhanden)
                ' A name that cannot be resolved, or resolves to a class that is not a Haken, is
                ' traced and its whole element skipped; True is returned because the element has
                ' been consumed.
                If l_Typ Is Nothing OrElse Not GetType(Global.Calnovia.Artikel.Haken).IsAssignableFrom(l_Typ) Then
                    Trace.TraceError("Unbekannter Typ fuer Befestigungsmittel: " & l_strTypVorhanden & ".")
                    p_reader.Skip()
                    Return True
                End If
                ' Creates the hook through its parameterless constructor by reflection, so each
                ' hook class read from XML needs one.
                Dim l_Befestigungsmittel As Global.Calnovia.Artikel.Haken = CType(l_Typ.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Calnovia.Artikel.Haken)
                Me.Befestigungsmittel = l_Befestigungsmittel
                ' The new hook reads its own element from the reader.
                Me.Befestigungsmittel.ReadXml(p_reader)

            Case c_XML_ELEMENT_MODUL
                ' The Typ attribute is not consulted here: a PVModul is always created.
                Dim l_ModulTyp As Type = GetType(Galnelio.Artikel.PVModul)
                Dim l_Modul As Galnelio.Artikel.PVModul = CType(l_ModulTyp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
                ' Assigns the field, not the property, so an override of the Modul setter is not
                ' invoked while reading.
                m_Modul = l_Modul
                m_Modul.ReadXml(p_reader)

            Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                Dim l_strSchneelast As String = p_reader.ReadElementString()
                ' A value prefixed with "Galnelio.Interface.Schneelast." is parsed without that
                ' prefix. XmlConvert reads invariant format, whatever the current culture.
                SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(l_strSchneelast.Replace("Galnelio.Interface.Schneelast.", String.Empty))

            Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                Dim l_strWinddruck As String = p_reader.ReadElementString()
                ' Wind pressure is parsed the same way as snow load, including removal of the same
                ' prefix.
                Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(l_strWinddruck.Replace("Galnelio.Interface.Schneelast.", String.Empty))

            Case c_XML_ELEMENT_NEIGUNG_GRAD
                ' Roof pitch is stored under the element name Neigung_Grad, not Dachneigung_Grad.
                Me.Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString().Replace("Galnelio.Interface.Schneelast.", String.Empty))

            Case c_XML_ELEMENT_MIT_AUFLIEGEN
                ' XmlConvert accepts true, false, 1 or 0 here, matching what WriteXml writes.
                Me.Mitaufliegen = XmlConvert.ToBoolean(p_reader.ReadElementString())

            Case Else
                Return False
        End Select

        Return True
    End Function

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader on the wrapper element; it reads children until the matching end tag and
    ''' leaves the reader after it.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Try
            Dim l_strOrginalElementName As String
            ' An empty wrapper such as an element with no content has no children to read, so it
            ' is consumed and all values stay as they are.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If
            l_strOrginalElementName = reader.LocalName
            reader.ReadStartElement(l_strOrginalElementName)
            ' The loop ends only at an end tag with the wrapper's own name; both tests are
            ' evaluated with And, which does no harm here.
            Do Until reader.LocalName = l_strOrginalElementName And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    ' An unknown element is passed over by reading only its start tag, so its
                    ' children are visited one by one in later rounds of the loop.
                    If Not ReadXmlSelect(reader) Then
                        reader.Read()
                    End If
                ElseIf Not reader.Read() Then
                    Exit Sub
                End If
            Loop
            reader.ReadEndElement()
        Catch ex As Exception
            ' Any exception ends reading and is written to the console instead of reaching the
            ' caller; values already read stay on the object.
            Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Writes only child elements; the wrapper element is written by the caller, as
    ''' IXmlSerializable expects, and ReadXml reads them in any order.
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))

        writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))

        writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))

        writer.WriteElementString(c_XML_ELEMENT_MIT_AUFLIEGEN, XmlConvert.ToString(Me.Mitaufliegen))

        ' A hook or module that is Nothing is left out; on reading, the missing element leaves
        ' that property as it was.
        If Me.Befestigungsmittel IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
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
    End Sub


    Shared Function getAnzahlSchrauben(ByVal p_Anzahl As Integer) As Integer
        ' Returns the count unchanged, because calcAnzahlP10Rn10 returns its argument: 12 gives
        ' 12.
        getAnzahlSchrauben = calcAnzahlP10Rn10(p_Anzahl)
    End Function

    Shared Function calcAnzahlP10Rn10(ByVal p_Anzahl As Integer) As Integer
        Return p_Anzahl
    End Function

    ''' <summary>
    ''' Four end clamps per row: portrait fields count rows as PVModuleUebereinander, landscape
    ''' fields as PVModuleNebeneinander; a portrait field three modules high gives 12. The function
    ''' value starts at 0, so a drawing without module fields gives 0.
    ''' </summary>
    Protected Shared Function errechneEndklemmen(ByVal p_DZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        For Each l_Modulfeld As Modulfield In p_DZ.ListeModulfelder
            If l_Modulfeld.IstHochformat Then
                errechneEndklemmen += l_Modulfeld.PVModuleUebereinander * 4
            Else
                errechneEndklemmen += l_Modulfeld.PVModuleNebeneinander * 4
            End If

        Next
    End Function

    ''' <summary>
    ''' Two middle clamps per gap between neighbours, per row, with rows taken as in errechneEndklemmen.
    ''' Example: a portrait field 4 side by side and 3 high gives 3 * 2 * 3 = 18.
    ''' </summary>
    Protected Shared Function errechneMittelklemmen(ByVal p_DZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        For Each l_Modulfeld As Modulfield In p_DZ.ListeModulfelder
            If l_Modulfeld.IstHochformat Then
                errechneMittelklemmen += (l_Modulfeld.PVModuleNebeneinander - 1) * 2 * l_Modulfeld.PVModuleUebereinander
            Else
                ' Landscape example: 5 side by side and 2 high gives (2 - 1) * 2 * 5 = 10.
                errechneMittelklemmen += (l_Modulfeld.PVModuleUebereinander - 1) * 2 * l_Modulfeld.PVModuleNebeneinander
            End If
        Next
    End Function

    ''' <summary>
    ''' Shared overload with two arguments: values of different runtime types are unequal, and two
    ''' objects of the same type that are not BasisGestellsystem count as equal.
    ''' </summary>
    Overloads Shared Function Equals(ByVal p1 As System.Object, ByVal p2 As System.Object) As Boolean
        If p1 Is p2 Then Return True
        If p1 Is Nothing OrElse p2 Is Nothing Then Return False
        If p1.GetType.Equals(p2.GetType) = False Then Return False
        If TypeOf (p1) Is BasisGestellsystem Then
            Dim b1 As BasisGestellsystem = CType(p1, BasisGestellsystem)
            Dim b2 As BasisGestellsystem = CType(p2, BasisGestellsystem)
            ' Hook and module must both be Nothing or both be present and equal by their own
            ' Equals; then wind pressure, snow load and roof pitch must match exactly.
            If b1.Befestigungsmittel Is Nothing AndAlso b2.Befestigungsmittel IsNot Nothing Then Return False
            If b1.Befestigungsmittel IsNot Nothing AndAlso b2.Befestigungsmittel Is Nothing Then Return False
            If b1.Befestigungsmittel IsNot Nothing AndAlso b2.Befestigungsmittel IsNot Nothing AndAlso Not b1.Befestigungsmittel.Equals(b2.Befestigungsmittel) Then Return False
            If b1.Modul Is Nothing AndAlso b2.Modul IsNot Nothing Then Return False
            If b1.Modul IsNot Nothing AndAlso b2.Modul Is Nothing Then Return False
            If b1.Modul IsNot Nothing AndAlso b2.Modul IsNot Nothing AndAlso Not b1.Modul.Equals(b2.Modul) Then Return False
            If b1.Winddruck_kN_pro_m2 <> b2.Winddruck_kN_pro_m2 Then Return False
            If b1.SchneelastAmBoden_kN_pro_m2 <> b2.SchneelastAmBoden_kN_pro_m2 Then Return False
            Return b1.Dachneigung_Grad = b2.Dachneigung_Grad
        End If
        Return True
    End Function

    ''' <summary>
    ''' The base system lists no parts; subclasses override this to build their bill of materials
    ''' from the drawing.
    ''' </summary>
    Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.getStueckliste
        Return New List(Of IBillOfMaterialsItem)
    End Function

    ''' <summary>
    ''' Portrait height is the module length, landscape height its width; getModulBreite_m is the
    ''' mirror image, and both give 0 when no module is set.
    ''' </summary>
    Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
        If Me.Modul Is Nothing Then Return 0

        If p_Hochkant Then
            Return Me.Modul.Laenge_mm / 1000
        Else
            Return Me.Modul.Breite_mm / 1000
        End If
    End Function

    Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
        If Me.Modul Is Nothing Then Return 0

        If p_Hochkant Then
            Return Me.Modul.Breite_mm / 1000
        Else
            Return Me.Modul.Laenge_mm / 1000
        End If
    End Function

    ''' <summary>
    ''' Decides whether one piece of this rail is better than two pieces of the rail at the next
    ''' list position. It returns False when this rail is the last entry or when the next rail alone
    ''' covers the need; otherwise it compares the offcut of this rail with the offcut of two next
    ''' rails. Example: need 2.5 m, this rail 3.0 m, next 2.0 m; 2.0 is short, offcut 0.5 against 2
    ''' * 2.0 - 2.5 = 1.5, so True.
    ''' </summary>
    Private Shared Function laengereBesserAlsZweiNaechste( _
                        ByVal p_Schiene As Object, _
                        ByVal p_NachLaengeSorierteSchienen As List(Of Schiene), _
                        ByVal p_BenoetigteLaenge_m As Double) As Boolean
        Dim l_Genauigkeit As Integer
        ' IndexOf finds the rail by Equals on Schiene; the last entry has no next rail to compare
        ' with.
        If p_NachLaengeSorierteSchienen.IndexOf(CType(p_Schiene, Schiene)) = p_NachLaengeSorierteSchienen.Count - 1 Then Return False
        Dim l_nachstLaengere As Schiene = p_NachLaengeSorierteSchienen.Item(p_NachLaengeSorierteSchienen.IndexOf(CType(p_Schiene, Schiene)) + 1)
        If l_nachstLaengere.SchienenLaenge_mm / 1000 >= p_BenoetigteLaenge_m Then Return False
        ' Rounding both offcuts to six decimal places keeps floating-point noise from deciding a
        ' tie; a tie favours this rail.
        l_Genauigkeit = 6
        Dim l_ZuschnittDerLaengeren As Double = Math.Round(CType(p_Schiene, Schiene).SchienenLaenge_mm / 1000 - p_BenoetigteLaenge_m, l_Genauigkeit)
        Dim l_ZweiKuerzere As Double = Math.Round(2 * (l_nachstLaengere.SchienenLaenge_mm / 1000) - p_BenoetigteLaenge_m, l_Genauigkeit)
        Return l_ZuschnittDerLaengeren <= l_ZweiKuerzere
    End Function

    ''' <summary>
    ''' Works on a copy of the list, so the caller's list keeps its order; the result maps each rail
    ''' to how many pieces of it are needed.
    ''' </summary>
    Public Shared Function getZuschnitt(ByVal p_Zuschnittslaenge_mm As Double, ByVal p_verfuegbareSchienen As List(Of Schiene)) As Dictionary(Of Schiene, Integer)
        Dim p_verfuegbareSchienenlaengenAbsteigendSorted As New List(Of Schiene)(p_verfuegbareSchienen)
        p_verfuegbareSchienenlaengenAbsteigendSorted.Sort()
        Dim getZuschnittResult As New Dictionary(Of Schiene, Integer)
        ' Stays 0 here, so the test below compares the remaining need with the bare rail length.
        Dim l_UeberstandAnboFeldende As Double = 0
        If p_verfuegbareSchienenlaengenAbsteigendSorted.Count > 1 Then
            p_verfuegbareSchienenlaengenAbsteigendSorted.Reverse()
            Dim l_AktuelleBenoetigteSchienenLaenge As Double = p_Zuschnittslaenge_mm / 1000
            ' Each round takes one piece from the first rail in list order that leaves length
            ' still needed, or that laengereBesserAlsZweiNaechste prefers; if none qualifies, one
            ' piece of the last entry is taken. Example with 3000 and 2000 mm in that order and
            ' 7000 mm needed: 3000 leaves 4.0 m, 3000 leaves 1.0 m, then neither qualifies, so one
            ' 2000 closes it, giving 3000 x 2 and 2000 x 1.
            Do While l_AktuelleBenoetigteSchienenLaenge > 0
                Dim l_SchienelaengeHinzugefuegt As Boolean = False
                For Each l_Schienenlaenge As Schiene In p_verfuegbareSchienenlaengenAbsteigendSorted
                    If l_AktuelleBenoetigteSchienenLaenge - (l_Schienenlaenge.SchienenLaenge_mm / 1000 + l_UeberstandAnboFeldende) > 0 OrElse laengereBesserAlsZweiNaechste(l_Schienenlaenge, p_verfuegbareSchienenlaengenAbsteigendSorted, l_AktuelleBenoetigteSchienenLaenge) Then
                        If Not getZuschnittResult.ContainsKey(l_Schienenlaenge) Then
                            getZuschnittResult.Add(l_Schienenlaenge, 1)
                        Else
                            getZuschnittResult.Item(l_Schienenlaenge) += 1
                        End If
                        ' The remaining need can drop below zero; the overshoot is the offcut, and
                        ' the loop then ends.
                        l_AktuelleBenoetigteSchienenLaenge -= l_Schienenlaenge.SchienenLaenge_mm / 1000
                        l_SchienelaengeHinzugefuegt = True
                        Exit For
                    End If
                Next
                If Not l_SchienelaengeHinzugefuegt Then
                    If Not getZuschnittResult.ContainsKey(p_verfuegbareSchienenlaengenAbsteigendSorted.Item(p_verfuegbareSchienenlaengenAbsteigendSorted.Count - 1)) Then
                        getZuschnittResult.Add(p_verfuegbareSchienenlaengenAbsteigendSorted.Item(p_verfuegbareSchienenlaengenAbsteigendSorted.Count - 1), 1)
                    Else
                        getZuschnittResult.Item(p_verfuegbareSchienenlaengenAbsteigendSorted.Item(p_verfuegbareSchienenlaengenAbsteigendSorted.Count - 1)) += 1
                    End If
                    l_AktuelleBenoetigteSchienenLaenge -= p_verfuegbareSchienenlaengenAbsteigendSorted.Item(p_verfuegbareSchienenlaengenAbsteigendSorted.Count - 1).SchienenLaenge_mm / 1000
                End If
            Loop
            Return getZuschnittResult
        Else
            ' With a single rail type the count is the length ratio rounded up: 7000 mm with 3000
            ' mm rails gives 2.33, hence 3. An empty list has no item 0, so at least one rail must
            ' be passed.
            getZuschnittResult.Add(p_verfuegbareSchienenlaengenAbsteigendSorted.Item(0), CInt(Math.Ceiling(p_Zuschnittslaenge_mm / p_verfuegbareSchienenlaengenAbsteigendSorted.Item(0).SchienenLaenge_mm)))
            Return getZuschnittResult
        End If
    End Function

    Public ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
        Get

        End Get
    End Property


    ''' <summary>
    ''' Places no modules in the base system; subclasses that support placement override this and
    ''' report success with True.
    ''' </summary>
    Public Overridable Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
        Return False
    End Function

    ''' <summary>
    ''' Adds no modules in the base system and reports False; overrides receive the direction and
    ''' the number of modules to add.
    ''' </summary>
    Public Overridable Function addModul(ByVal p_richtung As Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements IGestellsystem.addModul
        Return False
    End Function

        ' Aus den Aufrufern (DatenDachzeichnung): ein Versatzbrett trägt sein eigenes Modul; ohne Versatzbrett
        ' stellt Systemparameter das System auf das Modul des Dachs ein.
        Public Class VersatzbrettDaten
            ''' <summary>
            ''' The module carried by an offset board.
            ''' </summary>
            Public Property PVModul As Galnelio.Artikel.PVModul
        End Class

        Public Property Versatzbrett As VersatzbrettDaten

        Public Sub Systemparameter(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Assigns through the overridable Modul property, the same as setzePVModulNamen.
            Me.Modul = p_PVModul
        End Sub

End Class

End Namespace
