' Models a screw article that extends Artikel with one extra value, the screw type, and hooks it
' into the inherited XML, copy and equality routines. ReadXml walks the children of the current
' element and passes each one to ReadXmlSelect. ReadXmlSelect handles the screw-type element
' itself and hands every other name to the base class. WriteXml writes the base content first and
' then appends the screw type. Copy and Equals likewise run the base logic first and then deal
' with the screw type.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Xml
Imports Galnelio

Namespace IXRATEC.Artikel

    Public Class Schraube
        Inherits Artikel

#Region "privates"

        Private m_Schraubentyp As enumSchraubenTyp

#End Region

#Region "XML Serialisierung"
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Dim strLocalName As String
            Try
                ' An empty element has no children and no end tag, so ReadElementString consumes
                ' it whole and leaves the reader on the following node.
                If p_reader.IsEmptyElement Then
                    ' Lese zur nächsten Node
                    p_reader.ReadElementString()
                    Return
                End If
                strLocalName = p_reader.LocalName
                ' The element's own name is kept so the loop can recognise its matching end tag
                ' among the children.
                p_reader.ReadStartElement(strLocalName)
                ' bis zum ende des enclosing nodes lesen
                Do
                    If p_reader.LocalName = strLocalName And p_reader.NodeType = XmlNodeType.EndElement Then
                        ' fertig mit der Node 
                        p_reader.ReadEndElement()
                        Exit Do
                    End If
                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        ' einlesen der Node
                        If Not Me.ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Exit Do
                    End If
                Loop
            Catch exp As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim strLocalName As String
            strLocalName = p_reader.LocalName
            Select Case strLocalName
                ' An element carrying the class's own name is read recursively through ReadXml.
                Case IXRATEC.Language.eLng.ASYS0191.ToString() '"Schraube"
                    Me.ReadXml(p_reader)
                Case IXRATEC.Language.eLng.ASYS0192.ToString() '"Schraubentyp"
                    ' The element text is turned back into an enum value by name, the counterpart
                    ' of getEnumName in WriteXml.
                    m_Schraubentyp = CType(Galnelio.Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString()), Schraube.enumSchraubenTyp)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)
            ' Unbekannt is not written, so reading the result back leaves a newly created object
            ' at its default of Unbekannt.
            If m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then
                p_writer.WriteElementString(IXRATEC.Language.eLng.ASYS0192.ToString, Galnelio.Helper.Enum.getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp))
            End If
        End Sub
#End Region

#Region "CopyTo & CloneMe"

        Public Overridable Shadows Function Copy() As Schraube
            Try
                Dim objDest As New Schraube
                ' If anything fails, the error is printed to the console and Nothing is returned,
                ' so callers must check for Nothing.
                Me.CopyTo(CType(objDest, Object), False)
                Return objDest

            Catch exp As Exception

                Console.WriteLine(IXRATEC.Language.eLng.ASYS0194.ToString() & ": " & exp.Message & vbCrLf & exp.StackTrace) '"Fehler in CopyTo/Clone Methode!"
                Return Nothing
            End Try
        End Function

        Public Shadows Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
            Dim objDest As Schraube = TryCast(p_obj, Schraube)

            ' If the target is not a Schraube, nothing is copied, not even the base fields.
            If objDest Is Nothing Then Return

            ' Basisklasse kopieren
            MyBase.CopyTo(CType(p_obj, Object), onlyBaseClass)
            objDest.m_Schraubentyp = Me.m_Schraubentyp

        End Sub
#End Region

#Region "Overloads"
        Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
            ' Two Nothing references count as equal, while exactly one Nothing counts as unequal.
            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
            If p_objA Is Nothing And p_objB Is Nothing Then Return True

            ' The base fields are compared first and the screw type last.
            If Not Artikel.Equals(p_objA, p_objB) Then Return False
            If p_objA.Schraubentyp <> p_objB.Schraubentyp Then Return False

            Return True
        End Function

        Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
            Return Equals(Me, p_obj)
        End Function
        Public Overrides Function ToString() As String
            Return Me.getBeschreibung1
        End Function
#End Region 'Overloads 

#Region "public Properties"

        ''' <summary>
        ''' Schraubentyp
        ''' </summary>
        Public Property Schraubentyp() As enumSchraubenTyp
            Get
                Return Me.m_Schraubentyp
            End Get
            Set(ByVal Value As enumSchraubenTyp)
                Me.m_Schraubentyp = Value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Values are written to XML by member name, so renaming a member changes the serialized
        ''' form. Unbekannt = 0 is the field's default.
        ''' </summary>
        Public Enum enumSchraubenTyp
            Unbekannt = 0
            HolzSchraube = 1
            InbusSchraube = 2
            Mutter = 3
            SechskantSchraube = 4
            SpezialSchraube = 5
            SenkKopf = 6
            Zylinderkopfschraube = 7           'DIN EN ISO 4762
            Hammerkopfschraube = 8
        End Enum

    End Class
End Namespace
