' Adds pole-cable, position and size fields to a module junction box and extends its XML
' persistence. WriteXml writes the base item's elements first, then the plus and minus pole cable
' IDs, the position and the size. ReadXmlSelect is called for each element, handles those four by
' name, and passes any other element to the base item. Position and size both travel as a
' one-point list, so the size's width and height ride in X and Y.
Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class AnschlussDosePVModul

    Public Property PlusPolIDKabel As Integer

    Public Property MinusPolIDKabel As Integer

    Public Property IDK1 As Integer

    Public Property IDK2 As Integer

    Public Property IDKabelK1 As Integer

    Public Property IDKabelK2 As Integer

    Public Property nr As Object

    Public Property typ As Object

    Public Property von As Object

    ''' <summary>Size of the box in mm.</summary>
    Public Property Size As SizeF

    ''' <summary>Position of the box in m from the drawing's lower left.</summary>
    Public Property Location_m As PointF

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property

    Public Property DosenTyp As Object

    Public Property Polaritaet As Object

    ''' <summary>
    ''' Reads what WriteXml writes of the box (its pole cables, position and size); everything
    ''' else goes to Item.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case NameOf(PlusPolIDKabel)
                PlusPolIDKabel = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString())
            Case NameOf(MinusPolIDKabel)
                MinusPolIDKabel = System.Xml.XmlConvert.ToInt32(p_reader.ReadElementString())
            Case NameOf(Location_m)
                ' Only the first point is used; a missing or empty list leaves the previous
                ' position unchanged.
                Dim punkte As List(Of PointF) = Helper.XML.XMLtoPointFArray(p_reader)
                If punkte IsNot Nothing AndAlso punkte.Count > 0 Then Location_m = punkte(0)
            Case NameOf(Size)
                Dim punkte As List(Of PointF) = Helper.XML.XMLtoPointFArray(p_reader)
                ' X becomes the width and Y the height, matching how WriteXml packs the size.
                If punkte IsNot Nothing AndAlso punkte.Count > 0 Then Size = New SizeF(punkte(0).X, punkte(0).Y)
            Case Else
                ' Elements not handled here go to the base item, and its result is returned
                ' unchanged.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        ' Each of the four elements handled above ends here with True.
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' NameOf gives the same element names here as in ReadXmlSelect's Case labels, so renaming
        ' a property keeps writing and reading in step.
        MyBase.WriteXml(p_writer)
        p_writer.WriteElementString(NameOf(PlusPolIDKabel), System.Xml.XmlConvert.ToString(PlusPolIDKabel))
        p_writer.WriteElementString(NameOf(MinusPolIDKabel), System.Xml.XmlConvert.ToString(MinusPolIDKabel))
        p_writer.WriteStartElement(NameOf(Location_m))
        Helper.XML.AddPointFArrayToXML(p_writer, {Location_m})
        p_writer.WriteEndElement()
        p_writer.WriteStartElement(NameOf(Size))
        ' Width is written as X and height as Y, e.g. 120 by 80 mm becomes the point (120, 80).
        Helper.XML.AddPointFArrayToXML(p_writer, {New PointF(Size.Width, Size.Height)})
        p_writer.WriteEndElement()
    End Sub

End Class

End Namespace
