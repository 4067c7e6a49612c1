' Holds a customer's data on top of the inherited contact fields: customer number, web address,
' four bank connections, HRB, VAT ID, description, logo bitmap and a country ISO code. WriteXml
' emits the base contact first and then one element per extra field, with the logo turned into a
' string by the XML helper. ReadXml walks the children of the wrapping element in any order and
' dispatches by element name, handing a "Kontakt" child back to the base class. Copy, CopyTo and
' copyFrom duplicate the field values into another instance, and the Equals overloads compare the
' text fields together with the base contact.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Helper.XML
Imports System.Drawing

Namespace Galnelio.Kontakt
    Public Class Kundendaten
        Inherits Kontakt

        Private m_Kundennummer As String
        Private m_Internet As String
        Private m_Bankverbindung1 As String
        Private m_Bankverbindung2 As String
        Private m_Bankverbindung3 As String
        Private m_Bankverbindung4 As String
        Private m_HRB As String
        Private m_UStID As String
        ''' <summary>
        ''' Copy, CopyTo and copyFrom assign this reference to the other instance, so both customers
        ''' end up pointing at the same Bitmap object.
        ''' </summary>
        Private m_Logo As Bitmap
        Private m_Beschreibung As String
        ''' <summary>
        ''' Set by ReadXml, copyFrom and CopyTo, but not by the long constructor, and not compared
        ''' by either Equals overload.
        ''' </summary>
        Private m_LandISO As String

        ' Used by GUI/Auslegung/UserAuslegung.2.vb: the customer's type; empty until set.
        Public Property Typ As String = String.Empty
        Public Function getTyp() As String
            Return Typ
        End Function

        ' Used by Projekt.3.vb WriteXml: the customer's address block as the
        ' project file stores it: name line, street, postcode and place, one per line.
        Public ReadOnly Property ProjektkundeAdressBlock_Format_Serialize As String
            Get
                ' Trim drops the gap when a part is missing, and VB treats Nothing as an empty
                ' string in "&". For example, VorName "A", Name "B", Strasse "S 1", Postleitzahl
                ' "123" and Ort "O" give "A B", "S 1" and "123 O" on three lines. With no first
                ' name the first line is just "B"; an empty street still leaves an empty middle
                ' line.
                Return String.Join(vbCrLf, New String() {Trim(VorName & " " & Name), Strasse, Trim(Postleitzahl & " " & Ort)})
            End Get
        End Property

