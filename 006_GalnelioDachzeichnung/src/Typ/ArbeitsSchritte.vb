' Defines the eight fixed work steps of the roof drawing, each identified only by a text key
' string. The shared constructor creates one shared instance per step and points the text lookup
' delegate at the language module, so display text is resolved at the moment toString is called.
' Equality, the = and <> operators, Copy and XML serialization all work on that single key, which
' means a copy or a deserialized instance counts as equal to the shared instance it came from.
Imports System.Xml.Serialization
Imports Galnelio.Sprache

Namespace Typ
    <System.Diagnostics.DebuggerDisplay("{TextKey}")>
    Public Class ArbeitsSchritte
        Implements IXmlSerializable

#Region "statische Liste"

        Public Shared MODUL_PLATZIEREN As ArbeitsSchritte
        Public Shared MODUL_VERSCHIEBEN As ArbeitsSchritte
        Public Shared MODUL_LOESCHEN As ArbeitsSchritte
        Public Shared STOEROBJEKT_LOESCHEN As ArbeitsSchritte
        Public Shared STOEROBJEKT_PLATZIEREN As ArbeitsSchritte
        Public Shared STOEROBJEKT_VERSCHIEBEN As ArbeitsSchritte
        Public Shared STOEROBJEKT_GROESSE_ANEDERN As ArbeitsSchritte
        Public Shared DACHPARAMETER_ANEDERN As ArbeitsSchritte

        ''' <summary>
        ''' Delegate um in der Dachklasse an die Funktion mit der Libe zu evaluieren
        ''' </summary>
        Public Delegate Function delegateGetText(ByVal p_index As String) As String

        ''' <summary>
        ''' toString calls this delegate, so it has to be set before any text is shown; because it
        ''' is public and shared, reassigning it changes the display text of every instance.
        ''' </summary>
        Public Shared funcGetText As delegateGetText

        ''' <summary>
        ''' Runs once, before the first use of any shared member, so the eight fields and the
        ''' delegate are already filled when other code reads them.
        ''' </summary>
        Shared Sub New()

            MODUL_PLATZIEREN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_PV_PLATZIEREN"}
            MODUL_VERSCHIEBEN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_PV_VERSCHIEBEN"}
            MODUL_LOESCHEN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_PV_LOESCHEN"}
            STOEROBJEKT_LOESCHEN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_OB_LOESCHEN"}
            STOEROBJEKT_PLATZIEREN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_OB_PLATZIEREN"}
            STOEROBJEKT_VERSCHIEBEN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_OB_VERSCHIEBEN"}
            STOEROBJEKT_GROESSE_ANEDERN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_OB_AENDERN"}
            DACHPARAMETER_ANEDERN = New ArbeitsSchritte() With {.TextKey = "TXT_ARBEITSSCHRITT_PARAMETER_ANDERN"}

            ArbeitsSchritte.funcGetText = AddressOf Sprache.Sprache.getText
        End Sub

#End Region

#Region "félder"
        ''' <summary>
        ''' The only instance state: equality, XML and display text are all derived from this key.
        ''' </summary>
        Private m_TextKey As String

#End Region

#Region "XML-Serialisierung"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Private Const Xml_Type As String = "Type"
        ''' <summary>
        ''' Reads the wrapper element and stores the text of a child named "Type" as the key; all
        ''' other child elements are skipped. Any exception ends reading silently and keeps whatever
        ''' key was set up to that point.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' An empty element such as <ArbeitsSchritt/> is consumed whole and the key stays
                ' as it was, which is String.Empty for a new instance.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If
                Dim type As String
                type = CType(reader.LocalName, String)

                reader.ReadStartElement(type)
                Do
                    ' The loop stops only on the end tag that matches the wrapper's name, so a
                    ' nested child with the same name could not end it early while it is still a
                    ' start element.
                    If reader.LocalName = type And reader.NodeType = Xml.XmlNodeType.EndElement Then
                        reader.ReadEndElement()
                        Exit Sub
                    End If

                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        Dim TypeString As String = CType(reader.LocalName, String)
                        Select Case TypeString
                            Case Xml_Type
                                m_TextKey = CType(reader.ReadElementString(), String)
                            Case Else
                                reader.ReadElementString()
                        End Select
                    Else
                        ' Moves past text, whitespace and other non-element nodes; reaching the
                        ' end of input leaves the method.
                        If Not reader.Read Then Exit Sub
                    End If
                Loop
            Catch ex As Exception
            End Try
        End Sub

        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' Only the inner element is written, because the serializer writes the surrounding
            ' element itself; ReadXml expects exactly this shape.
            writer.WriteElementString(Xml_Type, m_TextKey)
        End Sub

