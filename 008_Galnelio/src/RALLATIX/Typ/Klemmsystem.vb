' Describes Klemmsystem values and publishes four shared instances: two RAHMEN ones with
' SpaltZwischenDenModulen_mm 20 and two RAHMENLOS ones with 28 and 31. Each instance carries four
' values: a text key, an icon resource name, SpaltZwischenDenModulen_mm and a PVModulrahmen. The
' three get functions hand out those shared instances, grouped by RahmenArt. The same four values
' make the XML round trip, with the Modulrahmen part delegated to PVModulrahmen. Copy, Equals and
' the = and <> operators work on those values rather than on object identity, and ToString
' resolves the text key through funcGetText.
Namespace RALLATIX.Typ

    <System.Diagnostics.DebuggerDisplay("{TextKey}")>
    Partial Public Class Klemmsystem : Implements System.Xml.Serialization.IXmlSerializable

        ''' <summary>
        ''' These are shared, writable fields, and the get functions below return these very
        ''' objects.
        ''' </summary>
        Public Shared ALUMINIUM As Klemmsystem = New Klemmsystem("Klemmsystem_Aluminium_Text", "Klemmsystem_Aluminium_Icon", 20, Galnelio.Typ.PVModulrahmen.RAHMEN, "Klemmsystem_Rahmen_Info", String.Empty, True, String.Empty, String.Empty, String.Empty)

        Public Shared ALUMINIUM_ELOXIERT As Klemmsystem = New Klemmsystem("Klemmsystem_AluminiumEloxiert_Text", "Klemmsystem_AluminiumEloxiert_Icon", 20, Galnelio.Typ.PVModulrahmen.RAHMEN, "Klemmsystem_Rahmen_Info", String.Empty, True, String.Empty, String.Empty, String.Empty)

        Public Shared LAMINAT_STD As Klemmsystem = New Klemmsystem("Klemmsystem_LaminatStd_Text", "Klemmsystem_LaminatStd_Icon", 28, Galnelio.Typ.PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, String.Empty, String.Empty, String.Empty)

        Public Shared LAMINAT_PRO As Klemmsystem = New Klemmsystem("Klemmsystem_LaminatPro_Text", "Klemmsystem_LaminatPro_Icon", 31, Galnelio.Typ.PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, String.Empty, String.Empty, String.Empty)

        ''' <summary>
        ''' ToString resolves display text only through this delegate, so assigning another function
        ''' here changes the text of every instance.
        ''' </summary>
        Public Shared funcGetText As delegateGetText = AddressOf PVscout.Sprache.Sprache.getText

        Public Delegate Function delegateGetText(ByVal p_index As String) As String


