' Holds a roof project's name, ID, roof outline items and module settings, and writes the roof
' part of it to XML. The nested Item class reads and writes one roof outline as a name plus a
' point list. Projekt.WriteXml wraps each Item in an "Item" element and lets Item.WriteXml fill
' it, while Item.ReadXml consumes that wrapper itself, so the two sides match. The min/max helpers
' on Projekt look only at the first point of each Item, whereas the corner helpers on Item look at
' all of its points. Lazy creation in the ListeDachEckpunkte getter lets the Projekt helpers read
' the backing field directly once they have touched the property.
Imports System.Xml.Serialization
Imports System.Xml
Imports Galnelio.Artikel

Namespace Gartedor
Partial Public Class Projekt : Implements IXmlSerializable

#Region "Declarations"

    Private m_ID As Integer
    Private m_Name As String
    ''' <summary>
    ''' Roof outline items. The field stays Nothing until the property getter or setter assigns it,
    ''' and WriteXml skips the list element while it is Nothing.
    ''' </summary>
    Private m_listeDachEckpunkte As List(Of Item)
    ''' <summary>
    ''' The module field, module, PVModul, angle and mounting fields from here on are only held
    ''' through their properties; WriteXml does not write them.
    ''' </summary>
    Private m_ModulfelderListe As List(Of Galnelio.Dachzeichnung.Controls.ModulField)
    Private m_ModuleListe As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
    Private m_PVModul As PVModul
    Private m_Neigung_grad As Decimal
    Private m_Ausrichtung_grad As Decimal
    Private m_GeneratorMontage As Galnelio.Dachzeichnung.Typ.GeneratorMontage
    Private m_ModulAusrichtungHochkant As Boolean

#End Region

#Region "IXml"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        ' Returning Nothing is the usual IXmlSerializable answer when no schema is supplied.
        Return Nothing
    End Function

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Writes its own Projekt and Dach elements, so Name, ID and the corner list end up two
        ' levels deep; the two WriteEndElement calls at the end close Dach and then Projekt.
        writer.WriteStartElement("Projekt")
        writer.WriteStartElement("Dach")
        writer.WriteElementString("Name", m_Name)
        writer.WriteElementString("ID", CStr(m_ID))

        ' An unset list produces no ListeDachEckpunkte element at all, while an empty list
        ' produces an empty element.
        If Not m_listeDachEckpunkte Is Nothing Then
            writer.WriteStartElement("ListeDachEckpunkte")
            ' Iterates a snapshot made by ToArray. Each Item writes only its children, so the Item
            ' start and end tags around it are written here.
            For Each punkte As Item In m_listeDachEckpunkte.ToArray
                writer.WriteStartElement("Item")
                punkte.WriteXml(writer)
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()
        End If

        writer.WriteEndElement()
        writer.WriteEndElement()
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

    End Sub