#Region "XML Serialisation"

        Public Overrides Function GetSchema() As Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
            Dim strEndElementName As String
            Try
                ' A self-closed wrapper such as <X/> has no children; the element is consumed and
                ' every field keeps its current value.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                Dim strElementName As String = CStr(reader.LocalName)
                reader.ReadStartElement(strElementName)

                ' The loop ends only on the end tag that carries the wrapper's own name, so child
                ' elements may come in any order.
                Do Until reader.LocalName = strElementName And reader.NodeType = XmlNodeType.EndElement
                    ' Only element nodes are dispatched; whitespace, text and comments between
                    ' them fall to the Else branch, which steps over them one node at a time.
                    If reader.NodeType = XmlNodeType.Element Then

                        strEndElementName = CStr(reader.LocalName)

                        Select Case strEndElementName

                            Case "Kontakt"
                                ' The base class reads the nested contact element itself, starting
                                ' from this position.
                                MyBase.ReadXml(reader)
                            Case "KUNDENNUMMER"
                                Kundennummer = CStr(reader.ReadElementString())
                            Case "INTERNET"
                                Internet = CStr(reader.ReadElementString())
                            Case "BANKVERBINDUNG1"
                                Bankverbindung1 = CStr(reader.ReadElementString())
                            Case "BANKVERBINDUNG2"
                                Bankverbindung2 = CStr(reader.ReadElementString())
                            Case "BANKVERBINDUNG3"
                                Bankverbindung3 = CStr(reader.ReadElementString())
                            Case "BANKVERBINDUNG4"
                                Bankverbindung4 = CStr(reader.ReadElementString())
                            Case "HRB"
                                HRB = CStr(reader.ReadElementString())
                            Case "UST_ID"
                                UStID = CStr(reader.ReadElementString())
                            Case "BESCHREIBUNG"
                                Beschreibung = CStr(reader.ReadElementString())
                            Case "LOGO"
                                ' The stored string is turned back into an image by the XML helper
                                ' and cast to Bitmap, the inverse of ImageToXMLString in WriteXml.
                                Logo = CType(XMLStringToImage(CStr(reader.ReadElementString())), Bitmap)
                            Case "LANDISO"
                                m_LandISO = CStr(reader.ReadElementString())
                            Case Else
                                ' Unknown elements are skipped whole, including their children, so
                                ' files with extra fields still load.
                                reader.Skip()
                        End Select

                    Else
                        ' If the stream ends before the closing tag, the method returns without
                        ' reading an end element, leaving the fields read so far in place.
                        If Not reader.Read() Then
                            Exit Sub
                        End If
                    End If
                Loop

                ' Consumes the wrapper's end tag, so the caller's reader sits after this customer.
                reader.ReadEndElement()

            Catch ex As Exception
                ' Any read error is written to the console and then rethrown to the caller.
                Console.WriteLine(My.Resources.FEHLER & ex.Message & Chr(10) & ex.StackTrace)
                Throw
            End Try

        End Sub


        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            ' The base contact is written before the customer fields; ReadXml does not rely on
            ' this order because it matches by name.
            MyBase.WriteXml(writer)
            ' A field that is Nothing is written as an empty element and reads back as an empty
            ' string. Equals still treats the two as equal, because VB's string "=" compares
            ' Nothing and "" as the same.
            writer.WriteElementString("KUNDENNUMMER", Kundennummer)
            writer.WriteElementString("INTERNET", Internet)
            writer.WriteElementString("BANKVERBINDUNG1", Bankverbindung1)
            writer.WriteElementString("BANKVERBINDUNG2", Bankverbindung2)
            writer.WriteElementString("BANKVERBINDUNG3", Bankverbindung3)
            writer.WriteElementString("BANKVERBINDUNG4", Bankverbindung4)
            writer.WriteElementString("HRB", HRB)
            writer.WriteElementString("UST_ID", UStID)
            writer.WriteElementString("BESCHREIBUNG", Beschreibung)
            writer.WriteElementString("LOGO", Galnelio.Helper.XML.ImageToXMLString(Logo))
            writer.WriteElementString("LANDISO", m_LandISO)
        End Sub

#End Region

#Region "Properties"

        Public Property Kundennummer() As String
            Get
                Return m_Kundennummer
            End Get
            Set(ByVal Value As String)
                m_Kundennummer = Value

            End Set
        End Property

        Public Property Internet() As String
            Get
                Return m_Internet
            End Get
            Set(ByVal Value As String)
                m_Internet = Value

            End Set
        End Property

        Public Property Bankverbindung1() As String
            Get
                Return m_Bankverbindung1
            End Get
            Set(ByVal Value As String)
                m_Bankverbindung1 = Value

            End Set
        End Property

        Public Property Bankverbindung2() As String
            Get
                Return m_Bankverbindung2
            End Get
            Set(ByVal Value As String)
                m_Bankverbindung2 = Value

            End Set
        End Property

        Public Property Bankverbindung3() As String
            Get
                Return m_Bankverbindung3
            End Get
            Set(ByVal Value As String)
                m_Bankverbindung3 = Value

            End Set
        End Property

        Public Property Bankverbindung4() As String
            Get
                Return m_Bankverbindung4
            End Get
            Set(ByVal Value As String)
                m_Bankverbindung4 = Value

            End Set
        End Property

        Public Property HRB() As String
            Get
                Return m_HRB
            End Get
            Set(ByVal Value As String)
                m_HRB = Value

            End Set
        End Property

        Public Property UStID() As String
            Get
                Return m_UStID
            End Get
            Set(ByVal Value As String)
                m_UStID = Value

            End Set
        End Property
        Public Property Logo() As Bitmap
            Get
                Return m_Logo
            End Get
            Set(ByVal Value As Bitmap)
                m_Logo = Value

            End Set
        End Property

        Public Property Beschreibung() As String
            Get
                Return m_Beschreibung
            End Get
            Set(ByVal Value As String)
                m_Beschreibung = Value

            End Set
        End Property

        Public Property LandISO() As String
            Get
                Return Me.m_LandISO
            End Get
            Set(ByVal Value As String)
                Me.m_LandISO = Value
            End Set
        End Property

#End Region

