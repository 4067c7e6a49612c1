' Holds one site's zone codes, height, coordinates, identifiers, file name and meta text, and maps
' them to and from the attributes of a single XML element through IXmlSerializable. WriteXml emits
' each field as one attribute, and ReadXml reads the same attribute names back, so a written
' element round-trips into the same field values. The two ways of building an instance store the
' site ID differently: the full constructor pads it to six digits, while ReadXml keeps the
' attribute text unchanged. Equals, the = and <> operators and Copy all work over the full set of
' eleven fields.
Option Strict On
Option Explicit On

Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Galnelio.Standort

    <Serializable()> Public Class StatikZonen
        Implements IXmlSerializable

        ''' <summary>
        ''' Written and read as the XML attribute "StatikZonen", not "SZ". It starts empty, so an
        ''' instance made with New() and read from an element lacking that attribute keeps an empty
        ''' string.
        ''' </summary>
        Private m_SZ As String = String.Empty
        Public Property SZ() As String
            Get
                Return m_SZ
            End Get
            Set(ByVal value As String)

                m_SZ = value

            End Set
        End Property
        Private m_WZ As String = String.Empty
        Public Property WZ() As String
            Get
                Return m_WZ
            End Get
            Set(ByVal value As String)

                m_WZ = value

            End Set
        End Property
        ''' <summary>
        ''' HNN and both coordinates start at -1. That value stays in place when the parameterless
        ''' constructor is used and ReadXml finds no matching attribute, and WriteXml then writes
        ''' "-1".
        ''' </summary>
        Private m_HNN As Double = -1
        Public Property HNN() As Double
            Get
                Return m_HNN
            End Get
            Set(ByVal value As Double)

                m_HNN = value

            End Set
        End Property
        Private m_Laengengrad As Double = -1
        Public Property Laengengrad() As Double
            Get
                Return m_Laengengrad
            End Get
            Set(ByVal value As Double)

                m_Laengengrad = value

            End Set
        End Property

        Private m_Breitengrad As Double = -1
        Public Property Breitengrad() As Double
            Get
                Return m_Breitengrad
            End Get
            Set(ByVal value As Double)

                m_Breitengrad = value

            End Set
        End Property

        Private m_ID_Unique_Datei As String = String.Empty
        Public Property ID_Unique_Datei() As String
            Get
                Return m_ID_Unique_Datei
            End Get
            Set(ByVal value As String)
                m_ID_Unique_Datei = value
            End Set
        End Property

        Private m_ID_Standort As String = String.Empty
        Public Property ID_Standort() As String
            Get
                Return m_ID_Standort
            End Get
            Set(ByVal value As String)
                m_ID_Standort = value
            End Set
        End Property

        Private m_filename As String = String.Empty
        Public Property Filename() As String
            Get
                Return m_filename
            End Get
            Set(ByVal value As String)

                m_filename = value

            End Set
        End Property


        ''' <summary>
        ''' Stored under the attribute name "CI". Meta_OrtName likewise uses "Ort" rather than its
        ''' property name.
        ''' </summary>
        Private m_Meta_CI As String = String.Empty
        Public Property Meta_CI() As String
            Get
                Return m_Meta_CI
            End Get
            Set(ByVal value As String)

                m_Meta_CI = value

            End Set
        End Property

        Private m_Meta_OrtName As String = String.Empty
        Public Property Meta_OrtName() As String
            Get
                Return m_Meta_OrtName
            End Get
            Set(ByVal value As String)

                m_Meta_OrtName = value

            End Set
        End Property

        ''' <summary>
        ''' Serialized as the attribute "HatStatikZonen" in the form XmlConvert gives a boolean,
        ''' "true" or "false".
        ''' </summary>
        Private m_hatStatikZonen As Boolean = False
        Public Property hatStatikZonen() As Boolean
            Get
                Return m_hatStatikZonen
            End Get
            Set(ByVal value As Boolean)

                m_hatStatikZonen = value

            End Set
        End Property

        ''' <summary>
        ''' Copies every argument unchanged except the site ID, which must convert to a number.
        ''' Otherwise CDbl throws and no instance is made.
        ''' </summary>
        Public Sub New(ByVal p_ID_Unique_Datei As String, p_ID_Standort As String, ByVal p_SZ As String, ByVal p_WZ As String, ByVal p_HNN As Double, ByVal p_Laengengrad As Double, ByVal p_Breitengrad As Double, ByVal p_hatStatikZonen As Boolean, ByVal p_filename As String, ByVal p_Meta_OrtName As String, ByVal p_Meta_CI As String)

            Me.m_ID_Unique_Datei = p_ID_Unique_Datei

            ' Pads to six digits, so "42" becomes "000042", while a longer number such as
            ' "1234567" keeps all seven digits. The padding happens only here, so a constructed
            ' object equals one read from XML only if the XML carries the padded form.
            Me.m_ID_Standort = CDbl(p_ID_Standort).ToString("000000")

            Me.m_SZ = p_SZ

            Me.m_WZ = p_WZ

            Me.m_HNN = p_HNN

            Me.m_Laengengrad = p_Laengengrad

            Me.m_Breitengrad = p_Breitengrad

            Me.m_hatStatikZonen = p_hatStatikZonen

            Me.m_filename = p_filename

            Me.m_Meta_OrtName = p_Meta_OrtName

            Me.m_Meta_CI = p_Meta_CI

        End Sub

        ''' <summary>
        ''' Used when an instance is created before ReadXml fills it, as XmlSerializer does for
        ''' IXmlSerializable types. Until then every field keeps its initial value.
        ''' </summary>
        Public Sub New()

        End Sub


        ''' <summary>
        ''' No schema is supplied, so the XML shape is defined only by ReadXml and WriteXml.
        ''' </summary>
        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema

            Return Nothing

        End Function

        ''' <summary>
        ''' Expects the reader on the element's start tag. It reads the attributes in any order,
        ''' ignores names not listed below and leaves fields that have no attribute untouched.
        ''' </summary>
        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml

            Try

                Dim L_nodeName As String

                While p_reader.MoveToNextAttribute

                    L_nodeName = p_reader.Name


                    Select Case L_nodeName

                        Case "StatikZonen"

                            Me.m_SZ = CStr(p_reader.Value)

                        Case "WZ"

                            Me.m_WZ = CStr(p_reader.Value)

                        Case "HNN"

                            ' XmlConvert parses independently of culture, matching what WriteXml
                            ' produces, so "1.5" reads as 1.5 under any current culture. A
                            ' malformed value throws and leads to the Catch block.
                            Me.m_HNN = XmlConvert.ToDouble(p_reader.Value)

                        Case "Laengengrad"

                            Me.m_Laengengrad = XmlConvert.ToDouble(p_reader.Value)

                        Case "Breitengrad"

                            Me.m_Breitengrad = XmlConvert.ToDouble(p_reader.Value)

                        Case "ID_Standort"

                            ' Taken exactly as written, with no six-digit padding, unlike in the
                            ' full constructor.
                            Me.m_ID_Standort = CStr(p_reader.Value)

                        Case "Filename"

                            Me.m_filename = CStr(p_reader.Value)

                        Case "CI"

                            Me.m_Meta_CI = CStr(p_reader.Value)

                        Case "ID_Unique_Datei"

                            Me.m_ID_Unique_Datei = CStr(p_reader.Value)

                        Case "Ort"

                            Me.m_Meta_OrtName = CStr(p_reader.Value)

                        Case "HatStatikZonen"

                            ' XmlConvert accepts "true", "false", "1" and "0" here. Any other text
                            ' throws.
                            Me.m_hatStatikZonen = XmlConvert.ToBoolean(p_reader.Value)

                    End Select

                End While

                ' The MoveToContent step inside this call moves the reader from the last attribute
                ' back to its element. The call then reads the element's text content and moves
                ' past the end tag, so the caller's reader continues with the next node. An
                ' element that holds child elements makes this throw.
                p_reader.ReadElementString()

            Catch ex As Exception

                ' A bad number or boolean ends the loop early. Attributes read before the failure
                ' keep their new values, later ones keep their defaults, and the exception is
                ' passed on to the caller.
                Console.WriteLine(ex.Message + ex.StackTrace)
                Throw
            End Try


        End Sub

        ''' <summary>
        ''' The caller has already opened the element, so only attributes are written. The attribute
        ''' names must stay in step with ReadXml for a round trip to restore every field.
        ''' </summary>
        Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements IXmlSerializable.WriteXml

            p_writer.WriteAttributeString("StatikZonen", Me.m_SZ)

            p_writer.WriteAttributeString("WZ", Me.m_WZ)

            ' XmlConvert writes the doubles in a form independent of culture, for example 1.5 as
            ' "1.5", which ReadXml parses back to the same value.
            p_writer.WriteAttributeString("HNN", XmlConvert.ToString(Me.m_HNN))

            p_writer.WriteAttributeString("Laengengrad", XmlConvert.ToString(Me.m_Laengengrad))

            p_writer.WriteAttributeString("Breitengrad", XmlConvert.ToString(Me.m_Breitengrad))

            p_writer.WriteAttributeString("ID_Standort", Me.m_ID_Standort)

            p_writer.WriteAttributeString("Filename", Me.m_filename)

            p_writer.WriteAttributeString("CI", Me.m_Meta_CI)

            p_writer.WriteAttributeString("ID_Unique_Datei", Me.m_ID_Unique_Datei)

            p_writer.WriteAttributeString("Ort", Me.m_Meta_OrtName)

            p_writer.WriteAttributeString("HatStatikZonen", XmlConvert.ToString(Me.m_hatStatikZonen))

        End Sub

        ''' <summary>
        ''' Compares field by field and handles Nothing. Two Nothing references are equal and
        ''' exactly one Nothing is unequal. Otherwise the first field that differs returns False,
        ''' starting with the coordinates. VB string comparison treats Nothing and "" as equal, and
        ''' a NaN in any double field makes an object unequal even to itself.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal objA As StatikZonen, ByVal objB As StatikZonen) As Boolean

            If ((objA Is Nothing) And (objB Is Nothing)) Then

                Return True

            ElseIf ((Not objA Is Nothing) And (objB Is Nothing)) Then

                Return False

            ElseIf ((objA Is Nothing) And (Not objB Is Nothing)) Then

                Return False

            Else

                If objA.m_Breitengrad <> objB.m_Breitengrad Then

                    Return False

                Else

                    If objA.m_Laengengrad <> objB.m_Laengengrad Then

                        Return False

                    Else

                        If (objA.m_SZ <> objB.m_SZ) Then

                            Return False

                        Else

                            If (objA.m_WZ <> objB.m_WZ) Then

                                Return False

                            Else

                                If objA.m_filename <> objB.m_filename Then

                                    Return False

                                Else

                                    If objA.m_hatStatikZonen <> objB.m_hatStatikZonen Then

                                        Return False

                                    Else

                                        If objA.m_HNN <> objB.m_HNN Then

                                            Return False

                                        Else

                                            If objA.m_ID_Standort <> objB.m_ID_Standort Then

                                                Return False

                                            Else

                                                If objA.m_Meta_CI <> objB.m_Meta_CI Then

                                                    Return False

                                                Else

                                                    If objA.m_ID_Unique_Datei <> objB.m_ID_Unique_Datei Then

                                                        Return False

                                                    Else

                                                        If objA.m_Meta_OrtName <> objB.m_Meta_OrtName Then

                                                            Return False

                                                        End If

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

                ' Reached only when all eleven fields matched.
                Return True

            End If

        End Function

        ''' <summary>
        ''' Delegates to the shared Equals, so a = b is True for two Nothing references and does not
        ''' throw when either side is Nothing.
        ''' </summary>
        Public Shared Operator =(ByVal objA As StatikZonen, ByVal objB As StatikZonen) As Boolean

            If Equals(objA, objB) Then

                Return True

            End If

            Return False

        End Operator

        ''' <summary>
        ''' All fields are strings, doubles and a boolean, so the shallow clone stands on its own.
        ''' Setting a property on the copy leaves the original unchanged, and Copy() = original
        ''' holds right after the call unless a double is NaN.
        ''' </summary>
        Public Function Copy() As Galnelio.Standort.StatikZonen

            ' Copy takes every field as it is, so "000042" stays "000042" and an empty ID stays
            ' empty.
            Return DirectCast(Me.MemberwiseClone(), Galnelio.Standort.StatikZonen)

        End Function

        ''' <summary>
        ''' The exact negation of =, so it is False for two Nothing references and True when only
        ''' one side is Nothing.
        ''' </summary>
        Public Shared Operator <>(ByVal objA As StatikZonen, ByVal objB As StatikZonen) As Boolean

            If Equals(objA, objB) Then

                Return False

            End If

            Return True

        End Operator


    End Class

End Namespace
