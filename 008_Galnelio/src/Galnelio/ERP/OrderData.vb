' Models a single order and turns it into an XML "order" element and back. The order holds a
' customer, a delivery address, the delivery date and week, commission, referee, yield and power
' figures, free key/value notes and a bill of materials. The full constructor derives the order
' number, date text, week number, commission and referee from its arguments. WriteXml emits those
' fields together with the positions, whose article numbers pass through convertArtikelNr and the
' padding helpers. ReadXml walks the same layout forward with a pull reader, dispatching on
' element names, and fills the header, address and note fields. The shared helpers can also be
' called on their own to normalise article numbers into the BN or ID form.
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Schema
Imports Microsoft.VisualBasic
Imports System.Xml.Serialization

Namespace Galnelio.ERP

    ''' <summary>
    ''' Element names and nesting in WriteXml and ReadXml have to be changed together. ReadXml finds
    ''' fields by these exact local names and, inside the address blocks, expects them in the same
    ''' order.
    ''' </summary>
    Public Class OrderData
        Implements System.Xml.Serialization.IXmlSerializable

#Region "Attributes"

        ''' <summary>
        ''' Order number as text; the full constructor fills it from the project number of the
        ''' delivery address.
        ''' </summary>
        Private m_No As String
        Private m_Customer As Kontakt.Kundendaten
        Private m_DeliveryAddress As Kontakt.Projektdaten
        Private m_Commission As String
        Private m_Referee As String
        ''' <summary>
        ''' Kept as text; the full constructor stores it as year-month-day with a two-digit month
        ''' and day.
        ''' </summary>
        Private m_DeliveryDate As String
        ''' <summary>
        ''' Week number as text, with no year, as produced by getKwFromWeek.
        ''' </summary>
        Private m_DeliveryWeek As String
        Private m_AnnualYield As Decimal
        Private m_NominalPower As Decimal
        ''' <summary>
        ''' Written out as positions by WriteXml; ReadXml has no branch that sets it.
        ''' </summary>
        Private m_Positions As Stueckliste.BillOfMaterials
        ''' <summary>
        ''' Free key/value notes. When this is Nothing, WriteXml omits the additionals element;
        ''' ReadXml creates the dictionary when it meets one.
        ''' </summary>
        Private m_Additionals As Dictionary(Of String, String)

#End Region

#Region "Serialisation"

        ''' <summary>
        ''' No schema is supplied; GetSchema returns Nothing.
        ''' </summary>
        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the element the reader currently stands on, whatever its name, and loops until
        ''' that element's end tag, dispatching on each child element's local name. Each branch
        ''' consumes its own content, so afterwards the reader sits on the next node for the loop to
        ''' inspect. Unknown elements are entered one node at a time, so their descendants pass
        ''' through the same Select, and a descendant with a known name is read as well.
        ''' </summary>
        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml

            Dim rootElement As String

            Try

                ' Nur weiterlesen wenn das Wurzelelement nicht leer ist
                If (p_reader.IsEmptyElement) Then
                    ' An empty root carries no fields; reading it moves the reader past it and
                    ' leaves every field at its default.
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                ' Wurzelelement aus XML lesen
                rootElement = p_reader.LocalName()

                ' The name is remembered because the loop stops only on the end tag with this
                ' local name.
                p_reader.ReadStartElement(rootElement)

                Dim iKey As String
                Dim iValue As String

                ' Einzel-Elemente einlesen
                Do Until p_reader.LocalName = rootElement And p_reader.NodeType = XmlNodeType.EndElement

                    ' Text, whitespace and the end tags of nested elements go to the Else branch
                    ' below.
                    If (p_reader.NodeType = XmlNodeType.Element) Then

                        Select Case p_reader.LocalName()

                            ' WriteXml wraps everything in "order". Stepping into it lets this
                            ' same loop handle its children, and its end tag later passes through
                            ' the Else branch.
                            Case "order"
                                p_reader.Read()

                            Case "no"
                                m_No = p_reader.ReadElementString()

                            ' Read leaves the customer start tag, and ReadStartElement skips
                            ' whitespace and enters the address wrapper that WriteXml adds. Each
                            ' following scan only moves forward, so all ten tags must be present
                            ' and in the order WriteXml writes them. A tag placed before one
                            ' already read is never found.
                            Case "customer"
                                m_Customer = New Kontakt.Kundendaten()
                                p_reader.Read()
                                p_reader.ReadStartElement("address")

                                Do While p_reader.LocalName() <> "name2"
                                    p_reader.Read()
                                Loop
                                m_Customer.Name2 = p_reader.ReadElementString("name2")

                                Do While p_reader.LocalName() <> "lastname"
                                    p_reader.Read()
                                Loop
                                m_Customer.Name = p_reader.ReadElementString("lastname")

                                Do While p_reader.LocalName() <> "firstname"
                                    p_reader.Read()
                                Loop
                                m_Customer.VorName = p_reader.ReadElementString("firstname")

                                Do While p_reader.LocalName() <> "street"
                                    p_reader.Read()
                                Loop
                                m_Customer.Strasse = p_reader.ReadElementString("street")

                                Do While p_reader.LocalName() <> "plz"
                                    p_reader.Read()
                                Loop
                                m_Customer.Postleitzahl = p_reader.ReadElementString("plz")

                                Do While p_reader.LocalName() <> "country"
                                    p_reader.Read()
                                Loop
                                m_Customer.LandISO = p_reader.ReadElementString("country")

                                Do While p_reader.LocalName() <> "city"
                                    p_reader.Read()
                                Loop
                                m_Customer.Ort = p_reader.ReadElementString("city")

                                Do While p_reader.LocalName() <> "phone"
                                    p_reader.Read()
                                Loop
                                m_Customer.Telefon = p_reader.ReadElementString("phone")

                                Do While p_reader.LocalName() <> "fax"
                                    p_reader.Read()
                                Loop
                                m_Customer.Fax = p_reader.ReadElementString("fax")

                                Do While p_reader.LocalName() <> "email"
                                    p_reader.Read()
                                Loop
                                m_Customer.Email = p_reader.ReadElementString("email")

                                ' Together these two calls pass both the address and customer end
                                ' tags. With indentation, Read lands on the address end tag and
                                ' ReadEndElement consumes it, leaving the customer end tag for the
                                ' loop's Else branch. Without whitespace, Read passes the address
                                ' end tag and ReadEndElement consumes the customer end tag.
                                p_reader.Read()
                                p_reader.ReadEndElement()

                            ' Unlike customer, the delivery address has no address wrapper,
                            ' matching WriteXml; the same ordered forward scan applies.
                            Case "deliveryAddress"
                                m_DeliveryAddress = New Kontakt.Projektdaten()
                                p_reader.Read()

                                Do While p_reader.LocalName() <> "name2"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Name2 = p_reader.ReadElementString("name2")

                                Do While p_reader.LocalName() <> "lastname"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Name = p_reader.ReadElementString("lastname")

                                Do While p_reader.LocalName() <> "firstname"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.VorName = p_reader.ReadElementString("firstname")

                                Do While p_reader.LocalName() <> "street"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Strasse = p_reader.ReadElementString("street")

                                Do While p_reader.LocalName() <> "plz"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Postleitzahl = p_reader.ReadElementString("plz")

                                Do While p_reader.LocalName() <> "country"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.LandISO = p_reader.ReadElementString("country")

                                Do While p_reader.LocalName() <> "city"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Ort = p_reader.ReadElementString("city")

                                Do While p_reader.LocalName() <> "phone"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Telefon = p_reader.ReadElementString("phone")

                                Do While p_reader.LocalName() <> "fax"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Fax = p_reader.ReadElementString("fax")

                                Do While p_reader.LocalName() <> "email"
                                    p_reader.Read()
                                Loop
                                m_DeliveryAddress.Email = p_reader.ReadElementString("email")

                                ' MoveToContent skips any whitespace so that ReadEndElement lands
                                ' on the deliveryAddress end tag.
                                p_reader.MoveToContent()
                                p_reader.ReadEndElement()

                            Case "deliveryWeek"
                                m_DeliveryWeek = p_reader.ReadElementString()

                            Case "deliveryDate"
                                m_DeliveryDate = p_reader.ReadElementString()

                            Case "commission"
                                m_Commission = p_reader.ReadElementString()

                            Case "referee"
                                m_Referee = p_reader.ReadElementString()

                            Case "annualYield"
                                ' Both figures go through Helper.XML.XMLStringToDecimal with 0D as
                                ' the second argument; WriteXml produces this text with CStr.
                                m_AnnualYield = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)

                            Case "nominalPower"
                                m_NominalPower = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)

                            Case "additionals"
                                ' Only the wrapper is entered here; each additional child is
                                ' handled by its own branch on later passes of the loop. An
                                ' existing dictionary is kept, so the entries read are added to
                                ' those already present.
                                p_reader.ReadStartElement("additionals")

                                If (Me.Additionals Is Nothing) Then
                                    Me.Additionals = New Dictionary(Of String, String)
                                End If

                            Case "additional"
                                ' Key and value are taken by position: the first child element
                                ' becomes the key and the second the value, whatever their names.
                                ' MoveToContent skips whitespace before each one.
                                p_reader.ReadStartElement("additional")
                                p_reader.MoveToContent()
                                iKey = p_reader.ReadElementString()
                                p_reader.MoveToContent()
                                iValue = p_reader.ReadElementString()

                                ' Dictionary.Add throws ArgumentException for a key already
                                ' present; the Catch below logs it and rethrows. The additionals
                                ' branch creates the dictionary, so additional elements are
                                ' expected inside that wrapper.
                                m_Additionals.Add(iKey, iValue)

                                p_reader.ReadEndElement()

                            ' Steps one node only, so the children of unhandled elements such as
                            ' positions come through the loop individually.
                            Case Else
                                p_reader.Read()

                        End Select

                    Else
                        ' When the input ends before the root end tag, the method returns without
                        ' the final ReadEndElement.
                        If Not p_reader.Read() Then
                            Exit Sub
                        End If
                    End If

                Loop

                ' Wurzelelement
                p_reader.ReadEndElement()

            Catch ex As Exception
                ' Every exception is written to the console and passed on to the caller.
                System.Console.WriteLine("Fehler beim Einlesen/Exportieren der 2CJ-Datei: " & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
                ' Throw without an argument keeps the original stack trace.
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Writes one order element inside whatever element the caller has opened. Customer and
        ''' delivery address are skipped entirely when Nothing, while the scalar fields are written
        ''' every time. The decimals go through CStr, which formats with the current culture. Notes
        ''' and positions follow only when their collections exist. Each WriteStartElement is paired
        ''' with a WriteEndElement at the same nesting level, so a new field must sit between the
        ''' right pair.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml

            ' Kopfdaten schreiben
            writer.WriteStartElement("order")
            writer.WriteElementString("no", m_No)

            ' Projektdaten schreiben
            If (m_Customer IsNot Nothing) Then
                writer.WriteStartElement("customer")
                ' This extra address level is what ReadXml's customer branch expects with
                ' ReadStartElement.
                writer.WriteStartElement("address")

                writer.WriteElementString("name2", m_Customer.Name2)
                writer.WriteElementString("lastname", m_Customer.Name)
                writer.WriteElementString("firstname", m_Customer.VorName)
                writer.WriteElementString("street", m_Customer.Strasse)
                writer.WriteElementString("plz", m_Customer.Postleitzahl)
                writer.WriteElementString("country", m_Customer.LandISO)
                writer.WriteElementString("city", m_Customer.Ort)
                writer.WriteElementString("phone", m_Customer.Telefon)
                writer.WriteElementString("fax", m_Customer.Fax)
                writer.WriteElementString("email", m_Customer.Email)

                writer.WriteEndElement()
                writer.WriteEndElement()
            End If

            If (m_DeliveryAddress IsNot Nothing) Then
                writer.WriteStartElement("deliveryAddress")

                writer.WriteElementString("name2", m_DeliveryAddress.Name2)
                writer.WriteElementString("lastname", m_DeliveryAddress.Name)
                writer.WriteElementString("firstname", m_DeliveryAddress.VorName)
                writer.WriteElementString("street", m_DeliveryAddress.Strasse)
                writer.WriteElementString("plz", m_DeliveryAddress.Postleitzahl)
                writer.WriteElementString("country", m_DeliveryAddress.LandISO)
                writer.WriteElementString("city", m_DeliveryAddress.Ort)
                writer.WriteElementString("phone", m_DeliveryAddress.Telefon)
                writer.WriteElementString("fax", m_DeliveryAddress.Fax)
                writer.WriteElementString("email", m_DeliveryAddress.Email)

                writer.WriteEndElement()
            End If

            writer.WriteElementString("commission", m_Commission)
            writer.WriteElementString("referee", m_Referee)
            writer.WriteElementString("deliveryWeek", m_DeliveryWeek)
            writer.WriteElementString("deliveryDate", m_DeliveryDate)
            writer.WriteElementString("nominalPower", CStr(m_NominalPower))
            writer.WriteElementString("annualYield", CStr(m_AnnualYield))

            ' Anmerkungen schreiben
            If (Me.m_Additionals IsNot Nothing) AndAlso (Me.m_Additionals.Keys IsNot Nothing) Then
                writer.WriteStartElement("additionals")

                For Each iAdditional As KeyValuePair(Of String, String) In Me.m_Additionals
                    writer.WriteStartElement("additional")

                    ' The key is written before the value because ReadXml takes the first child as
                    ' the key and the second as the value.
                    writer.WriteElementString("key", iAdditional.Key)
                    writer.WriteElementString("value", iAdditional.Value)

                    writer.WriteEndElement()
                Next

                writer.WriteEndElement()
            End If

            ' Positionen schreiben
            If (m_Positions IsNot Nothing) AndAlso (m_Positions.Items IsNot Nothing) Then
                ' Each position holds a quantity block, followed by either a textPosition block or
                ' an article block.
                writer.WriteStartElement("positions")

                For Each iPos As Stueckliste.BillOfMaterialsItem In m_Positions.Items
                    writer.WriteStartElement("position")

                    writer.WriteStartElement("quantity")
                    writer.WriteElementString("amount", CStr(iPos.Anzahl))
                    ' Several unit codes collapse to the same text here, so the exact unit cannot
                    ' be recovered from the XML.
                    writer.WriteElementString("unit", getEinheit(iPos.Artikel.Einheit))
                    writer.WriteEndElement()

                    ' Any article number containing "TEXT", case-sensitive and anywhere in the
                    ' string, is exported as a free text line. That line carries the price and
                    ' first description but no article number.
                    If (iPos.Artikel.Artikelnummer.Contains("TEXT")) Then
                        writer.WriteStartElement("textPosition")
                        writer.WriteElementString("price", CStr(iPos.Artikel.Preis))
                        writer.WriteElementString("positionNumber", String.Empty)
                        writer.WriteElementString("name", iPos.Artikel.getBeschreibung1())
                        writer.WriteEndElement()
                    Else
                        writer.WriteStartElement("article")

                        writer.WriteStartElement("articleNumber")
                        ' The stored article number is reformatted into the BN shape;
                        ' convertArtikelNr shows how labels and padding combine.
                        writer.WriteElementString("number", convertArtikelNr(iPos.Artikel.Artikelnummer, OrderData.enumArtNrTypen.Quavitec_BN))
                        writer.WriteEndElement()

                        writer.WriteStartElement("description")
                        writer.WriteElementString("positionNumber", String.Empty)
                        writer.WriteElementString("name", iPos.Artikel.getBeschreibung1())
                        writer.WriteEndElement()

                        writer.WriteElementString("manufacturer", iPos.Artikel.Hersteller)
                        ' Width and height come from the module dimensions for PV modules and are
                        ' "0" for any other article.
                        writer.WriteElementString("width", getPVModulBreite(iPos))
                        writer.WriteElementString("height", getPVModulHoehe(iPos))

                        writer.WriteEndElement()
                    End If

                    writer.WriteEndElement()
                Next

                writer.WriteEndElement()
            End If

            ' Closes the order element opened at the start.
            writer.WriteEndElement()

        End Sub