#Region "Functions"

        ''' <summary>
        ''' Any exception while building the copy is swallowed and reported as Nothing, so callers
        ''' must check the result.
        ''' </summary>
        Public Shadows Function Copy() As Kundendaten
            Try
                Dim newParent As New Kundendaten
                ' With onlyBaseClass False, both the contact part and all customer fields are
                ' copied; Typ is not.
                Me.CopyTo(CObj(newParent), False)
                Return newParent
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Overrides Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
            Dim neuesObjekt As Kundendaten
            ' If the target is not a Kundendaten, nothing is copied at all, not even the base
            ' contact part.
            neuesObjekt = TryCast(p_obj, Kundendaten)
            If Not neuesObjekt Is Nothing Then
                ' The base contact fields are always copied first; onlyBaseClass decides whether
                ' the customer fields follow.
                MyBase.CopyTo(CObj(p_obj), onlyBaseClass)
                If Not onlyBaseClass Then
                    neuesObjekt.m_Kundennummer = m_Kundennummer
                    neuesObjekt.m_Internet = m_Internet
                    neuesObjekt.m_Bankverbindung1 = m_Bankverbindung1
                    neuesObjekt.m_Bankverbindung2 = m_Bankverbindung2
                    neuesObjekt.m_Bankverbindung3 = m_Bankverbindung3
                    neuesObjekt.m_Bankverbindung4 = m_Bankverbindung4
                    neuesObjekt.m_HRB = m_HRB
                    neuesObjekt.m_UStID = m_UStID
                    neuesObjekt.m_Logo = m_Logo
                    neuesObjekt.m_Beschreibung = m_Beschreibung
                    neuesObjekt.m_LandISO = m_LandISO
                End If
            End If
        End Sub

        Public Overloads Function Equals(ByVal you As Kundendaten) As Boolean
            If you Is Nothing Then
                Return False
            End If
            ' Uses VB's string "=", under which Nothing equals "". The logo, the description and
            ' LandISO are not compared, so two customers differing only in those count as equal.
            ' "And" evaluates every comparison rather than stopping at the first mismatch.
            If (Me.UStID = you.UStID And Me.HRB = you.HRB And Me.Bankverbindung1 = you.Bankverbindung1 And Me.Bankverbindung2 = you.Bankverbindung2 And Me.Bankverbindung3 = you.Bankverbindung3 And Me.Bankverbindung4 = you.Bankverbindung4 And Me.Internet = you.Internet And Me.Kundennummer = you.Kundennummer And Kontakt.Equals(Me, you)) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Adds the null cases that the instance overload cannot handle: two Nothing values are
        ''' equal, while exactly one Nothing value is not. The field comparison is the same as in
        ''' the instance overload.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Kundendaten, ByVal objB As Kundendaten) As Boolean
            ' Eigentlich müsste der Equals-Operator überladen werden, um festzustellen, ob
            ' eine Instanz "Nothing" ist, aber so kann man abfragen, ob objA = Nothing.

            ' If objA and objB are Nothing Then True.
            If objA Is Nothing AndAlso objB Is Nothing Then
                Return True
            End If
            ' If objA Is Nothing Then False.
            If objA Is Nothing Then
                Return False
            End If
            ' If objB is Nothing then objA <> objB = False
            If objB Is Nothing Then
                Return False
            End If
            If (objA.UStID = objB.UStID And objA.HRB = objB.HRB And objA.Bankverbindung1 = objB.Bankverbindung1 And objA.Bankverbindung2 = objB.Bankverbindung2 And objA.Bankverbindung3 = objB.Bankverbindung3 And objA.Bankverbindung4 = objB.Bankverbindung4 And objA.Internet = objB.Internet And objA.Kundennummer = objB.Kundennummer And Kontakt.Equals(objA, objB)) Then
                Return True
            Else
                Return False
            End If

        End Function