#End Region

        ''' <summary>
        ''' liefert alle möglichen Arbeitsschritte zurück
        ''' </summary>
        Public Shared Function getArbeitsSchritte() As ArbeitsSchritte()
            ' Bounds 0 to 7 give eight slots, one per shared field. Each call returns a new array,
            ' but it holds the same shared instances.
            ReDim getArbeitsSchritte(0 To 7)

            getArbeitsSchritte(0) = MODUL_PLATZIEREN
            getArbeitsSchritte(1) = MODUL_VERSCHIEBEN
            getArbeitsSchritte(2) = MODUL_LOESCHEN
            getArbeitsSchritte(3) = STOEROBJEKT_LOESCHEN
            getArbeitsSchritte(4) = STOEROBJEKT_PLATZIEREN
            getArbeitsSchritte(5) = STOEROBJEKT_VERSCHIEBEN
            getArbeitsSchritte(6) = STOEROBJEKT_GROESSE_ANEDERN
            getArbeitsSchritte(7) = DACHPARAMETER_ANEDERN
            Return getArbeitsSchritte
        End Function

        Public Sub New()
            MyBase.New()
            'Initialisierung des Standardkonstruktors
            m_TextKey = String.Empty
        End Sub

#Region "Methods (4)"


        ''' <summary>
        ''' Erzeugt eine Kopie der Klasse, um bei der Speicherung keinen Verweisfehler enstehen zu lassen.
        ''' </summary>
        Public Function Copy() As ArbeitsSchritte
            Try
                Dim instance As ArbeitsSchritte
                instance = New ArbeitsSchritte()

                ' Only the key is copied, so the copy compares equal to the source under = while
                ' being a separate object.
                instance.m_TextKey = Me.m_TextKey
                Return instance
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Two Nothing values are equal, a single Nothing is never equal, and otherwise only the
        ''' keys are compared. Because of the earlier checks, objA and objB are both non-null when
        ''' this comparison is reached.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As ArbeitsSchritte, ByVal objB As ArbeitsSchritte) As Boolean
            If Not objA Is Nothing And objB Is Nothing Then Return False
            If objA Is Nothing And Not objB Is Nothing Then Return False
            If objA Is Nothing And objB Is Nothing Then Return True
            If objA.m_TextKey <> objB.m_TextKey Then Return False
            Return True
        End Function

        Public Shared Operator =(ByVal objA As ArbeitsSchritte, ByVal objB As ArbeitsSchritte) As Boolean
            If Equals(objA, objB) Then Return True
            Return False
        End Operator

        Public Shared Operator <>(ByVal objA As ArbeitsSchritte, ByVal objB As ArbeitsSchritte) As Boolean
            If Equals(objA, objB) Then Return False
            Return True
        End Operator
#End Region

#Region "Properties (1)"

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

#End Region

#Region "Overrides"

        ''' <summary>
        ''' Resolves the key at call time. For example, MODUL_LOESCHEN passes
        ''' "TXT_ARBEITSSCHRITT_PV_LOESCHEN" to the delegate.
        ''' </summary>
        Public Overrides Function toString() As String
            Return funcGetText(m_TextKey)
        End Function
#End Region

    End Class

End Namespace