#End Region

#Region "Constructor"

        ''' <summary>
        ''' XmlSerializer requires a parameterless constructor. All fields stay at their defaults
        ''' until ReadXml or the properties fill them.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Builds an export-ready order. p_DeliveryAddress must not be Nothing, because the number,
        ''' commission and referee are all read from it.
        ''' </summary>
        Public Sub New(ByVal p_Customer As Kontakt.Kundendaten, ByVal p_DeliveryAddress As Kontakt.Projektdaten, ByVal p_DeliveryDate As Date, ByVal p_Positions As Stueckliste.BillOfMaterials, ByVal p_Additionals As Dictionary(Of String, String), ByVal p_NominalPower As Decimal, ByVal p_AnnualYield As Decimal)
            Me.New()

            Me.m_Customer = p_Customer
            ' The project number goes through CInt, so it has to convert to an Integer or the
            ' constructor throws; the stored text is that integer's text.
            Me.m_No = CStr(CInt(p_DeliveryAddress.Projektnummer))

            Me.m_DeliveryAddress = p_DeliveryAddress
            ' Date and week are derived from the same date, so they agree for every object built
            ' here.
            Me.m_DeliveryDate = getDateAsExportString(p_DeliveryDate)
            Me.m_DeliveryWeek = getKwFromWeek(p_DeliveryDate)
            Me.m_Commission = p_DeliveryAddress.Projektname
            Me.m_Positions = p_Positions
            ' The dictionary is stored by reference, so changes the caller makes later show up in
            ' the export.
            Me.m_Additionals = p_Additionals

            Me.m_NominalPower = p_NominalPower
            Me.m_AnnualYield = p_AnnualYield

            ' Without a contact person, the referee stays Nothing.
            If (p_DeliveryAddress.Ansprechpartner IsNot Nothing) Then
                Me.m_Referee = p_DeliveryAddress.Ansprechpartner.NachName
            End If

        End Sub

#End Region

#Region "Properties"

        Public Property No() As String
            Get
                Return m_No
            End Get
            Set(ByVal value As String)
                m_No = value
            End Set
        End Property

        Public Property Costumer() As Kontakt.Kundendaten
            Get
                Return m_Customer
            End Get
            Set(ByVal value As Kontakt.Kundendaten)
                m_Customer = value
            End Set
        End Property

        Public Property DeliveryAddress() As Kontakt.Projektdaten
            Get
                Return m_DeliveryAddress
            End Get
            Set(ByVal value As Kontakt.Projektdaten)
                m_DeliveryAddress = value
            End Set
        End Property


        Public Property Commission() As String
            Get
                Return m_Commission
            End Get
            Set(ByVal value As String)
                m_Commission = value
            End Set
        End Property


        Public Property Referee() As String
            Get
                Return m_Referee
            End Get
            Set(ByVal value As String)
                m_Referee = value
            End Set
        End Property

        ''' <summary>
        ''' Plain text; nothing here checks for the year-month-day shape the constructor produces.
        ''' </summary>
        Public Property DeliveryDate() As String
            Get
                Return m_DeliveryDate
            End Get
            Set(ByVal value As String)
                m_DeliveryDate = value
            End Set
        End Property

        Public Property DeliveryWeek() As String
            Get
                Return m_DeliveryWeek
            End Get
            Set(ByVal value As String)
                m_DeliveryWeek = value
            End Set
        End Property


        Public Property AnnualYield() As Decimal
            Get
                Return m_AnnualYield
            End Get
            Set(ByVal value As Decimal)
                m_AnnualYield = value
            End Set
        End Property


        Public Property NominalPower() As Decimal
            Get
                Return m_NominalPower
            End Get
            Set(ByVal value As Decimal)
                m_NominalPower = value
            End Set
        End Property

        Public Property Positions() As Stueckliste.BillOfMaterials
            Get
                Return m_Positions
            End Get
            Set(ByVal value As Stueckliste.BillOfMaterials)
                m_Positions = value
            End Set
        End Property

        Public Property Additionals() As Dictionary(Of String, String)
            Get
                Return m_Additionals
            End Get
            Set(ByVal value As Dictionary(Of String, String))
                m_Additionals = value
            End Set
        End Property