#End Region

        ''' <summary>Ein leerer Kunde (alle Angaben Nothing), wie ihn Copy und das Lesen anlegen.</summary>
        Public Sub New()
            ' All customer fields stay Nothing and Typ stays empty; ReadXml or copyFrom fill them
            ' afterwards.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Ein Kunde mit den Angaben des Kontakts (in dessen Reihenfolge), Kundennummer, Internet,
        ''' vier Bankverbindungen, HRB, USt-ID, Beschreibung und Logo.
        ''' </summary>
        Public Sub New(ByVal p_Anrede As String, ByVal p_Titel As String, ByVal p_VorName As String, ByVal p_Name As String, ByVal p_Name2 As String,
                       ByVal p_Strasse As String, ByVal p_Postleitzahl As String, ByVal p_Postfach As String, ByVal p_Ort As String, ByVal p_Land As String,
                       ByVal p_Telefon As String, ByVal p_Fax As String, ByVal p_Mobil As String, ByVal p_Email As String,
                       ByVal p_Kundennummer As String, ByVal p_Internet As String,
                       ByVal p_Bankverbindung1 As String, ByVal p_Bankverbindung2 As String, ByVal p_Bankverbindung3 As String, ByVal p_Bankverbindung4 As String,
                       ByVal p_HRB As String, ByVal p_UStID As String, ByVal p_Beschreibung As String, ByVal p_Logo As Bitmap)
            ' The first fourteen arguments go to the base contact in the base constructor's order;
            ' LandISO is not among the parameters and stays Nothing.
            MyBase.New(p_Anrede, p_Titel, p_VorName, p_Name, p_Name2, p_Strasse, p_Postleitzahl, p_Postfach, p_Ort, p_Land, p_Telefon, p_Fax, p_Mobil, p_Email)
            m_Kundennummer = p_Kundennummer
            m_Internet = p_Internet
            m_Bankverbindung1 = p_Bankverbindung1
            m_Bankverbindung2 = p_Bankverbindung2
            m_Bankverbindung3 = p_Bankverbindung3
            m_Bankverbindung4 = p_Bankverbindung4
            m_HRB = p_HRB
            m_UStID = p_UStID
            m_Beschreibung = p_Beschreibung
            m_Logo = p_Logo
        End Sub

        ''' <summary>
        ''' Übernimmt die Angaben eines anderen Kunden in diesen (Kontakt und Kundenangaben); False,
        ''' wenn es keinen gibt.
        ''' </summary>
        Public Function copyFrom(ByVal p_Kunde As Kundendaten) As Boolean
            ' Without a source, this customer is left unchanged and False is returned.
            If p_Kunde Is Nothing Then Return False
            ' The contact part is taken over through setKontakt; the customer fields below are
            ' then copied field by field. The logo Bitmap is shared between the two customers, and
            ' Typ is left as it was.
            Me.setKontakt(p_Kunde)
            m_Kundennummer = p_Kunde.m_Kundennummer
            m_Internet = p_Kunde.m_Internet
            m_Bankverbindung1 = p_Kunde.m_Bankverbindung1
            m_Bankverbindung2 = p_Kunde.m_Bankverbindung2
            m_Bankverbindung3 = p_Kunde.m_Bankverbindung3
            m_Bankverbindung4 = p_Kunde.m_Bankverbindung4
            m_HRB = p_Kunde.m_HRB
            m_UStID = p_Kunde.m_UStID
            m_Logo = p_Kunde.m_Logo
            m_Beschreibung = p_Kunde.m_Beschreibung
            m_LandISO = p_Kunde.m_LandISO
            Return True
        End Function

        ''' <summary>Name, Straße, Postleitzahl und Ort des Kunden, wie ModPVscout sie für einen Ansprechpartner liest.</summary>
        Public Function getName() As String
            ' Returns only the surname field; the first name is not included, unlike the first
            ' line of ProjektkundeAdressBlock_Format_Serialize.
            Return Me.Name
        End Function

        Public Function getStreet() As String
            Return Me.Strasse
        End Function

        Public Function getPostalcode() As String
            Return Me.Postleitzahl
        End Function

        Public Function getLocation() As String
            Return Me.Ort
        End Function

        ''' <summary>Titel und PLZ (Postleitzahl) unter den Namen der Kundenliste.</summary>
        Public Property Title() As String
            Get
                ' Passes straight through to the inherited Titel, so reading and writing Title
                ' changes the same value as Titel.
                Return Me.Titel
            End Get
            Set(ByVal value As String)
                Me.Titel = value
            End Set
        End Property

        Public Property PLZ() As String
            Get
                ' An alias for the inherited Postleitzahl; setting PLZ also changes the postcode
                ' line of the address block and the value getPostalcode returns.
                Return Me.Postleitzahl
            End Get
            Set(ByVal value As String)
                Me.Postleitzahl = value
            End Set
        End Property

    End Class
End Namespace
