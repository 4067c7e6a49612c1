' Stores a named roof area that groups several module fields: their IDs, the module grid size, the
' module width and depth, four edge offsets and a flag for in-roof flashing. It serialises to XML
' as a "Modulfeld" element of plain attributes and, when IDs exist, a "Modulfelder" element with
' one numbered attribute per ID. ReadXml walks the child elements and passes each one to
' ReadXmlSelect, and names it does not know go to the base class. Equals compares every field and
' Clone copies every field, so a field added here must be added to both and to the XML methods.
Imports System.Xml.Serialization
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports System.Xml

Namespace Data
''' <summary>
''' Benannter, nutzerdefinierter Bereich eines Daches. 
''' Dieser kann der Einfachheit halber später als Ganzer selektiert werden und erbt seine Eigenschaften an die in ihm enthaltenen Teil-Modulfelder weiter.
''' </summary>
Public Class ZusammengefasstesModulfeld
    Inherits Item

    '''<summary>Id der enthaltenen Teil-Modulfelder</summary>
    Public m_ModulfelderID As List(Of Integer)
    ''' <summary>Anzahl an PV-Modulen in einer Reihe nebeneinander</summary>
    Private m_PVModuleNebeneinander As Integer
    ''' <summary>Anzahl an PV-Modulen in einer Reihe übereinander</summary>
    Private m_PVModuleUebereinander As Integer
    ''' <summary>Breite eines Modults in Meter</summary>
    Private m_Breite_m As Single
    ''' <summary>Tiefe eines Moduls in Meter</summary>
    Private m_Tiefe_m As Single
    ''' <summary>
    ''' Compared in Equals and copied in Clone, but neither XML method here reads or writes it.
    ''' </summary>
    Private m_DachID As Single
    Private m_bottom_mm As Decimal
    ''' <summary>
    ''' Exposed as Top_mm and serialised under the attribute name "top_m".
    ''' </summary>
    Private m_top_m As Decimal
    Private m_left_mm As Decimal
    Private m_Right_mm As Decimal
    Private m_HatIndachverblechung As Boolean

    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Any exception raised while reading is caught and ends reading, so fields keep whatever
    ''' values were parsed up to that point.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
        Dim WurzelElement As String
        Try
            With p_reader
                ' An empty element such as a self-closing tag has no children and no end tag, so
                ' it is consumed whole and the loop below is skipped.
                If .IsEmptyElement = True Then
                    .ReadElementString()
                    Exit Sub
                End If
                WurzelElement = .LocalName
                .ReadStartElement(WurzelElement)
                ' Stops at the end tag whose name matches the opening element, so nested elements
                ' of the same kind cannot end the loop early.
                Do Until .LocalName = WurzelElement And .NodeType = XmlNodeType.EndElement
                    If .NodeType = XmlNodeType.Element Then
                        ' Elements that neither this class nor the base recognises are skipped
                        ' with their whole subtree, which keeps the reader in step.
                        If Me.ReadXmlSelect(p_reader) = False Then
                            .Skip()
                        End If
                    Else
                        ' Text, whitespace and other non-element nodes are stepped over, and
                        ' reaching the end of the stream ends reading without an end tag.
                        If .Read() = False Then Exit Sub
                    End If
                Loop
                .ReadEndElement()
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when it consumed the current element and False when the caller must skip it;
    ''' names handled here never reach the base class.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

        Dim AnzahlModulfelder As Integer
        Dim StartIndex As Integer
        Dim index_Read As Integer

        Select Case p_reader.LocalName
            Case "Modulfeld"
                ' Every value comes from an attribute of one element, and 0 or False is passed as
                ' the fallback for each conversion.
                m_Breite_m = XMLStringToSingle(p_reader.GetAttribute("Breite_m"), 0)
                m_Tiefe_m = XMLStringToSingle(p_reader.GetAttribute("Tiefe_m"), 0)
                m_left_mm = XMLStringToDecimal(p_reader.GetAttribute("left_mm"), 0)
                m_Right_mm = XMLStringToDecimal(p_reader.GetAttribute("Right_mm"), 0)
                m_top_m = XMLStringToDecimal(p_reader.GetAttribute("top_m"), 0)
                m_bottom_mm = XMLStringToDecimal(p_reader.GetAttribute("bottom_mm"), 0)
                m_PVModuleNebeneinander = XMLStringToInt32(p_reader.GetAttribute("PVModuleNebeneinander"), 0)
                m_PVModuleUebereinander = XMLStringToInt32(p_reader.GetAttribute("PVModuleUebereinander"), 0)
                m_HatIndachverblechung = XMLStringToBoolean(p_reader.GetAttribute("HatIndachverblechung"), False)
                ' Moves past the start tag; WriteXml gives this element no children, so a single
                ' Read leaves the reader on the next sibling.
                p_reader.Read()
            Case "Modulfelder"
                AnzahlModulfelder = 0
                StartIndex = 0
                ' Attribute names match WriteXml, which always writes ModulfeldStart as 0; with
                ' ModulfeldAnzahl="3" the loop reads ModulfeldID0 to ModulfeldID2.
                AnzahlModulfelder = XMLStringToInt32(p_reader.GetAttribute("ModulfeldAnzahl"), 0)
                StartIndex = XMLStringToInt32(p_reader.GetAttribute("ModulfeldStart"), 0)
                ' When the count is 0, or the start index is not below the count, no new list is
                ' made and the previous m_ModulfelderID stays.
                If AnzahlModulfelder > 0 Then
                    If StartIndex < AnzahlModulfelder Then
                        Me.m_ModulfelderID = New List(Of Integer)
                        For index_Read = StartIndex To AnzahlModulfelder - 1
                            Me.m_ModulfelderID.Add(XMLStringToInt32(p_reader.GetAttribute("ModulfeldID" & CStr(index_Read)), 0))
                        Next
                    End If
                End If
                p_reader.Read()
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Schreibt das Objekt in die entsprechende XML-Datei
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        Dim StartIndex As Integer

        ' Base data is written before the two elements of this class, the order in which ReadXml
        ' meets them.
        MyBase.WriteXml(p_writer)

        ' HatIndachverblechung is written through XmlConvert as "true" or "false", and the
        ' decimals and singles use the invariant XML number format.
        p_writer.WriteStartElement("Modulfeld")
        p_writer.WriteAttributeString("Breite_m", XmlConvert.ToString(Me.m_Breite_m))
        p_writer.WriteAttributeString("Tiefe_m", XmlConvert.ToString(Me.m_Tiefe_m))
        p_writer.WriteAttributeString("left_mm", XmlConvert.ToString(Me.m_left_mm))
        p_writer.WriteAttributeString("Right_mm", XmlConvert.ToString(Me.m_Right_mm))
        p_writer.WriteAttributeString("top_m", XmlConvert.ToString(Me.m_top_m))
        p_writer.WriteAttributeString("bottom_mm", XmlConvert.ToString(Me.m_bottom_mm))
        p_writer.WriteAttributeString("PVModuleNebeneinander", XmlConvert.ToString(Me.m_PVModuleNebeneinander))
        p_writer.WriteAttributeString("PVModuleUebereinander", XmlConvert.ToString(Me.m_PVModuleUebereinander))
        p_writer.WriteAttributeString("HatIndachverblechung", XmlConvert.ToString(Me.m_HatIndachverblechung))
        p_writer.WriteEndElement()

        ' A list that is Nothing or empty writes no "Modulfelder" element, and reading such XML
        ' leaves the ID list unchanged.
        If Me.m_ModulfelderID Is Nothing = False Then
            If Me.m_ModulfelderID.Count > 0 Then
                p_writer.WriteStartElement("Modulfelder")
                StartIndex = 0
                p_writer.WriteAttributeString("ModulfeldStart", XmlConvert.ToString(StartIndex))
                p_writer.WriteAttributeString("ModulfeldAnzahl", XmlConvert.ToString(Me.m_ModulfelderID.Count))
                ' IDs 4, 7 and 9 become ModulfeldID0="4", ModulfeldID1="7" and ModulfeldID2="9",
                ' keeping list order for the reader.
                For i As Integer = StartIndex To Me.m_ModulfelderID.Count - 1

                    p_writer.WriteAttributeString("ModulfeldID" & CStr(i), XmlConvert.ToString(Me.m_ModulfelderID(i)))

                Next
                p_writer.WriteEndElement()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns and stores the list reference itself, so changes through the returned list affect
    ''' this object.
    ''' </summary>
    Public Property ModulfelderID As List(Of Integer)
        Get
            Return Me.m_ModulfelderID
        End Get
        Set(ByVal value As List(Of Integer))
            Me.m_ModulfelderID = value
        End Set
    End Property
    ''' <summary>
    ''' Anzhal an PV Modulen in einer Reihe nebeneinander im Feld
    ''' </summary>
    Public Property PVModuleNebeneinander As Integer
        Get
            Return Me.m_PVModuleNebeneinander
        End Get
        Set(ByVal Value As Integer)
            Me.m_PVModuleNebeneinander = Value
        End Set
    End Property
    ''' <summary>
    ''' Anzhal an PV Modulen in einer Reihe übereinander im Feld
    ''' </summary>
    Public Property PVModuleUebereinander As Integer
        Get
            Return Me.m_PVModuleUebereinander
        End Get
        Set(ByVal value As Integer)
            Me.m_PVModuleUebereinander = value
        End Set
    End Property
    ''' <summary>
    ''' Breite des Felds in Meter
    ''' </summary>
    Public Property Breite_m As Single
        Get
            Return Me.m_Breite_m
        End Get
        Set(ByVal Value As Single)
            Me.m_Breite_m = Value
        End Set
    End Property
    ''' <summary>
    ''' Tiefe des Moduls im Feld in m. Dies ist nur eine Abstraktion zur Berechnung der Modulfeldflächen.
    ''' </summary>
    Public Property Tiefe_m As Single
        Get
            Return Me.m_Tiefe_m
        End Get
        Set(ByVal Value As Single)
            Me.m_Tiefe_m = Value
        End Set
    End Property
    Public Property DachID As Single
        Get
            Return Me.m_DachID
        End Get
        Set(ByVal Value As Single)
            Me.m_DachID = Value
        End Set
    End Property
    Public Property Bottom_mm As Decimal
        Get
            Return Me.m_bottom_mm
        End Get
        Set(ByVal Value As Decimal)
            Me.m_bottom_mm = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by m_top_m, the same field written as the "top_m" attribute.
    ''' </summary>
    Public Property Top_mm As Decimal
        Get
            Return Me.m_top_m
        End Get
        Set(ByVal Value As Decimal)
            Me.m_top_m = Value
        End Set
    End Property
    Public Property Left_mm As Decimal
        Get
            Return Me.m_left_mm
        End Get
        Set(ByVal Value As Decimal)
            Me.m_left_mm = Value
        End Set
    End Property
    Public Property Right_mm As Decimal
        Get
            Return Me.m_Right_mm
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Right_mm = Value
        End Set
    End Property
    ''' <summary>
    ''' Dachverblechung2014: bedeutet dass ein Feld zusätzlich zur Hauptdachfläch auch die Indachverblechung drauf hat
    ''' </summary>
    Public Property HatIndachverblechung As Boolean
        Get
            Return Me.m_HatIndachverblechung
        End Get
        Set(ByVal Value As Boolean)
            Me.m_HatIndachverblechung = Value
        End Set
    End Property

    '''<summary>Anzahl an PV-Modulen im Modulfeld</summary>
    Public Function getAnzahlPVModuleGesamt() As Integer
        ' For example 5 modules side by side in 3 rows gives 15 modules.
        Return Me.PVModuleNebeneinander * Me.PVModuleUebereinander
    End Function
    ''' <summary>
    ''' Gibt die Fläche dieses Modufeldes zurück.
    ''' </summary>
    Public Function getFlaechePVModulfeld_qm() As Single
        ' Uses the field width and the module depth, for example 2.5 m × 1.6 m = 4.0 square
        ' metres.
        Return Me.Breite_m * Me.Tiefe_m
    End Function
    Public Overrides Function Equals(ByVal p_Obj As Object) As Boolean

        ' Routes the instance call to the shared overload, with this object as the first argument.
        Return Equals(Me, p_Obj)

    End Function
    Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        ' Base fields are checked first, and any difference there ends the comparison.
        If Item.Equals(p1, p2) = False Then
            Return False
        End If

        ' When p1 is not of this type, the result rests on Item.Equals alone and the True at the
        ' end is returned.
        If TypeOf p1 Is ZusammengefasstesModulfeld Then

            Dim obj1 As ZusammengefasstesModulfeld = CType(p1, ZusammengefasstesModulfeld)
            ' The cast assumes p2 is of the same type as p1.
            Dim obj2 As ZusammengefasstesModulfeld = CType(p2, ZusammengefasstesModulfeld)

            'prüfe JEDE EIGENSCHAFT einzeln auf Gleichheit
            If obj1.m_DachID <> obj2.m_DachID Then
                Return False
            ElseIf obj1.m_bottom_mm <> obj2.m_bottom_mm Then
                Return False
            ElseIf obj1.m_top_m <> obj2.m_top_m Then
                Return False
            ElseIf obj1.m_left_mm <> obj2.m_left_mm Then
                Return False
            ElseIf obj1.m_Right_mm <> obj2.m_Right_mm Then
                Return False
            ElseIf obj1.m_HatIndachverblechung <> obj2.m_HatIndachverblechung Then
                Return False
            ElseIf obj1.m_Breite_m <> obj2.m_Breite_m Then
                Return False
            ElseIf obj1.m_Tiefe_m <> obj2.m_Tiefe_m Then
                Return False
            ElseIf obj1.m_PVModuleNebeneinander <> obj2.m_PVModuleNebeneinander Then
                Return False
            ElseIf obj1.m_PVModuleUebereinander <> obj2.m_PVModuleUebereinander Then
                Return False
            ElseIf (obj1.ModulfelderID Is Nothing) <> (obj2.ModulfelderID Is Nothing) Then
                Return False
            ElseIf obj1.ModulfelderID IsNot Nothing AndAlso Helper.Compare.Equals(obj1.ModulfelderID.ToArray, obj2.ModulfelderID.ToArray) = False Then
                Return False
            End If

            Return True

        End If

        Return True

    End Function

#Region " Clone "

    ''' <summary>
    ''' Erstellt eine Kopie (Clone) des Objektes. 
    ''' </summary>
    Public Overrides Function Clone() As Object

        ' Builds a new object whose lists are separate copies, so changing the clone's lists does
        ' not change the original's.
        Dim Kopie As New ZusammengefasstesModulfeld

        With Kopie

            .ID = Me.ID
            .Name = Me.Name

            'List und co kopieren
            If Me.ListeEckpunkteVonLinksUnten_m Is Nothing = False Then
                ' Each corner point is copied into a new list of new PointF values.
                .ListeEckpunkteVonLinksUnten_m = New List(Of PointF)
                For Each tmpListeEckpunkteVonLinksUnten_m As PointF In Me.ListeEckpunkteVonLinksUnten_m
                    .ListeEckpunkteVonLinksUnten_m.Add(New PointF(tmpListeEckpunkteVonLinksUnten_m.X, tmpListeEckpunkteVonLinksUnten_m.Y))
                Next
            Else
                .ListeEckpunkteVonLinksUnten_m = Nothing
            End If

            'primitive Datentypen direkt kopieren

            .PVModuleNebeneinander = Me.m_PVModuleNebeneinander
            .PVModuleUebereinander = Me.m_PVModuleUebereinander
            .Breite_m = Me.m_Breite_m
            .Tiefe_m = Me.m_Tiefe_m
            .m_DachID = Me.m_DachID
            .m_bottom_mm = Me.m_bottom_mm
            .m_top_m = Me.m_top_m
            .m_left_mm = Me.m_left_mm
            .m_Right_mm = Me.m_Right_mm

            If Me.ModulfelderID Is Nothing = False Then
                .ModulfelderID = New List(Of Integer)

                ' IDs are integers, so copying them one by one into a new list is enough to detach
                ' the copy.
                For Each tmp As Integer In Me.ModulfelderID
                    .ModulfelderID.Add(tmp)
                Next

            Else
                .ModulfelderID = Nothing

            End If

            .HatIndachverblechung = Me.HatIndachverblechung

        End With

        ' Any field added to the class needs a line here, or Equals will find the clone different
        ' from its source.
        Return Kopie

    End Function

#End Region

End Class
End Namespace