#End Region

#Region "open Methods"

#End Region

#Region "private Methods"
        ''' <summary>
        ''' Returns the week number by the Thursday rule. The date is moved to the Thursday of its
        ''' Monday-to-Sunday week, and that Thursday's day of year is divided into blocks of seven.
        ''' Example: for a Sunday, DayOfWeek is 0, (0 + 6) Mod 7 = 6, and the offset is 3 - 6 = -3;
        ''' if that Thursday is day 43 of its year, (43 - 1) \ 7 + 1 = 7. A Monday gets an offset of
        ''' +3. The Thursday may fall in the neighbouring year, so early January can yield 52 or 53
        ''' and late December can yield 1.
        ''' </summary>
        Private Function getKwFromWeek(ByVal p_deliveryDate As Date) As String
            Dim thursday As Date = p_deliveryDate.AddDays(3 - ((CInt(p_deliveryDate.DayOfWeek) + 6) Mod 7))
            Return CStr((thursday.DayOfYear - 1) \ 7 + 1)
        End Function

        ''' <summary>
        ''' Builds the year-month-day text by hand. A month or day below 10 gets a leading zero, so
        ''' month 3 and day 7 become "03" and "07". The year is not padded, so years below 1000
        ''' produce fewer than four digits.
        ''' </summary>
        Private Function getDateAsExportString(ByVal p_deliveryDate As Date) As String
            ' in den Format 2009-02-15
            Dim tmpReturn(4) As String
            tmpReturn(0) = CStr(p_deliveryDate.Year)
            tmpReturn(1) = "-"
            tmpReturn(2) = CStr(IIf(p_deliveryDate.Month > 9, p_deliveryDate.Month, "0" & CStr(p_deliveryDate.Month)))
            tmpReturn(3) = "-"
            tmpReturn(4) = CStr(IIf(p_deliveryDate.Day > 9, p_deliveryDate.Day, "0" & CStr(p_deliveryDate.Day)))
            Return String.Concat(tmpReturn)
        End Function

        ''' <summary>
        ''' Reverses getDateAsExportString by splitting on "-" and using the first three parts.
        ''' Fewer than three parts raise IndexOutOfRangeException, non-numeric parts fail in CInt,
        ''' and an impossible month or day fails in the Date constructor.
        ''' </summary>
        Private Function getExportStringAsDate(ByVal p_deliveryDate As String) As Date
            ' in den Format 2009-02-15
            Dim tmpReturn As Date
            Dim tmpDate() As String = p_deliveryDate.Split(CChar("-"))

            tmpReturn = New Date(CInt(tmpDate(0)), CInt(tmpDate(1)), CInt(tmpDate(2)))

            Return tmpReturn
        End Function

        ''' <summary>
        ''' Height is the module's Laenge_mm. A missing article, or one that is not a PVModul, gives
        ''' "0".
        ''' </summary>
        Private Function getPVModulHoehe(ByVal p_Item As Stueckliste.BillOfMaterialsItem) As String
            If (p_Item.Artikel Is Nothing) Then
                Return "0"
            Else
                If (TypeOf p_Item.Artikel Is Artikel.PVModul) Then
                    Return CStr(CType(p_Item.Artikel, Artikel.PVModul).Laenge_mm)
                Else
                    Return "0"

                End If
            End If
        End Function

        ''' <summary>
        ''' Width is the module's Breite_mm, with the same "0" fallback as getPVModulHoehe.
        ''' </summary>
        Private Function getPVModulBreite(ByVal p_Item As Stueckliste.BillOfMaterialsItem) As String
            If (p_Item.Artikel Is Nothing) Then
                Return "0"
            Else
                If (TypeOf p_Item.Artikel Is Artikel.PVModul) Then
                    Return CStr(CType(p_Item.Artikel, Artikel.PVModul).Breite_mm)
                Else
                    Return "0"

                End If
            End If
        End Function

        ''' <summary>
        ''' Maps units to export text. All three meter variants become "m", square metres become
        ''' "qm", and pieces or any other value become "Stk".
        ''' </summary>
        Private Function getEinheit(ByVal p_einheit As Typ.Unit) As String
            Dim tmp As Typ.Unit = p_einheit
            Select Case True
                Case tmp = Typ.Unit.STUECK
                    Return "Stk"
                Case tmp = Typ.Unit.METER_EINE_NKST
                    Return "m"
                Case tmp = Typ.Unit.METER_DREI_NKST
                    Return "m"
                Case tmp = Typ.Unit.METER_KEINE_NKST
                    Return "m"
                Case tmp = Typ.Unit.QUADRATMETER
                    Return "qm"
                Case Else
                    Return "Stk"
            End Select

        End Function

#End Region

#Region "statische Properties"
        ''' <summary>
        ''' A new dictionary is built on every access, so convertArtikelNr rebuilds it for the key
        ''' loop and again for the lookup. Every number containing "BN-" or "ID-" also contains "-",
        ''' so the label chosen depends on "BN-" and "ID-" being enumerated before "-".
        ''' </summary>
        Private Shared ReadOnly Property ArtikelnummerArten() As Dictionary(Of String, String)
            Get
                Dim tmp As New Dictionary(Of String, String)

                tmp.Add("BN-", "Quavitec-BN")
                tmp.Add("ID-", "Quavitec-ID")
                tmp.Add("-", "Norvik")

                Return tmp
            End Get
        End Property