#Region " ******************************* Serialisation - Start ******************************* "
        ''' <summary>
        ''' Returning Nothing is the usual IXmlSerializable answer when no schema is provided.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return (Nothing)
        End Function

        ''' <summary>
        ''' Reads the child elements of the current element in any order and sets only the fields it
        ''' meets. Fields with no matching element keep the values from New(), so a missing
        ''' Modulrahmen leaves UNBEKANNT in place.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try

                Dim root As String
                ' A self-closing element is consumed here and no fields are changed.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                ' The element name is remembered so the loop below can stop at the matching end
                ' tag, whatever the element is called.
                root = reader.LocalName
                reader.ReadStartElement(root)

                ' Whitespace, text and comment nodes are not elements, so they go to the Read
                ' branch, which only steps past them.
                While Not (reader.LocalName = root And reader.NodeType = Xml.XmlNodeType.EndElement)

                    If reader.NodeType = Xml.XmlNodeType.Element Then

                        Select Case reader.LocalName

                            ' The value is parsed through the Galnelio XML helper, with 0 passed
                            ' as its second argument.
                            Case "Abstand"
                                m_SpaltZwischenDenModulen_mm = Galnelio.Helper.XML.XMLStringToSingle(reader.ReadElementString, 0)

                            Case "Text"
                                m_TextKey = reader.ReadElementString

                            ' The reader is handed over while it is still on the Modulrahmen start
                            ' tag, which matches the wrapper element that WriteXml writes around
                            ' PVModulrahmen.WriteXml.
                            Case "Modulrahmen"
                                m_RahmenArt = New Galnelio.Typ.PVModulrahmen
                                m_RahmenArt.ReadXml(reader)

                            Case "Icon"
                                m_NameResourceStreamIcon = reader.ReadElementString

                            ' Unmapped elements are skipped whole, with any nested content, so
                            ' that the loop keeps moving.
                            Case Else
                                'Temporär bis alles gemappt
                                reader.Skip()

                        End Select

                    ElseIf Not reader.Read() Then
                        ' If the input ends before the end tag, the method leaves early without
                        ' calling ReadEndElement.
                        Return
                    End If

                End While

                'Ende
                reader.ReadEndElement()

            Catch ex As Exception
                ' Errors are logged to the console and then passed on to the caller.
                Console.WriteLine("Fehler:" & ex.Message & " / " & ex.StackTrace)
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Writes the elements in this order: Text, Icon, Abstand, then Modulrahmen. ReadXml does
        ''' not depend on this order.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            'Text (Klemmsystem)
            writer.WriteElementString("Text", m_TextKey)

            'Nameicon
            writer.WriteElementString("Icon", m_NameResourceStreamIcon)

            'Abstand
            writer.WriteElementString("Abstand", System.Xml.XmlConvert.ToString(m_SpaltZwischenDenModulen_mm))

            ' When RahmenArt is Nothing, the Modulrahmen element is left out, and a later ReadXml
            ' then keeps UNBEKANNT.
            If m_RahmenArt IsNot Nothing Then

                writer.WriteStartElement("Modulrahmen")
                m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement()

            End If

        End Sub

#End Region ' ******************************* Serialisation - Start ******************************* 

#Region " ******************************* Funktionen mit Abfrage *******************************"
        ''' <summary>
        ''' A new array is built on each call, but its elements are the shared instances. Changing
        ''' one through its setters changes it for every user, while Copy gives an independent
        ''' object.
        ''' </summary>
        Public Shared Function getKlemmsysteme() As Klemmsystem()

            ' In VB the number is the upper bound, so ksArr(3) holds four elements, indexes 0 to
            ' 3.
            Dim ksArr(3) As Klemmsystem

            ksArr(0) = ALUMINIUM
            ksArr(1) = ALUMINIUM_ELOXIERT
            ksArr(2) = LAMINAT_STD
            ksArr(3) = LAMINAT_PRO
            Return ksArr

        End Function

        ''' <summary>
        ''' Returns only the two instances created with PVModulrahmen.RAHMEN.
        ''' </summary>
        Public Shared Function getKlemmsystemeRahmen() As Klemmsystem()

            Dim ksArr(1) As Klemmsystem

            ksArr(0) = ALUMINIUM
            ksArr(1) = ALUMINIUM_ELOXIERT

            Return ksArr

        End Function


        ''' <summary>
        ''' Returns only the two instances created with PVModulrahmen.RAHMENLOS.
        ''' </summary>
        Public Shared Function getKlemmsystemeRahmenlos() As Klemmsystem()

            Dim ksArr(1) As Klemmsystem

            ksArr(0) = LAMINAT_STD
            ksArr(1) = LAMINAT_PRO

            Return ksArr
        End Function

#End Region ' ******************************* Funktionen mit Abfrage *******************************

#Region " ******************************* Eigenschaften *******************************"

        Private m_TextKey As String

#End Region ' ******************************* Eigenschaften *******************************