#Region "Properties"

    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal value As Integer)
            m_ID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property ListeDachEckpunkte() As List(Of Item)
        Get
            ' Creates the list on first read, so this getter never returns Nothing and callers can
            ' add items straight away. The setter may still store Nothing, which the next read
            ' replaces with a new empty list.
            If m_listeDachEckpunkte Is Nothing Then
                m_listeDachEckpunkte = New List(Of Item)
            End If
            Return m_listeDachEckpunkte
        End Get
        Set(ByVal value As List(Of Item))
            m_listeDachEckpunkte = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike ListeDachEckpunkte, this and the following list and object properties have no lazy
    ''' creation and return Nothing until they are set.
    ''' </summary>
    Public Property ModulfelderListe As List(Of Galnelio.Dachzeichnung.Controls.ModulField)
        Get
            Return m_ModulfelderListe
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.ModulField))
            m_ModulfelderListe = value
        End Set
    End Property

    Public Property ModuleListe As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Get
            Return m_ModuleListe
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.PVModul))
            m_ModuleListe = value
        End Set
    End Property

    Public Property PVModul() As PVModul
        Get
            Return m_PVModul
        End Get
        Set(ByVal value As PVModul)
            m_PVModul = value
        End Set
    End Property

    Public Property Neigung_grad() As Decimal
        Get
            Return m_Neigung_grad
        End Get
        Set(ByVal value As Decimal)
            m_Neigung_grad = value
        End Set
    End Property

    Public Property Ausrichtung_grad() As Decimal
        Get
            Return m_Ausrichtung_grad
        End Get
        Set(ByVal value As Decimal)
            m_Ausrichtung_grad = value
        End Set
    End Property

    Public Property GeneratorMontage() As Galnelio.Dachzeichnung.Typ.GeneratorMontage
        Get
            Return m_GeneratorMontage
        End Get
        Set(ByVal value As Galnelio.Dachzeichnung.Typ.GeneratorMontage)
            m_GeneratorMontage = value
        End Set
    End Property

    Public Property ModulAusrichtungHochkant As Boolean
        Get
            Return m_ModulAusrichtungHochkant
        End Get
        Set(ByVal value As Boolean)
            m_ModulAusrichtungHochkant = value
        End Set
    End Property

#End Region

    Public Function getKleinstenYWertInListeDachEckpuntke() As Single
        ' Reading the property creates the list when it is absent, so the field used below is set.
        ' The list must hold at least one Item whose point list holds at least one point, because
        ' Item(0) of both is read.
        If ListeDachEckpunkte Is Nothing Then Return 0

        ' Seeds the running minimum with the first item's first point; the loop then revisits that
        ' item, which cannot change the result.
        Dim pMin As PointF = m_listeDachEckpunkte.Item(0).ListeEckpunkteVonLinksUnten_m.Item(0)
        Dim y As Single = pMin.Y

        ' Only the first point of each item is compared. For example, items starting at (2,5) and
        ' (1,3) give 3, even if a later point of either item is lower.
        For Each dachItem As Item In m_listeDachEckpunkte
            If y > dachItem.ListeEckpunkteVonLinksUnten_m.Item(0).Y Then

                pMin = dachItem.ListeEckpunkteVonLinksUnten_m.Item(0)
                y = pMin.Y
            End If
        Next

        Return y
    End Function

    Public Function getGroessteYWertInListeDachEckpuntke() As Single
        If ListeDachEckpunkte Is Nothing Then Return 0

        ' Same scan as the minimum with the comparison reversed: items starting at (2,5) and (1,3)
        ' give 5. The same non-empty preconditions apply.
        Dim pMax As PointF = m_listeDachEckpunkte.Item(0).ListeEckpunkteVonLinksUnten_m.Item(0)
        Dim y As Single = pMax.Y

        For Each dachItem As Item In m_listeDachEckpunkte
            If y < dachItem.ListeEckpunkteVonLinksUnten_m.Item(0).Y Then
                pMax = dachItem.ListeEckpunkteVonLinksUnten_m.Item(0)
                y = pMax.Y
            End If
        Next

        Return y
    End Function

    Public Function getKleinstenXWertInListeDachEckpuntke() As Single
        If ListeDachEckpunkte Is Nothing Then Return 0

        ' Same first-point scan on X: items starting at (2,5) and (1,3) give 1.
        Dim pMin As PointF = m_listeDachEckpunkte.Item(0).ListeEckpunkteVonLinksUnten_m.Item(0)
        Dim x As Single = pMin.X

        For Each dachItem As Item In m_listeDachEckpunkte
            If x > dachItem.ListeEckpunkteVonLinksUnten_m.Item(0).X Then
                pMin = dachItem.ListeEckpunkteVonLinksUnten_m.Item(0)
                x = pMin.X
            End If
        Next

        Return x
    End Function

    Public Function getGroessteXWertInListeDachEckpuntke() As Single
        If ListeDachEckpunkte Is Nothing Then Return 0

        ' Largest X among the items' first points; for the same items it gives 2. The variable
        ' pMin holds the running maximum here.
        Dim pMin As PointF = m_listeDachEckpunkte.Item(0).ListeEckpunkteVonLinksUnten_m.Item(0)
        Dim x As Single = pMin.X

        For Each dachItem As Item In m_listeDachEckpunkte
            If x < dachItem.ListeEckpunkteVonLinksUnten_m.Item(0).X Then
                pMin = dachItem.ListeEckpunkteVonLinksUnten_m.Item(0)
                x = pMin.X
            End If
        Next

        Return x
    End Function

    Public Function getDachEckpunkteVonLinksUnten_m() As PointF()

        If ListeDachEckpunkte Is Nothing Then Return Nothing

        ' Flattens every point of every item into one array, keeping list order and point order;
        ' with no items the result is an empty array.
        Dim liste As New List(Of PointF)

        For Each punkte As Item In ListeDachEckpunkte
            For Each punkt As PointF In punkte.ListeEckpunkteVonLinksUnten_m
                liste.Add(punkt)
            Next
        Next
        Return liste.ToArray
    End Function

