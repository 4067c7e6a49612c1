' Holds one roof cutout: an ID, a name, a polygon of corner points in metres, a shape value and a
' flag for showing an image. The two derived values, the smallest corner coordinates and the
' bounding size in millimetres, are computed on each call from the current point list rather than
' stored. The object is filled either through the constructors or by ReadXml, which matches child
' elements by local name. All state lives in protected fields that the properties and ReadXml read
' and write directly.
Namespace PVscout.Dachzeichnung.Data
    ''' <summary>
    ''' Klasse zur Eskapselung der Daten eines Dachausschnittes. Am besten ein Item aus einer Liste von Items - soll heißen: Ein teil aus vielen Teilen Deshalb auch nichts anderes als eine generic List. 
    ''' </summary>
    Public Class Item
        Implements System.Xml.Serialization.IXmlSerializable

#Region "Eigenschaften"
        Protected m_ID As Integer
        Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal value As Integer)
                m_ID = value
            End Set
        End Property

        Protected m_Name As String
        ''' <summary>
        ''' Gibt bzw. setzt den Namen des Dachausschnittes - und nichts anderes!
        ''' </summary>
        Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' Corner coordinates in metres; getAbmessungen_mm multiplies by 1000, so callers must put
        ''' metres here and not millimetres.
        ''' </summary>
        Protected m_listeEckpunkteVonLinksUnten_m As List(Of PointF)
        ''' <summary>
        ''' Die Auflistung der Eckpunkte des Dachausschnittes von oben nach unten. 
        ''' </summary>
        Property ListeEckpunkteVonLinksUnten_m() As List(Of PointF)
            Get
                Return m_listeEckpunkteVonLinksUnten_m
            End Get
            Set(ByVal value As List(Of PointF))
                m_listeEckpunkteVonLinksUnten_m = value
            End Set
        End Property


        ''' <summary>
        ''' Gibt die Form des Dachausschnittes an. 
        ''' </summary>
        Protected m_FormDesDachausschnittes As Galnelio.Dachzeichnung.enumFormenStoerobjekt
        Property FormDesDachausschnittes() As Galnelio.Dachzeichnung.enumFormenStoerobjekt
            Get
                Return m_FormDesDachausschnittes
            End Get
            Set(ByVal value As Galnelio.Dachzeichnung.enumFormenStoerobjekt)
                m_FormDesDachausschnittes = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt an, ob ein Bild dargestellt werden soll. Standardwert: true.
        ''' </summary>
        Protected m_ItemMitBildDarstellen As Boolean
        ''' <summary>
        ''' Gibt bzw. setzt, ob ein Bild dargestellt werden soll. Standardwert: true.
        ''' </summary>
        Property ItemMitBildDarstellen() As Boolean
            Get
                Return m_ItemMitBildDarstellen
            End Get
            Set(ByVal value As Boolean)
                m_ItemMitBildDarstellen = value
            End Set
        End Property

#End Region

#Region "Ableitungseigenschaften / Methoden"
        ''' <summary>
        ''' Ergibt die linke Ecke des Dachausschnittes. 
        ''' </summary>
        Public Function getLinkeUntereEckeBezogenAufUntenLinks_m() As PointF
            ' Starts at Single.MaxValue so that the first point always replaces both coordinates.
            Dim minPoint As PointF
            minPoint = New PointF(Single.MaxValue, Single.MaxValue)
            If ListeEckpunkteVonLinksUnten_m Is Nothing Then
                ' A missing list and an empty list both yield (MaxValue, MaxValue), so callers can
                ' tell "no points" from a real corner only by that value.
                Return minPoint
            ElseIf ListeEckpunkteVonLinksUnten_m.Count > 0 Then
                ' X and Y are minimised independently, so the result need not be a vertex: for
                ' points (2,5) and (4,1) it is (2,1), the lower left corner of the bounding box.
                For Each punkt As PointF In ListeEckpunkteVonLinksUnten_m
                    If (minPoint.X > punkt.X) Then minPoint.X = punkt.X
                    If (minPoint.Y > punkt.Y) Then minPoint.Y = punkt.Y
                Next
            End If
            Return minPoint
        End Function

        ''' <summary>
        ''' Liefert die Abmessungen des Dachausschnittes
        ''' </summary>
        Public Function getAbmessungen_mm() As SizeF
            Dim abmessungen_mm As SizeF = New SizeF(0, 0)
            ' An empty list skips the path and returns 0 by 0; the list itself must not be Nothing
            ' here, unlike in getLinkeUntereEckeBezogenAufUntenLinks_m.
            If ListeEckpunkteVonLinksUnten_m.Count > 0 Then
                Using dachAssGrP As New Drawing2D.GraphicsPath
                dachAssGrP.AddPolygon(ListeEckpunkteVonLinksUnten_m.ToArray)
                'die Koordinaten sind in Meter erfasst worden, in der DarstellungsKlasse wird aber in 
                'mm umgerechnet

                Dim GrenzenDesDachteiles_m As RectangleF = dachAssGrP.GetBounds()
                ' Converts metres to millimetres: bounds 2.5 by 1.2 m give 2500 by 1200 mm.
                Dim BreiteMaxDesDachteiles_mm As Single = GrenzenDesDachteiles_m.Width * 1000
                Dim HoeheMaxDesDachteiles_mm As Single = GrenzenDesDachteiles_m.Height * 1000
                abmessungen_mm = New SizeF(BreiteMaxDesDachteiles_mm, HoeheMaxDesDachteiles_mm)
                End Using

            End If
            Return abmessungen_mm
        End Function

