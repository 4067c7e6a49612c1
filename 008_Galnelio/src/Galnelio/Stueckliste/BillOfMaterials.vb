' Holds a bill of materials made of a name, a roof ID, a field ID and a list of item entries, and
' can write it to XML, read it back, compare it, copy it, merge items into it, remove items and
' format numbers for it. Entries are normally added through addItem, which stores clones and turns
' away items without an article. joinItem, joinItems and joinWithOtherBill first try to add the
' quantity onto a matching entry and fall back to addItem when none matches. WriteXml writes the
' three attributes and then has XmlSerializer write the list as a nested element, and ReadXml
' reads that shape back, passing each item through addItem. The list stays Nothing until the first
' item arrives and clear sets it back to Nothing, so every member checks for Nothing before using
' it.
Imports System.Xml.Serialization
Imports Galnelio.Artikel
Imports Galnelio.Stueckliste
Imports Galnelio.Interface
Imports Galnelio.Typ

Namespace Galnelio.Stueckliste
Partial Public Class BillOfMaterials
    Implements IXmlSerializable

    ''' <summary>
    ''' Column names for table views of the bill; the spelling of Bezeicnung is part of the value,
    ''' so code matching on these names must use it exactly as written.
    ''' </summary>
    Public Const StuecklisteSpaltenNameArtikelnummer As String = "Artikelnummer"
    Public Const StuecklisteSpaltenNameAnzahl As String = "Anzahl"
    Public Const StuecklisteSpaltenNameVerpackungseinheit As String = "Verpackungseinheit"
    Public Const StuecklisteSpaltenNameEinheit As String = "Einheit"
    Public Const StuecklisteSpaltenNamePosition As String = "Position"
    Public Const StuecklisteSpaltenNameBezeicnung As String = "Bezeicnung"
    Public Const StuecklisteSpaltenNameEinzelpreis As String = "Einzelpreis"
    Public Const StuecklisteSpaltenNameGesamtpreis As String = "Gesamtpreis"

    ' XML names of the bill: its attributes, and the wrapper and item elements that the
    ' XmlSerializer writes for the item list in WriteXml. GMDC_ is the element of older files.
    Private Const MAME_ As String = "Name"
    Private Const ROID_ As String = "RoofID"
    Private Const FIID_ As String = "FieldID"
    Private Const STEM_ As String = "ArrayOfBillOfMaterialsItem"
    Private Const SMID_ As String = "BillOfMaterialsItem"
    Private Const GMDC_ As String = "GMDC_"

    ''' <summary>
    ''' DefaultValue only describes a default and does not set the field, so the parameterless
    ''' constructor leaves Name as Nothing and RoofID and FieldID at 0.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    Private m_Name As String
    <System.ComponentModel.DefaultValue(GetType(Integer), "-1")> _
    Private m_RoofID As Integer
    <System.ComponentModel.DefaultValue(GetType(Integer), "-1")> _
    Private m_FieldID As Integer
    ''' <summary>
    ''' Stays Nothing until addItem creates it; it holds clones of the added items, but the Items
    ''' setter can replace it with any list.
    ''' </summary>
    Private m_arrItems As List(Of BillOfMaterialsItem)
    ''' <summary>
    ''' Nothing in this class computes this total; it only changes through the obsolete Gesamtpreis
    ''' property and is reset to 0 by the removeItem overloads.
    ''' </summary>
    Private m_gesamtpreis As Decimal

#Region "XML SERIALISATION"

    ''' <summary>
    ''' No schema is supplied; the XML shape is defined only by ReadXml and WriteXml.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader on the bill's start element. An empty element is consumed and leaves
    ''' every field unchanged. Any exception that escapes is written to the console and swallowed,
    ''' so a failed read can leave the bill partly filled and the reader in the middle of the
    ''' element.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            If reader.IsEmptyElement Then
                reader.ReadElementString()
            Else
                Try
                    ' Attributes are read before ReadStartElement because they can only be reached
                    ' while the reader is on the start tag. Each has its own Try, so a missing or
                    ' non-numeric RoofID or FieldID makes XmlConvert.ToInt32 throw and that field
                    ' keeps its previous value.
                    m_Name = reader.GetAttribute(MAME_)
                Catch ex As Exception
                    Console.WriteLine("Exception at reading to " & reader.LocalName & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
                End Try
                Try
                    m_RoofID = Xml.XmlConvert.ToInt32(reader.GetAttribute(ROID_))
                Catch ex As Exception
                    Console.WriteLine("Exception at reading to " & reader.LocalName & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
                End Try
                Try
                    m_FieldID = Xml.XmlConvert.ToInt32(reader.GetAttribute(FIID_))
                Catch ex As Exception
                    Console.WriteLine("Exception at reading to " & reader.LocalName & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
                End Try

                ' The element name comes from the reader, so the bill element may have any name;
                ' the loop below stops at the end tag with that name.
                Dim BllOfMtrlsName As String
                BllOfMtrlsName = reader.LocalName
                reader.ReadStartElement(BllOfMtrlsName)

                ' Elements are dispatched by name and every other node is stepped over. When Read
                ' returns False at the end of input, the method exits without consuming an end
                ' tag.
                Do Until reader.LocalName = BllOfMtrlsName And reader.NodeType = Xml.XmlNodeType.EndElement
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        Select Case reader.LocalName
                            ' The wrapper element is the one XmlSerializer writes for the item
                            ' list in WriteXml. An empty wrapper is stepped over with Read, and
                            ' Exit Select continues the outer loop.
                            Case STEM_
                                Dim ItempName As String
                                ItempName = reader.LocalName
                                If reader.IsEmptyElement Then
                                    reader.Read()
                                    Exit Select
                                End If
                                reader.ReadStartElement(ItempName)
                                Do Until reader.LocalName = ItempName And reader.NodeType = Xml.XmlNodeType.EndElement
                                    If reader.NodeType = Xml.XmlNodeType.Element Then
                                        Select Case reader.LocalName
                                            ' Each item reads its own element. addItem then stores
                                            ' a clone and drops any item whose Artikel is Nothing,
                                            ' so such entries are lost on reading.
                                            Case SMID_
                                                Dim _Item As New BillOfMaterialsItem
                                                _Item.ReadXml(reader)
                                                addItem(_Item)
                                            ' Read moves into an unknown element, so its children
                                            ' are visited node by node by this loop, and any of
                                            ' them named BillOfMaterialsItem is still read as an
                                            ' item.
                                            Case Else
                                                reader.Read()
                                        End Select
                                    Else
                                        If Not reader.Read() Then Exit Sub
                                    End If

                                Loop
                                ' Consumes the wrapper's end tag so the outer loop goes on with
                                ' the bill's next child.
                                reader.ReadEndElement()
                            ' Only the start tag of the older element is skipped here; its content
                            ' is then walked by the outer loop like any other child.
                            Case GMDC_
                                'Zur Rückwärtskompatibilität, IDs müssen neu erfasst und im KDB von hand(!) zugeordnet werden!
                                reader.Read()
                            Case Else
                                ' ReadElementString consumes elements that hold only text. An
                                ' element with child elements makes it throw, and the outer Catch
                                ' then ends the read.
                                reader.ReadElementString()
                        End Select
                    Else
                        If Not reader.Read() Then Exit Sub
                    End If
                Loop
                ' Consumes the bill's own end tag, leaving the reader after the bill for the
                ' calling serializer.
                reader.ReadEndElement()
            End If
        Catch ex As Exception
            Console.WriteLine("Exception at reading to " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Under IXmlSerializable the caller has already written the bill's start tag, so the
    ''' attributes are written first and the item list follows as child content.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteAttributeString(MAME_, m_Name)
        writer.WriteAttributeString(ROID_, Xml.XmlConvert.ToString(m_RoofID))
        writer.WriteAttributeString(FIID_, Xml.XmlConvert.ToString(m_FieldID))
        ' With no list, no wrapper element is written, and reading such XML leaves the list as
        ' Nothing.
        If m_arrItems IsNot Nothing Then
            Dim serializer As New XmlSerializer(m_arrItems.GetType)
            serializer.Serialize(writer, m_arrItems)
        End If
    End Sub

#End Region

    ' ------------------------------------------------------------------------
    ' constructor: BillOfMaterials
    ' ------------------------------------------------------------------------
    ' 
    ' description: creates a new instance of the class
    ' ------------------------------------------------------------------------

    Public Sub New(ByVal p_Name As String, ByVal p_RoofID As Integer, ByVal p_FieldID As Integer)
        MyBase.New()
        m_Name = p_Name
        m_RoofID = p_RoofID
        m_FieldID = p_FieldID
    End Sub

#Region "OVERRIDES"

    ' ------------------------------------------------------------------------
    ' function: Equals
    ' ------------------------------------------------------------------------
    ' parameters: 
    '   - p1    :   Object to be compared 1
    '   - p2    :   Object to be compared 2
    ' 
    ' returns: Boolean value
    ' 
    ' description: function checks wether the equality of two
    '              objects is given or not.
    ' ------------------------------------------------------------------------


    Public Shared Shadows Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        ' Being Shared and Shadows, this comparison runs only when called as
        ' BillOfMaterials.Equals(a, b); the instance Equals is not changed. VB's string <> treats
        ' Nothing and "" as equal names. If both lists are Nothing the bills count as equal, and
        ' item order does not matter.
        If p1 Is p2 Then Return True
        If p1 Is Nothing Then Return False
        If p2 Is Nothing Then Return False
        If Not p1.GetType().Equals(p2.GetType()) Then Return False
        If Not TypeOf p1 Is BillOfMaterials Then Return True

        Dim p1BillOfMaterials As BillOfMaterials, p2BillOfMaterials As BillOfMaterials

        p1BillOfMaterials = CType(p1, BillOfMaterials)
        p2BillOfMaterials = CType(p2, BillOfMaterials)

        If p1BillOfMaterials.m_Name <> p2BillOfMaterials.m_Name Then
            Return False
        End If

        If p1BillOfMaterials.m_RoofID <> p2BillOfMaterials.m_RoofID Then
            Return False
        End If

        If p1BillOfMaterials.m_FieldID <> p2BillOfMaterials.m_FieldID Then
            Return False
        End If

        If p1BillOfMaterials.m_arrItems Is Nothing And p2BillOfMaterials.m_arrItems IsNot Nothing Then
            Return False
        End If

        If p1BillOfMaterials.m_arrItems IsNot Nothing And p2BillOfMaterials.m_arrItems Is Nothing Then
            Return False
        End If

        ' Holds the indexes of p2 items already matched, so each p2 item can answer for only one
        ' p1 item. Example: p1 [A, A] against p2 [A, B] gives False, because the second A finds
        ' only B unclaimed; [A, B] against [B, A] gives True.
        Dim copyOfP2 As New ArrayList
        copyOfP2.Clear()

        Dim i As Integer, k As Integer, bGefunden As Boolean
        If p1BillOfMaterials IsNot Nothing AndAlso p1BillOfMaterials.m_arrItems IsNot Nothing Then
            If p1BillOfMaterials.m_arrItems.Count <> p2BillOfMaterials.m_arrItems.Count Then Return False

            For i = 0 To p1BillOfMaterials.m_arrItems.Count - 1 Step +1

                'check wether all items of Billof Materials 1 are found in Bill of Materials 2, else they're not equal
                bGefunden = False
                For k = 0 To p2BillOfMaterials.m_arrItems.Count - 1
                    If copyOfP2.IndexOf(k) = -1 Then
                        If BillOfMaterialsItem.Equals(p1BillOfMaterials.m_arrItems(i), p2BillOfMaterials.m_arrItems(k)) Then
                            bGefunden = True
                            copyOfP2.Add(k)
                            Exit For
                        End If
                    End If
                Next

                If bGefunden = False Then Return False
            Next
        End If

        Return True
    End Function


    ''' <summary>
    ''' Name and IDs are copied and each item is cloned and then passed to addItem, which clones it
    ''' again. Items without an article are dropped, and the stored total is not carried over, so
    ''' the copy starts at 0.
    ''' </summary>
    Public Overridable Function Copy() As BillOfMaterials
        Dim _BillOfMaterials As BillOfMaterials
        _BillOfMaterials = New BillOfMaterials()
        _BillOfMaterials.Name = Me.Name
        _BillOfMaterials.RoofID = Me.RoofID
        _BillOfMaterials.FieldID = Me.FieldID
        If m_arrItems IsNot Nothing Then
            For Each _BillOfMaterialsItem As BillOfMaterialsItem In m_arrItems
                _BillOfMaterials.addItem(CType(_BillOfMaterialsItem.Clone, BillOfMaterialsItem))
            Next
        End If
        Return _BillOfMaterials
    End Function

    ''' <summary>
    ''' Adds Pmpp_W × Anzahl × VerpackungsEinheit over all entries whose article is a PVModul. Other
    ''' articles add nothing, and a bill with no list returns 0. Example: Anzahl 10,
    ''' VerpackungsEinheit 1 and Pmpp_W 300 give 3000.
    ''' </summary>
    Public Function getNennleistung_W() As Decimal
        Dim _Rueckgabe As Decimal
        _Rueckgabe = 0
        If Not (Me.m_arrItems Is Nothing) Then
            For Each _item As BillOfMaterialsItem In Me.m_arrItems
                If TypeOf (_item.Artikel) Is Artikel.PVModul Then
                    'ES sind PV-Module in der STL, d.h., es kann eine Nennleistung angegeben werden
                    _Rueckgabe += TryCast(_item.Artikel, PVModul).Pmpp_W * _item.Anzahl * _item.VerpackungsEinheit
                End If
            Next
        End If
        Return _Rueckgabe
    End Function

#End Region

    '-----------------------------------------------------------------------------------------------------------------------------------------
    '  Properties
    '-----------------------------------------------------------------------------------------------------------------------------------------

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property RoofID() As Integer
        Get
            Return m_RoofID
        End Get
        Set(ByVal value As Integer)
            m_RoofID = value
        End Set
    End Property

    Public Property FieldID() As Integer
        Get
            Return m_FieldID
        End Get
        Set(ByVal value As Integer)
            m_FieldID = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, and it may be Nothing. The setter stores the given
    ''' list as it is, without the cloning and article check that addItem applies.
    ''' </summary>
    Public Property Items() As List(Of BillOfMaterialsItem)
        Get
            Return m_arrItems
        End Get
        Set(ByVal value As List(Of BillOfMaterialsItem))
            m_arrItems = value
        End Set
    End Property

    ' ------------------------------------------------------------------------
    ' property: Count
    ' ------------------------------------------------------------------------
    ' parameters: 
    ' 
    '   - e.g.: myBillOfMaterials.count
    ' 
    ' returns: gets the number of items  in the bill of materials
    ' ------------------------------------------------------------------------
    Public ReadOnly Property Count() As Integer
        Get
            ' Gives 0 while the list is Nothing.
            Dim lCount As Integer
            If Not m_arrItems Is Nothing Then
                lCount += m_arrItems.Count
            End If
            Return lCount
        End Get
    End Property

    ' ------------------------------------------------------------------------
    ' property: Gesamtpreis
    ' ------------------------------------------------------------------------
    ' parameters: 
    ' 
    ' description: used to get or set  the total price
    ' ------------------------------------------------------------------------.
    <Obsolete("Bitte die funktion calcStuecklistenpreis aus dem Projekt benutzen")> _
    Public Property Gesamtpreis() As Decimal
        Get
            Return m_gesamtpreis
        End Get
        Set(ByVal value As Decimal)
            m_gesamtpreis = value
        End Set
    End Property


#Region "public methods"

    ' ------------------------------------------------------------------------
    ' method: addItem
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_BillOfMaterialsItem    :   object of type BillOfMaterialsItem to be add to the  BillOfMaterialsItem
    ' 
    ' description: adds a item to the  BillOfMaterialsItem. Does not join with existing artikles similar BillofMaterials
    ' ------------------------------------------------------------------------
    ' ------------------------------------------------------------------------
    ' method: addItems
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_BillOfMaterialsItemsArray    :   array of BillOfMaterialsItem to be added to  the BillOfMaterials
    ' 
    ' description: adds several items to the packingProfile all together
    ' ------------------------------------------------------------------------

    Public Sub addItem(ByVal p_newItem As BillOfMaterialsItem)
        If p_newItem Is Nothing Then Exit Sub
        If p_newItem.Artikel Is Nothing Then Exit Sub

        If m_arrItems Is Nothing Then
            m_arrItems = New List(Of BillOfMaterialsItem)
        End If

        m_arrItems.Add(CType(p_newItem.Clone, BillOfMaterialsItem))

        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, "")
    End Sub

    ''' <summary>
    ''' Nothing entries in the array are skipped by addItem.
    ''' </summary>
    Public Sub addItems(ByVal p_arrItems() As BillOfMaterialsItem)
        If p_arrItems Is Nothing Then Exit Sub

        For Each _BillOfMaterialsItem As BillOfMaterialsItem In p_arrItems
            addItem(_BillOfMaterialsItem)
        Next
    End Sub

    ' ------------------------------------------------------------------------
    ' method: joinItem
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_BillOfMaterialsItem    :   BillOfMaterialsItem to be joined with the BillOfMaterials
    ' 
    ' description:  joins a single item with the BillOfMaterials
    ' ------------------------------------------------------------------------
    Public Sub joinItem(ByVal p_joinItem As BillOfMaterialsItem)
        If p_joinItem Is Nothing Then Exit Sub
        If p_joinItem.Artikel Is Nothing Then Exit Sub

        If String.IsNullOrEmpty(p_joinItem.Artikel.getBeschreibung1) AndAlso String.IsNullOrEmpty(p_joinItem.Artikel.Artikelnummer) Then
            Exit Sub
        End If

        If m_arrItems Is Nothing Then
            addItem(p_joinItem)
            Exit Sub
        End If

        Dim Gefunden As Boolean

        Gefunden = False

        For Each item As BillOfMaterialsItem In m_arrItems
            'versuche ArtikelAnzahlVerpEinheit zu addieren über Vergleich
            If p_joinItem.Artikel.Einheit Is Nothing Then
                If item.Artikel.Artikelnummer = p_joinItem.Artikel.Artikelnummer AndAlso _
                   Math.Round(item.VerpackungsEinheit, 2) = Math.Round(p_joinItem.VerpackungsEinheit, 2) Then
                    GoTo M_Gleich
                End If
                Continue For
            End If

            ' With a unit, number and unit must both be equal, and then either the packaging units
            ' agree to two places or the unit is STUECK. With STUECK, packaging units of 10 and 5
            ' still merge.
            If item.Artikel.Artikelnummer = p_joinItem.Artikel.Artikelnummer AndAlso _
               Unit.Equals(item.Artikel.Einheit, p_joinItem.Artikel.Einheit) Then
                If Math.Round(item.VerpackungsEinheit, 2) = Math.Round(p_joinItem.VerpackungsEinheit, 2) Then
                    GoTo M_Gleich
                End If

                If item.Artikel.Einheit = Unit.STUECK Then
                    GoTo M_Gleich
                End If
            End If

            ' Non-matching entries go on to the next item here, so the code under the label runs
            ' only through GoTo.
            Continue For
M_Gleich:
            Dim _Elem As BillOfMaterialsItem = item
            ' The entry is changed in place inside the list. Example: Anzahl 3 plus a
            ' getAnzahlOriginal of 2 gives 5. Its VerpackungsEinheit stays as it was, even when
            ' the units matched only through STUECK.
            _Elem.Anzahl = _Elem.Anzahl + p_joinItem.getAnzahlOriginal
            'zurücksetzen des verpackungseinheit der artikel ist nach dem addieren der menge nur irreführend 
            'oder fehlerhaft
            Gefunden = True
            Exit For
        Next

        If Gefunden = True Then Exit Sub
        addItem(p_joinItem)

    End Sub


    ' ------------------------------------------------------------------------
    ' method: joinItems
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_arrBillOfMaterialsItems  :   Array with BillOfMaterialsItem objects
    '                                    to be joined with the list
    ' 
    ' description: joins items with the list. This means that existing items
    '              will be marked as equivalent and will be summed up
    '              considering their single count amount.
    ' ------------------------------------------------------------------------
    Public Sub joinItems(ByVal p_arrItems() As BillOfMaterialsItem)
        If p_arrItems Is Nothing Then Exit Sub
        For Each _BillOfMaterialsItem As BillOfMaterialsItem In p_arrItems
            joinItem(_BillOfMaterialsItem)
        Next
    End Sub

    ' ------------------------------------------------------------------------
    ' method: joinWithOtherBill
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_bill  :   BillOfMaterials to join the items with.
    ' 
    ' description: joinWithOtherBill joins the items with an
    '              other bill.
    ' ------------------------------------------------------------------------
    Public Function joinWithOtherBill(ByVal p_bill As BillOfMaterials) As BillOfMaterials
        If p_bill Is Nothing Then Return Me
        If p_bill.Items Is Nothing Then Return Me
        For Each _BillOfMaterialsItem As BillOfMaterialsItem In p_bill.Items
            joinItem(_BillOfMaterialsItem)
        Next
        Return Me
    End Function

    ' ------------------------------------------------------------------------
    ' method: clear
    ' ------------------------------------------------------------------------
    ' parameters: -
    ' 
    ' description: clears the bill of materials
    ' ------------------------------------------------------------------------
    Public Sub clear()
        If Not m_arrItems Is Nothing Then
            For Each _item As BillOfMaterialsItem In m_arrItems
                _item = Nothing
            Next
            m_arrItems = Nothing
        End If
    End Sub

    ' ------------------------------------------------------------------------
    ' method: removeItem
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_Item  :   Item to be removed from the  BillOfMaterialsItem
    ' 
    ' description: removes item from the  BillOfMaterialsItem
    ' ------------------------------------------------------------------------
    ' ------------------------------------------------------------------------
    ' method: removeItem
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_Artikelnummer  :     Artikelnummer of the article to be removed
    '                            from the bill of materials.
    ' 
    ' description: removes all items with the identificated Artikelnummer
    ' ------------------------------------------------------------------------
    ' ------------------------------------------------------------------------
    ' method: removeItems
    ' ------------------------------------------------------------------------
    ' parameters:
    '   - p_arrBillOfMaterialsItems  :   Array with BillOfMaterialsItems
    '                                    to be removed from the BillOfMaterialsItems
    ' 
    ' description: removes items from the  BillOfMaterialsItems
    ' ------------------------------------------------------------------------

    Public Sub removeItem(ByVal p_Item As BillOfMaterialsItem)
        If p_Item Is Nothing Then Exit Sub

        If m_arrItems Is Nothing Then Exit Sub
        Dim _Count As Integer = 0
        For Each _i As BillOfMaterialsItem In m_arrItems
            If BillOfMaterialsItem.Equals(_i, p_Item) Then
                _Count += 1
                Exit For
            End If
        Next
        If _Count = 0 Then Exit Sub

        m_gesamtpreis = 0

        For _indexOf As Integer = m_arrItems.Count - 1 To 0 Step -1
            If BillOfMaterialsItem.Equals(m_arrItems(_indexOf), p_Item) Then
                m_arrItems(_indexOf) = Nothing
                m_arrItems.RemoveAt(_indexOf)
            End If
        Next
    End Sub


    ''' <summary>
    ''' VB string comparison treats Nothing as equal to String.Empty, so both return at once. Unlike
    ''' the item overload, this one resets the total even when no article number matches. Removal
    ''' walks backwards for the same reason.
    ''' </summary>
    Public Sub removeItem(ByVal p_Artikelnummer As String)

        If p_Artikelnummer = String.Empty Then Exit Sub
        If m_arrItems Is Nothing Then Exit Sub

        m_gesamtpreis = 0

        For _indexOf As Integer = m_arrItems.Count - 1 To 0 Step -1
            If m_arrItems(_indexOf).Artikel.Artikelnummer <> p_Artikelnummer Then
                Continue For
            End If
            m_arrItems(_indexOf) = Nothing
            m_arrItems.RemoveAt(_indexOf)
        Next
    End Sub

    ''' <summary>
    ''' Each element goes through removeItem, so each one removes every entry equal to it.
    ''' </summary>
    Public Sub removeItems(ByVal p_arrItems() As BillOfMaterialsItem)
        If p_arrItems Is Nothing Then Exit Sub
        For _Count As Integer = 0 To p_arrItems.Length - 1
            removeItem(p_arrItems(_Count))
        Next
    End Sub

    ''' <summary>
    ''' Each number removes every entry carrying that article number.
    ''' </summary>
    Public Sub removeItems(ByVal p_arrArtikelnummern() As String)
        If p_arrArtikelnummern Is Nothing Then Exit Sub
        For _Count As Integer = 0 To p_arrArtikelnummern.Length - 1
            removeItem(p_arrArtikelnummern(_Count))
        Next
    End Sub

    'entfernt abschließende Nullen nach dem Dezimaltrennzeichen
    Public Shared Function Trim0er(ByVal p_str As String) As String
        Dim spc() As Char, spc3() As Char, spc4() As Char

        If String.IsNullOrEmpty(p_str) Then
            Return String.Empty
        End If

        ReDim spc(0)
        spc(0) = "0"c
        spc3 = spc

        ReDim spc(1)
        spc(0) = ","c
        spc(1) = "."c
        spc4 = spc

        If p_str.IndexOf(System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) = -1 Then
            Return p_str
        End If

        Return p_str.TrimEnd(spc3).TrimEnd(spc4)
    End Function


    ''' <summary>
    ''' Rounds up to the next cent before formatting. Example: 12.341 × 100 = 1234.1, the ceiling is
    ''' 1235, and the result is "12.35". For negative amounts the ceiling moves toward zero, so
    ''' -12.341 gives "-12.34". The separator follows the current culture.
    ''' </summary>
    Public Shared Function formatierePreisMit2kaufmaenischenStellen(ByVal pZahl As Decimal) As String
        Return String.Format("{0:#0.00}", CInt(Math.Ceiling(pZahl * 100)) / 100D)
    End Function

    ''' <summary>
    ''' Gibt eine nach vorgegebener Sortierungstabelle sortierte Stückliste zurück
    ''' </summary>
    ''' <param name="Vorgabetabelle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SortierenNachVorgabeTabelle(ByVal Vorgabetabelle As Hashtable, ByVal p_anzahlProduktgruppen As Integer) As BillOfMaterials

        ' The result gets neither Name nor the IDs. Each taken item is cloned here and then cloned
        ' again by addItem.
        Dim _Stuecklisteneintrag As New BillOfMaterials

        ' Any exception, such as a table value that cannot be converted to Integer, is swallowed,
        ' and the items collected up to that point are returned.
        Try
            For zialcount As Integer = 0 To p_anzahlProduktgruppen - 1
                If Not Me.Items Is Nothing Then
                    For Each _item As BillOfMaterialsItem In Me.Items
                        If Not _item Is Nothing Then
                            If Not _item.Artikel Is Nothing Then
                                If Not _item.Artikel.Artikelnummer Is Nothing Then
                                    If CInt(Vorgabetabelle.Item(_item.Artikel.Artikelnummer)) = zialcount Then
                                        _Stuecklisteneintrag.addItem(CType(_item.Clone, BillOfMaterialsItem))
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
        Return _Stuecklisteneintrag
    End Function

    ''' <summary>
    ''' Dieser Konstruktur wird von der Serialisierung im ReadXML benötigt. Er sollte nicht verwendet werden.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

    End Sub
#End Region

End Class
End Namespace