#Region "Klasse Item"

    ''' <summary>
    ''' One named roof outline stored as a point list. The default constructor guarantees a non-null
    ''' list, so WriteXml can call ToArray on a fresh instance.
    ''' </summary>
    Public Class Item : Implements IXmlSerializable

#Region "Declarations"

        Private m_Name As String
        Private m_listeEckpunkteVonLinksUnten_m As List(Of PointF)

#End Region

#Region "IXMl"

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' An empty Item element is consumed and leaves the current Name and points untouched.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            ' Remembers the wrapper's name so the loop stops at its matching end tag, whatever
            ' name the caller used for the wrapper.
            Dim elementName As String = CStr(reader.LocalName)
            reader.ReadStartElement(elementName)

            While Not ((CStr(reader.LocalName) = elementName) And (reader.NodeType = XmlNodeType.EndElement))
                If (reader.NodeType = XmlNodeType.Element) Then
                    Dim sName As String = CStr(reader.LocalName)
                    Select Case sName
                        Case "Name"
                            m_Name = CStr(reader.ReadElementString)
                        Case "ListeEckpunkteVonLinksUnten_m"
                            m_listeEckpunkteVonLinksUnten_m = Galnelio.Helper.XML.XMLtoPointFArray(reader)
                        ' Unknown children are skipped with ReadElementString, which accepts only
                        ' text-only elements; an unknown child with its own child elements makes
                        ' it throw.
                        Case Else
                            reader.ReadElementString()
                    End Select
                Else
                    ' Text, whitespace and other non-element nodes are stepped over. At the end of
                    ' input the method returns without reading an end tag.
                    If reader.Read() = False Then
                        Exit Sub
                    End If
                End If
            End While

            ' Consumes the wrapper's end tag so the reader sits on the next sibling, where the
            ' caller expects it.
            reader.ReadEndElement()

        End Sub

        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' Writes children only, because the caller owns the enclosing element. The point list
            ' must not be Nothing here, since ToArray is called on it.
            writer.WriteElementString("Name", m_Name)
            writer.WriteStartElement("ListeEckpunkteVonLinksUnten_m")
            Galnelio.Helper.XML.AddPointFArrayToXML(writer, m_listeEckpunkteVonLinksUnten_m.ToArray)
            writer.WriteEndElement()
        End Sub