#End Region

#Region "statische Methoden"

        ''' <summary>
        ''' Builds the export article number in three steps. The label of the first matching key
        ''' from ArtikelnummerArten is prepended. The first seven characters are dropped when the
        ''' number contains "BN-" or "ID-". Only the letters and digits of the rest are appended,
        ''' and the result is padded for the requested type. Example: "12345" gets no label, keeps
        ''' all five digits and, as BN, becomes "BN1200345". The label counts toward the padding
        ''' length, and fewer than two characters make the padding helper's Substring throw.
        ''' </summary>
        Public Shared Function convertArtikelNr(ByVal p_artikelnummer As String, ByVal p_Type As enumArtNrTypen) As String
            Dim tmpReturn As String
            Dim tmpStartIndex As Integer

            tmpReturn = String.Empty

            For Each iArt As String In ArtikelnummerArten.Keys
                If (p_artikelnummer.Contains(iArt)) Then
                    tmpReturn = tmpReturn & ArtikelnummerArten(iArt)

                    Exit For
                End If
            Next

            tmpStartIndex = 0

            ' BET 1000-00-078 -> BN-000-0000-0000
            If (p_artikelnummer.Contains("BN-")) Then
                ' The skip counts from the start of the string, not from where "BN-" occurs; a
                ' number of seven characters or fewer leaves nothing to append.
                tmpStartIndex = 7
            End If

            If (p_artikelnummer.Contains("ID-")) Then
                tmpStartIndex = 7
            End If

            For index As Integer = tmpStartIndex To p_artikelnummer.Length - 1
                ' Or evaluates both checks. Hyphens, spaces and other punctuation are dropped
                ' here.
                If Char.IsNumber(p_artikelnummer(index)) Or Char.IsLetter(p_artikelnummer(index)) Then
                    tmpReturn &= p_artikelnummer(index)
                End If
            Next

            Select Case p_Type
                Case OrderData.enumArtNrTypen.Quavitec_BN
                    Return toQuavitecBNMitErkennungArt(tmpReturn)
                Case OrderData.enumArtNrTypen.Quavitec_ID
                    Return toQuavitecIDMitErkennungArt(tmpReturn)
            End Select

            ' Reached only for enum values other than Quavitec_BN and Quavitec_ID; the label plus the
            ' filtered characters are returned unpadded.
            Return tmpReturn
        End Function

        ''' <summary>
        ''' Inserts zeros after the first two characters until the text is 12 characters long, then
        ''' prefixes "ID"; longer input is left unchanged. Example: "123456" needs six zeros and
        ''' becomes "ID120000003456". Input shorter than two characters makes Substring throw.
        ''' </summary>
        Public Shared Function toQuavitecIDMitErkennungArt(ByVal p_ret As String) As String
            Dim tmpRet As String
            Dim tmpArtErk As String

            tmpArtErk = "ID"
            tmpRet = p_ret

            'ID-0320-6660-0000
            Do While tmpRet.Length < 12
                tmpRet = tmpRet.Substring(0, 2) & "0" & tmpRet.Substring(2)
            Loop

            Return tmpArtErk & tmpRet
        End Function

        ''' <summary>
        ''' Uses the same insertion scheme with a target of 7 characters and the prefix "BN".
        ''' Example: "12345" becomes "120345", then "1200345", and finally "BN1200345".
        ''' </summary>
        Public Shared Function toQuavitecBNMitErkennungArt(ByVal p_ret As String) As String
            Dim tmpRet As String
            Dim tmpArtErk As String

            tmpArtErk = "BN"
            tmpRet = p_ret

            'BN-0000-0000
            Do While tmpRet.Length < 7
                tmpRet = tmpRet.Substring(0, 2) & "0" & tmpRet.Substring(2)
            Loop

            Return tmpArtErk & tmpRet
        End Function

        ''' <summary>
        ''' Keeps only the digits of p_ID, dropping letters as well as punctuation, unlike
        ''' convertArtikelNr, and pads them with leading zeros for the requested type. Example:
        ''' "BN-12-34" yields "1234" and, as BN, "BN0001234". For an enum value other than the two
        ''' handled cases, the function reaches its end and returns Nothing.
        ''' </summary>
        Public Shared Function convertID(ByVal p_ID As String, ByVal p_Type As enumArtNrTypen) As String
            Dim tmpReturn As String
            Dim tmpFirstChar As Char
            Dim tmpFirstCharIndex As Integer
            Dim tmpID As String
            Dim tmpLength As Integer

            tmpReturn = String.Empty
            tmpID = p_ID
            tmpFirstCharIndex = 0
            tmpLength = tmpID.Length()

            Do While tmpFirstCharIndex < tmpLength
                tmpFirstChar = tmpID.Chars(tmpFirstCharIndex)

                If (Char.IsNumber(tmpFirstChar)) Then
                    tmpReturn &= tmpFirstChar
                End If

                tmpFirstCharIndex += 1
            Loop

            Select Case p_Type
                Case OrderData.enumArtNrTypen.Quavitec_BN
                    Return toQuavitecBN(tmpReturn)
                Case OrderData.enumArtNrTypen.Quavitec_ID
                    Return toQuavitecID(tmpReturn)
            End Select

        End Function

        ''' <summary>
        ''' Prepends zeros until the text is 12 characters long, then adds "ID"; for example, "1234"
        ''' becomes "ID000000001234". Longer input is kept whole, and empty input gives twelve
        ''' zeros.
        ''' </summary>
        Public Shared Function toQuavitecID(ByVal p_ret As String) As String
            Dim tmpRet As String
            Dim tmpArtErk As String

            tmpArtErk = "ID"
            tmpRet = p_ret

            'ID-0320-6660-0000
            Do While tmpRet.Length < 12
                tmpRet = "0" & tmpRet
            Loop

            Return tmpArtErk & tmpRet
        End Function

        ''' <summary>
        ''' Prepends zeros until the text is 7 characters long, then adds "BN"; for example, "42"
        ''' becomes "BN0000042".
        ''' </summary>
        Public Shared Function toQuavitecBN(ByVal p_ret As String) As String
            Dim tmpRet As String
            Dim tmpArtErk As String

            tmpArtErk = "BN"
            tmpRet = p_ret

            'BN-0000-0000
            Do While tmpRet.Length < 7
                tmpRet = "0" & tmpRet
            Loop

            Return tmpArtErk & tmpRet
        End Function

#End Region

#Region "interne Typen"

        ''' <summary>
        ''' Selects the target shape in the conversion helpers: BN pads to 7 characters and ID to
        ''' 12, before the two-letter prefix is added.
        ''' </summary>
        Public Enum enumArtNrTypen

            ''' <summary>
            ''' Quavitec_ID is 0, so an uninitialised enumArtNrTypen variable means Quavitec_ID.
            ''' </summary>
            Quavitec_ID = 0
            Quavitec_BN = 1
        End Enum
#End Region

    End Class
End Namespace
