' Holds a contact's salutation, title, names, postal address and phone, fax, mobile and email as
' fourteen strings, and moves them through custom XML serialization, field-by-field comparison,
' copying and formatted text. WriteXml wraps the fields in a Kontakt element, and ReadXml matches
' child elements by name in any order, recursing into that wrapper when it sits inside the
' serializer's own element. Equals and the = and <> operators compare the same fourteen fields, as
' do setKontakt and the full constructor when they fill them. Several later properties are aliases
' that read and write these same fields, while the later auto-properties are kept apart from
' serialization, comparison and copying.
#Region "Imports"

Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports Galnelio.Translations

#End Region ' Imports

Namespace Galnelio.Kontakt
''' <summary>
''' Because the class implements IXmlSerializable, XmlSerializer calls ReadXml and WriteXml instead
''' of reflecting over the properties, so only the fields those two methods handle are persisted.
''' </summary>
Public Class Kontakt
    Implements IXmlSerializable

#Region "Fields"

    ''' <summary>
    ''' Each field backs one public property and stays Nothing until set, so a contact built with
    ''' the parameterless constructor has all fourteen as Nothing.
    ''' </summary>
    Private m_Anrede As String
    Private m_Titel As String
    Private m_VorName As String
    Private m_Name As String
    Private m_Name2 As String
    Private m_Strasse As String
    Private m_Postleitzahl As String
    Private m_Postfach As String
    Private m_Ort As String
    Private m_Land As String
    Private m_Telefon As String
    Private m_Fax As String
    Private m_Mobil As String
    Private m_Email As String

#End Region ' Fields


#Region "IXMLSerialisation"

    Public Overridable Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        ' this method (interface's method) is obsolete and should always return NULL.
        ' http://msdn.microsoft.com/msdnmag/issues/02/10/xml/default.aspx
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader on the start of the contact's element. Only elements that are present
    ''' assign a value, so fields missing from the XML keep whatever the object held before the
    ''' call.
    ''' </summary>
    Public Overridable Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim endTag As String
        Dim elementName As String
        Try
            ' An empty element such as <Kontakt/> is consumed so the reader moves past it, and
            ' every field stays unchanged.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            ' Remembers the outer element's local name so the loop stops on its matching end tag,
            ' whatever name the serializer gave that element.
            endTag = reader.LocalName

            'Reads to start tag
            reader.ReadStartElement(endTag)

            ' The loop ends only on an end element with the remembered name. A nested element of
            ' the same name is closed by its own recursive call first, so its end tag never
            ' reaches this test.
            Do Until reader.LocalName = endTag And reader.NodeType = XmlNodeType.EndElement ' Alle elemente durchlaufen
                If reader.NodeType = XmlNodeType.Element Then
                    elementName = reader.LocalName
                    Select Case elementName
                        Case "Anrede"
                            ' ReadElementString returns the text and moves past the end tag, so
                            ' the next pass sees the following sibling. An empty element such as
                            ' <Anrede/> yields an empty string, not Nothing.
                            Me.Anrede = reader.ReadElementString
                        Case "Titel"
                            Me.Titel = reader.ReadElementString
                        Case "VorName"
                            Me.VorName = reader.ReadElementString
                        Case "Name"
                            Me.Name = reader.ReadElementString
                        Case "Name2"
                            Me.Name2 = reader.ReadElementString
                        Case "Strasse"
                            Me.Strasse = reader.ReadElementString
                        Case "Postleitzahl"
                            Me.Postleitzahl = reader.ReadElementString
                        Case "Postfach"
                            Me.Postfach = reader.ReadElementString
                        Case "Ort"
                            Me.Ort = reader.ReadElementString
                        Case "Land"
                            Me.Land = reader.ReadElementString
                        Case "Telefon"
                            Me.Telefon = reader.ReadElementString
                        Case "Fax"
                            Me.Fax = reader.ReadElementString
                        Case "Mobil"
                            Me.Mobil = reader.ReadElementString
                        Case "Email"
                            Me.Email = reader.ReadElementString
                        ' The Kontakt element that WriteXml writes inside the serializer's own
                        ' element of a plain Kontakt. MyClass keeps a subclass's ReadXml out.
                        Case "Kontakt"
                            MyClass.ReadXml(reader)

                        ' Unknown elements are skipped whole, also those with child elements.
                        Case Else
                            reader.Skip()

                    End Select
                Else
                    ' Whitespace, comments and other non-element nodes are stepped over one at a
                    ' time. If the input ends before the end tag, the method returns without
                    ' ReadEndElement and without raising an error.
                    If Not reader.Read() Then Exit Sub
                End If
            Loop

            ' Consumes the outer end tag so the caller's reader is left on the next sibling node.
            reader.ReadEndElement()

        Catch ex As Exception
            ' Errors are written to the console and passed on. Fields read before the error keep their new
            ' values, the rest keep their old ones, and the caller gets the exception.
            Console.WriteLine(Translate.Str_errorDataCouldNotBeLoaded & ex.Message & Translate.StackTrace & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes the fields in a different order from ReadXml's cases (Titel before Anrede, Name2
    ''' before Name), which reads back fine because ReadXml matches by name. A Nothing value comes
    ''' out as an empty element and is read back as an empty string, so after a round trip Equals
    ''' sees a difference from the original Nothing.
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        ' This inner wrapper is the Kontakt element that ReadXml's Case "Kontakt" reads by
        ' recursion.
        writer.WriteStartElement("Kontakt")
        writer.WriteElementString("Titel", Me.Titel)
        writer.WriteElementString("Anrede", Me.Anrede)
        writer.WriteElementString("VorName", Me.VorName)
        writer.WriteElementString("Name2", Me.Name2)
        writer.WriteElementString("Name", Me.Name)
        writer.WriteElementString("Strasse", Me.Strasse)
        writer.WriteElementString("Postleitzahl", Me.Postleitzahl)
        writer.WriteElementString("Postfach", Me.Postfach)
        writer.WriteElementString("Ort", Me.Ort)
        writer.WriteElementString("Land", Me.Land)
        writer.WriteElementString("Telefon", Me.Telefon)
        writer.WriteElementString("Fax", Me.Fax)
        writer.WriteElementString("Mobil", Me.Mobil)
        writer.WriteElementString("Email", Me.Email)
        writer.WriteEndElement()

    End Sub