#End Region

        Public Sub New()
            MyBase.New()

            ' Empty defaults keep WriteXml and the corner helpers usable on a new instance.
            m_Name = String.Empty
            m_listeEckpunkteVonLinksUnten_m = New List(Of PointF)
        End Sub

        Public Sub New(ByVal p_name As String, ByVal p_listeEckpunkteVonLinksUnten_m As List(Of PointF))
            MyBase.New()

            m_Name = p_name
            ' Keeps the caller's list itself rather than a copy, so later changes to that list
            ' show up in this item.
            m_listeEckpunkteVonLinksUnten_m = p_listeEckpunkteVonLinksUnten_m
        End Sub

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property ListeEckpunkteVonLinksUnten_m() As List(Of PointF)
            Get
                Return m_listeEckpunkteVonLinksUnten_m
            End Get
            Set(ByVal value As List(Of PointF))
                m_listeEckpunkteVonLinksUnten_m = value
            End Set
        End Property

        Public Function getLinkeUntereEckeBezogenAufUntenLinks_m() As PointF
            ' Starts at MaxValue so any real point lowers both coordinates. With Nothing or no
            ' points, that sentinel is returned unchanged.
            Dim pLinkeUntereEcke As New PointF(Single.MaxValue, Single.MaxValue)

            If ListeEckpunkteVonLinksUnten_m Is Nothing Then Return pLinkeUntereEcke

            If ListeEckpunkteVonLinksUnten_m.Count > 0 Then
                For i As Integer = 0 To (ListeEckpunkteVonLinksUnten_m.Count - 1)
                    ' X and Y are minimised separately, so the result is the lower-left corner of
                    ' the bounding box and need not be a vertex: points (0,2) and (3,0) give
                    ' (0,0).
                    If pLinkeUntereEcke.X > ListeEckpunkteVonLinksUnten_m.Item(i).X Then
                        pLinkeUntereEcke.X = ListeEckpunkteVonLinksUnten_m.Item(i).X
                    End If
                    If pLinkeUntereEcke.Y > ListeEckpunkteVonLinksUnten_m.Item(i).Y Then
                        pLinkeUntereEcke.Y = ListeEckpunkteVonLinksUnten_m.Item(i).Y
                    End If
                Next
            End If

            Return pLinkeUntereEcke
        End Function

        Public Function getRechteObeneEckeBezogenAufUntenLinks_m() As PointF
            ' Mirror of the lower-left search, starting at MinValue: points (0,2) and (3,0) give
            ' (3,2). With Nothing or no points, the MinValue pair comes back.
            Dim pRechteObereEcke As New PointF(Single.MinValue, Single.MinValue)

            If ListeEckpunkteVonLinksUnten_m Is Nothing Then Return pRechteObereEcke

            If ListeEckpunkteVonLinksUnten_m.Count > 0 Then
                For i As Integer = 0 To (ListeEckpunkteVonLinksUnten_m.Count - 1)
                    If pRechteObereEcke.X < ListeEckpunkteVonLinksUnten_m.Item(i).X Then
                        pRechteObereEcke.X = ListeEckpunkteVonLinksUnten_m.Item(i).X
                    End If
                    If pRechteObereEcke.Y < ListeEckpunkteVonLinksUnten_m.Item(i).Y Then
                        pRechteObereEcke.Y = ListeEckpunkteVonLinksUnten_m.Item(i).Y
                    End If
                Next
            End If

            Return pRechteObereEcke
        End Function

        Public Function istHochkant() As Boolean
            ' A missing or empty outline counts as upright.
            If ListeEckpunkteVonLinksUnten_m Is Nothing Then Return True

            If ListeEckpunkteVonLinksUnten_m.Count > 0 Then
                Dim bound As RectangleF
                ' The path is used only to get the axis-aligned bounds of the polygon and is
                ' disposed by Using.
                Using gpath As New Drawing2D.GraphicsPath
                    gpath.AddPolygon(ListeEckpunkteVonLinksUnten_m.ToArray)

                    bound = gpath.GetBounds
                End Using

                ' Only a strictly wider outline counts as landscape. A 1.5 by 1.5 square returns
                ' True, as does an outline 1.0 wide and 1.7 high.
                If bound.Width > bound.Height Then
                    Return False
                End If

            End If

            Return True
        End Function

    End Class

#End Region

End Class
End Namespace