#End Region

#Region "Konstruktoren"
        Public Sub New()
            m_ID = -1 'wird im ctor von Dachausschnitt auf richtigen wert gesetzt
            m_Name = String.Empty
            m_listeEckpunkteVonLinksUnten_m = New List(Of PointF)
            ' Assigns -1 as the shape before any real value is known; ReadXml or the five-argument
            ' constructor replaces it.
            m_FormDesDachausschnittes = -1
            m_ItemMitBildDarstellen = True
        End Sub


        Public Sub New(ByVal p_ID As Integer, ByVal p_name As String, ByVal p_listeEckpunkteVonLinksUnten_m As List(Of PointF))
            ' Chains to the parameterless constructor so the image flag and shape keep their
            ' defaults unless overwritten below.
            Me.New()
            m_ID = p_ID
            m_Name = p_name
            ' The caller's list is stored by reference, so later changes to that list change this
            ' cutout's corners and dimensions.
            m_listeEckpunkteVonLinksUnten_m = p_listeEckpunkteVonLinksUnten_m
        End Sub
        Public Sub New(ByVal p_ID As Integer, ByVal p_name As String, ByVal p_listeEckpunkteVonLinksUnten_m As List(Of PointF), ByVal p_FormDesDachausschnittes As Galnelio.Dachzeichnung.enumFormenStoerobjekt, ByVal p_ItemMitBildDarstellen As Boolean)
            Me.New(p_ID, p_name, p_listeEckpunkteVonLinksUnten_m)
            m_FormDesDachausschnittes = p_FormDesDachausschnittes
            m_ItemMitBildDarstellen = p_ItemMitBildDarstellen
        End Sub
#End Region

#Region "IXMLSerializable"
        Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' Returning Nothing is the usual IXmlSerializable answer when no schema is supplied.
            Return Nothing
        End Function

        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' A self-closing element is consumed and the method returns, so every field keeps its
            ' constructor default.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            Dim startTag As String
            ' Remembers the wrapper name so the loop can recognise its own closing tag even if
            ' child elements share other names.
            startTag = reader.LocalName

            reader.ReadStartElement(startTag)
            Dim Tagname As String
            Do
                ' Only the matching end tag ends the loop; ReadEndElement moves the reader past it
                ' so the enclosing serializer continues at the next sibling.
                If (reader.LocalName = startTag And reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
                    reader.ReadEndElement()
                    Exit Do
                End If

                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Tagname = reader.LocalName
                    ' Each known case consumes its whole element, so the loop must not call Read
                    ' afterwards or it would skip the following sibling.
                    Select Case Tagname
                        Case "ID" : m_ID = System.Xml.XmlConvert.ToInt32(reader.ReadElementString())
                        Case "Name" : m_Name = reader.ReadElementString()
                        Case "ListeEckpunkteVonLinksUnten_m" : m_listeEckpunkteVonLinksUnten_m = Galnelio.Helper.XML.XMLtoPointFArray(reader)
                        ' The text is the enum member name, not its number, and is turned back
                        ' into a value by name.
                        Case "FormDesDachausschnittes" : m_FormDesDachausschnittes = Galnelio.Helper.Enum.getEnumFromName(GetType(Galnelio.Dachzeichnung.enumFormenStoerobjekt), reader.ReadElementString())
                        Case "ItemMitBildDarstellen" : m_ItemMitBildDarstellen = System.Xml.XmlConvert.ToBoolean(reader.ReadElementString())
                        ' Unknown elements are skipped with their content, so extra data in the
                        ' file does not stop reading.
                        Case Else : reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    Exit Do
                End If
            Loop
        End Sub

        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        End Sub
#End Region
    End Class
End Namespace