#End Region ' IXMLSerialisation


#Region "Properties"

    Public Property Anrede() As String
        Get
            Return Me.m_Anrede
        End Get
        Set(ByVal Value As String)
            Me.m_Anrede = Value
        End Set
    End Property

    Public Property Titel() As String
        Get
            Return Me.m_Titel
        End Get
        Set(ByVal Value As String)
            Me.m_Titel = Value
        End Set
    End Property

    Public Property VorName() As String
        Get
            Return Me.m_VorName
        End Get
        Set(ByVal Value As String)
            Me.m_VorName = Value
        End Set
    End Property

    ''' <summary>
    ''' Name and Name2 are the only Overridable properties. Nachname, the constructor, setKontakt,
    ''' ReadXml, WriteXml, Equals and the text methods all go through them, so an override changes
    ''' the behaviour of all of these.
    ''' </summary>
    Public Overridable Property Name() As String
        Get
            Return Me.m_Name
        End Get
        Set(ByVal Value As String)
            Me.m_Name = Value
        End Set
    End Property

    Public Overridable Property Name2() As String
        Get
            Return Me.m_Name2
        End Get
        Set(ByVal Value As String)
            Me.m_Name2 = Value
        End Set
    End Property

    Public Property Strasse() As String
        Get
            Return Me.m_Strasse
        End Get
        Set(ByVal Value As String)
            Me.m_Strasse = Value
        End Set
    End Property

    Public Property Postleitzahl() As String
        Get
            Return Me.m_Postleitzahl
        End Get
        Set(ByVal Value As String)
            Me.m_Postleitzahl = Value
        End Set
    End Property

    Public Property Postfach() As String
        Get
            Return Me.m_Postfach
        End Get
        Set(ByVal Value As String)
            Me.m_Postfach = Value
        End Set
    End Property

    Public Property Ort() As String
        Get
            Return Me.m_Ort
        End Get
        Set(ByVal Value As String)
            Me.m_Ort = Value
        End Set
    End Property

    Public Property Land() As String
        Get
            Return Me.m_Land
        End Get
        Set(ByVal Value As String)
            Me.m_Land = Value
        End Set
    End Property

    Public Property Telefon() As String
        Get
            Return Me.m_Telefon
        End Get
        Set(ByVal Value As String)
            Me.m_Telefon = Value
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return Me.m_Fax
        End Get
        Set(ByVal Value As String)
            Me.m_Fax = Value
        End Set
    End Property

    Public Property Mobil() As String
        Get
            Return Me.m_Mobil
        End Get
        Set(ByVal Value As String)
            Me.m_Mobil = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return Me.m_Email
        End Get
        Set(ByVal Value As String)
            Me.m_Email = Value
        End Set
    End Property

#End Region ' Properties


#Region "Methoden"

    ''' <summary>
    ''' Always builds a plain Kontakt, whatever the runtime type of Me, and fills it through CopyTo
    ''' with onlyBaseClass False.
    ''' </summary>
    Public Overridable Function Copy() As Kontakt
        Dim objCopy As Kontakt
        If Me Is Nothing Then
            Return Nothing
        Else
            objCopy = New Kontakt
        End If

        ' CObj yields a temporary, so a new object assigned to the ByRef parameter would not reach
        ' objCopy. Copy returns only the object it created here.
        Me.CopyTo(CObj(objCopy), False)

        Return objCopy
    End Function

    ''' <summary>
    ''' The flag picks between two helpers: CopySpezial for a full copy, CopySpezial2 when
    ''' onlyBaseClass is True. In both cases Me is handed over as the source through an Object
    ''' variable.
    ''' </summary>
    Public Overridable Overloads Sub CopyTo(ByRef p_kontakt As Object, ByVal onlyBaseClass As Boolean)
        'p_kontakt ist Zielstrang

        If Not onlyBaseClass Then
            Dim objSource As Object
            objSource = Me
            ModPVscout.CopySpezial(objSource, p_kontakt, onlyBaseClass, Nothing)
        Else
            Dim objSource As Object
            objSource = Me
            ModPVscout.CopySpezial2(objSource, p_kontakt, onlyBaseClass)
        End If
    End Sub

    ''' <summary>
    ''' Delegates to the shared overload, which handles a Nothing argument. Since Me is never
    ''' Nothing here, passing Nothing returns False.
    ''' </summary>
    Public Overloads Function Equals(ByVal p_obj As Kontakt) As Boolean
        Return (Kontakt.Equals(Me, p_obj))
    End Function

    ''' <summary>
    ''' String.Equals compares ordinally and case-sensitively: "Müller" against "müller" gives
    ''' False, two Nothing values count as equal, and Nothing against "" counts as different. Only
    ''' the fourteen fields take part, so Firma, Anrede2, Ansprechpartner, PLZ_Ort,
    ''' Internet_CompanyWebsite and Hausnummer never affect the result.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Kontakt, ByVal p_objB As Kontakt) As Boolean
        ' Sind beide Null, so sind beide Objekte gleich
        If (p_objA Is Nothing And p_objB Is Nothing) Then Return True
        ' Wenn p_objB Null ist und p_objA gefüllt
        If ((Not (p_objA Is Nothing)) And p_objB Is Nothing) Then Return False
        ' Wenn p_objA Null ist und p_objB gefüllt
        If (p_objA Is Nothing And Not (p_objB Is Nothing)) Then Return False
        ' Es bleibt genau nur noch dieser Fall übrig

        If Not String.Equals(p_objA.Anrede, p_objB.Anrede) Then Return False
        If Not String.Equals(p_objA.Titel, p_objB.Titel) Then Return False
        If Not String.Equals(p_objA.VorName, p_objB.VorName) Then Return False
        If Not String.Equals(p_objA.Name, p_objB.Name) Then Return False
        If Not String.Equals(p_objA.Name2, p_objB.Name2) Then Return False
        If Not String.Equals(p_objA.Strasse, p_objB.Strasse) Then Return False
        If Not String.Equals(p_objA.Postleitzahl, p_objB.Postleitzahl) Then Return False
        If Not String.Equals(p_objA.Postfach, p_objB.Postfach) Then Return False
        If Not String.Equals(p_objA.Ort, p_objB.Ort) Then Return False
        If Not String.Equals(p_objA.Land, p_objB.Land) Then Return False
        If Not String.Equals(p_objA.Telefon, p_objB.Telefon) Then Return False
        If Not String.Equals(p_objA.Fax, p_objB.Fax) Then Return False
        If Not String.Equals(p_objA.Mobil, p_objB.Mobil) Then Return False
        If Not String.Equals(p_objA.Email, p_objB.Email) Then Return False
        ' Alle sind gleich
        Return True
    End Function

    ''' <summary>
    ''' Because the operator is overloaded, k = Nothing runs this value comparison, which is True
    ''' only when k itself is Nothing.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal p_objA As Kontakt, ByVal p_objB As Kontakt) As Boolean
        Return (Kontakt.Equals(p_objA, p_objB))
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Kontakt, ByVal p_objB As Kontakt) As Boolean
        Return Not (Kontakt.Equals(p_objA, p_objB))
    End Operator