#Region " ******************************* Konstruktor *******************************"

        ''' <summary>
        ''' The parameterless constructor is what XmlSerializer uses before it calls ReadXml. It
        ''' leaves the icon name as Nothing and the gap as 0.
        ''' </summary>
        Public Sub New()
            m_TextKey = String.Empty
            m_RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT

        End Sub

        ''' <summary>
        ''' Legt ein Klemmsystem mit allen Werten an, in der Reihenfolge der Eigenschaften.
        ''' Die Artikelnummern (Vierkantmutter, Sperrkantring, Sicherheitshaken) und die Inbusschraube führt dieses Klemmsystem nicht.
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_SpaltZwischenDenModulen_mm As Single, ByVal p_RahmenArt As Galnelio.Typ.PVModulrahmen,
                       ByVal p_ArtikelNummerVierkantmutterM8 As String, ByVal p_ArtikelNummerSperrkantring8 As String, ByVal p_InbusschraubeM8Noetig As Boolean,
                       ByVal p_ArtikelNummerSicherheitsHakenMitte As String, ByVal p_ArtikelNummerSicherheitsHakenEndeLinks As String, ByVal p_ArtikelNummerSicherheitsHakenEndeRechts As String)
            ' Of the ten parameters, only these four are stored.
            Me.m_TextKey = p_TextKey
            Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
            Me.m_SpaltZwischenDenModulen_mm = p_SpaltZwischenDenModulen_mm
            Me.m_RahmenArt = p_RahmenArt
        End Sub

#End Region ' ******************************* Konstruktor *******************************

#Region " ******************************* Public Methoden *******************************"

        ''' <summary>
        ''' Builds a new instance from the same four values. RahmenArt is duplicated through its own
        ''' Copy, so the copy does not share that object with the original.
        ''' </summary>
        Public Function Copy() As Klemmsystem
            Try
                Dim kskopie As New Klemmsystem
                kskopie.m_TextKey = Me.m_TextKey

                ' A Nothing RahmenArt stays Nothing in the copy instead of becoming UNBEKANNT from
                ' New().
                If Me.m_RahmenArt IsNot Nothing Then
                    kskopie.m_RahmenArt = Me.m_RahmenArt.Copy
                Else
                    kskopie.m_RahmenArt = Nothing
                End If

                kskopie.m_NameResourceStreamIcon = Me.m_NameResourceStreamIcon
                kskopie.m_SpaltZwischenDenModulen_mm = Me.m_SpaltZwischenDenModulen_mm

                Copy = kskopie
            Catch ex As Exception
                Console.WriteLine("Fehler:" & ex.Message & " / " & ex.StackTrace)
                ' After an exception the error is logged and the caller receives Nothing, so
                ' callers must allow for a Nothing result.
                Copy = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Two Nothing values count as equal, and exactly one Nothing counts as unequal. Otherwise
        ''' all four values must match, so ALUMINIUM and ALUMINIUM_ELOXIERT differ only by their
        ''' text key.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean

            If p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
                Return False
            ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
                Return False
            Else
                If p_objA.m_TextKey <> p_objB.m_TextKey Then
                    Return False
                End If

                ' Icon names are compared after Trim, so " X " and "X" count as equal, while text
                ' keys must match exactly.
                If Trim(p_objA.m_NameResourceStreamIcon) <> Trim(p_objB.m_NameResourceStreamIcon) Then
                    Return False
                End If

                ' The gap values are compared exactly as Single values, so 20 against 28 already
                ' makes ALUMINIUM and LAMINAT_STD unequal.
                If p_objA.m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm Then
                    Return False
                End If

                ' The frame comparison is left entirely to PVModulrahmen.Equals, including how it
                ' treats Nothing.
                If Not Galnelio.Typ.PVModulrahmen.Equals(p_objA.m_RahmenArt, p_objB.m_RahmenArt) Then
                    Return False
                End If

                Return True
            End If
        End Function

        ''' <summary>
        ''' Passing Me as the first argument means a Nothing p_obj takes the one-Nothing branch and
        ''' yields False.
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Klemmsystem) As Boolean

            Return Klemmsystem.Equals(Me, p_obj)

        End Function

        ''' <summary>
        ''' With these operators, a = b on two Klemmsystem values compares their contents, not their
        ''' identity.
        ''' </summary>
        Public Shared Overloads Operator =(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean

            Return Klemmsystem.Equals(p_objA, p_objB)

        End Operator

        Public Shared Overloads Operator <>(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean

            Return Not Klemmsystem.Equals(p_objA, p_objB)

        End Operator

#End Region 'Public Methoden

#Region " ******************************* Properties ******************************* "

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        ''' <summary>
        ''' The text key is passed to funcGetText, so the result depends on whichever function that
        ''' delegate holds at the time.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return funcGetText(m_TextKey)

        End Function

        Private m_NameResourceStreamIcon As String
        Public Property NameResourceStreamIcon() As String
            Get
                Return m_NameResourceStreamIcon
            End Get
            Set(ByVal value As String)
                m_NameResourceStreamIcon = value
            End Set
        End Property

        ''' <summary>
        ''' This value is read and written as the Abstand element.
        ''' </summary>
        Private m_SpaltZwischenDenModulen_mm As Single
        Public Property SpaltZwischenDenModulen_mm() As Single
            Get
                Return m_SpaltZwischenDenModulen_mm
            End Get
            Set(ByVal value As Single)
                m_SpaltZwischenDenModulen_mm = value
            End Set
        End Property


        ''' <summary>
        ''' Merker für Modulrahmenart
        ''' </summary>
        Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
        ''' <summary>
        ''' The setter accepts Nothing, and Copy, WriteXml and Equals all handle that case.
        ''' </summary>
        Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
            Get
                Return m_RahmenArt
            End Get
            Set(ByVal value As Galnelio.Typ.PVModulrahmen)
                m_RahmenArt = value
            End Set
        End Property

#End Region ' ******************************* Properties ******************************* 
    End Class

End Namespace