#End Region ' Methoden


#Region "Daten"

    ''' <summary>
    ''' XmlSerializer and Copy both need this parameterless constructor.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Assigns through the properties rather than the fields, so a subclass's Name or Name2
    ''' override already runs during construction.
    ''' </summary>
    Sub New(ByVal p_Anrede As String, ByVal p_Titel As String, ByVal p_VorName As String, ByVal p_Name As String, ByVal p_Name2 As String, _
                    ByVal p_Strasse As String, ByVal p_Postleitzahl As String, ByVal p_Postfach As String, ByVal p_Ort As String, ByVal p_Land As String, _
                    ByVal p_Telefon As String, ByVal p_Fax As String, ByVal p_Mobil As String, ByVal p_Email As String)
        Me.Anrede = p_Anrede
        Me.Titel = p_Titel
        Me.VorName = p_VorName
        Me.Name = p_Name
        Me.Name2 = p_Name2
        Me.Strasse = p_Strasse
        Me.Postleitzahl = p_Postleitzahl
        Me.Postfach = p_Postfach
        Me.Ort = p_Ort
        Me.Land = p_Land
        Me.Telefon = p_Telefon
        Me.Fax = p_Fax
        Me.Mobil = p_Mobil
        Me.Email = p_Email
    End Sub

    ''' <summary>
    ''' Copies the fourteen fields from p_Kontakt, leaving the auto-properties untouched. If
    ''' p_Kontakt is Nothing, the first line throws a NullReferenceException before anything has
    ''' changed.
    ''' </summary>
    Public Overloads Sub setKontakt(ByVal p_Kontakt As Kontakt)
        Me.Anrede = p_Kontakt.Anrede
        Me.Titel = p_Kontakt.Titel
        Me.VorName = p_Kontakt.VorName
        Me.Name = p_Kontakt.Name
        Me.Name2 = p_Kontakt.Name2
        Me.Strasse = p_Kontakt.Strasse
        Me.Postleitzahl = p_Kontakt.Postleitzahl
        Me.Postfach = p_Kontakt.Postfach
        Me.Ort = p_Kontakt.Ort
        Me.Land = p_Kontakt.Land
        Me.Telefon = p_Kontakt.Telefon
        Me.Fax = p_Kontakt.Fax
        Me.Mobil = p_Kontakt.Mobil
        Me.Email = p_Kontakt.Email
    End Sub

    ''' <summary>
    ''' VB's &amp; treats a Nothing part as an empty string, so a missing name raises no exception.
    ''' Trim then strips spaces at both ends of the joined text. The two methods below follow the
    ''' same pattern with other fields.
    ''' </summary>
    Public Function getNameKomplett() As String
        Return Trim(Me.VorName & Translate.Str_vorDemNachnamen & Me.Name)
    End Function

    Public Function getAngebotsAnredeName() As String
        Return Trim(Me.Anrede & Translate.Str_vorDemNachnamen & Me.Name)
    End Function

    Public Function getPLZundOrt() As String
        Return Trim(Me.Postleitzahl & Translate.Str_vorDemNachnamen & Me.Ort)
    End Function

    ''' <summary>
    ''' gibt als einzeilige Liste den Namen und die Adresse als Absender zurück.
    ''' </summary>
    Public Function getAdresseAlsAbsender() As String
        ' text(6) declares seven slots, indexes 0 to 6. String.Concat treats Nothing entries as
        ' empty, and the result is not trimmed, so an empty Name leaves a leading space.
        Dim text(6) As String
        text(0) = Me.Name
        text(1) = " "
        text(2) = Me.Strasse
        text(3) = " "
        text(4) = Me.Postleitzahl
        text(5) = Translate.Str_vorDemNachnamen
        text(6) = Me.Ort
        Return String.Concat(text)

    End Function
    Public Function getAdresse() As String
        ' Nine slots give four lines: Name, Strasse, Postleitzahl with Ort, and Land. An empty
        ' field leaves its line blank instead of removing it.
        Dim text(8) As String
        text(0) = Me.Name
        text(1) = vbNewLine
        text(2) = Me.Strasse
        text(3) = vbNewLine
        text(4) = Me.Postleitzahl
        text(5) = Translate.Str_vorDemNachnamen
        text(6) = Me.Ort
        text(7) = vbNewLine
        text(8) = Me.Land
        Return String.Concat(text)
    End Function

#End Region ' Daten


    ''' <summary>Festnetz- und Mobilnummer unter den Namen der ERP-Übernahme (Telefon, Mobil).</summary>
    Public Property TelefonFestnetz() As String
        Get
            ' Alias for Telefon: writing either property changes the same field. Telefax,
            ' TelefonMobil, Nachname and EMail1 work the same way for Fax, Mobil, Name and Email.
            Return Me.Telefon
        End Get
        Set(ByVal value As String)
            Me.Telefon = value
        End Set
    End Property

    ''' <summary>Der Adressblock eines Herstellers im Ausdruck: Firma, zweite Anrede, Ansprechpartner, PLZ und Ort, Website (gehalten); Telefax ist Fax.</summary>
    Public Property Firma As String
    ''' <summary>
    ''' These auto-properties have their own storage and are left out of WriteXml, ReadXml, Equals,
    ''' setKontakt and both constructors. After an XML round trip or setKontakt they keep whatever
    ''' they held before.
    ''' </summary>
    Public Property Anrede2 As String
    Public Property Ansprechpartner As String
    Public Property PLZ_Ort As String
    Public Property Internet_CompanyWebsite As String

    Public Property Telefax() As String
        Get
            Return Me.Fax
        End Get
        Set(ByVal value As String)
            Me.Fax = value
        End Set
    End Property

    Public Property TelefonMobil() As String
        Get
            Return Me.Mobil
        End Get
        Set(ByVal value As String)
            Me.Mobil = value
        End Set
    End Property

    ''' <summary>Nachname (Name) und E-Mail (Email) unter den Namen der ERP-Übernahme.</summary>
    Public Property Nachname() As String
        Get
            Return Me.Name
        End Get
        Set(ByVal value As String)
            Me.Name = value
        End Set
    End Property

    Public Property EMail1() As String
        Get
            Return Me.Email
        End Get
        Set(ByVal value As String)
            Me.Email = value
        End Set
    End Property

    ''' <summary>Die Hausnummer, wie die ERP-Übernahme sie getrennt von der Straße liefert (gehalten).</summary>
    Public Property Hausnummer As String

End Class
End Namespace
