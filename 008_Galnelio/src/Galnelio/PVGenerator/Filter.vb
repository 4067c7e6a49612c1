' Holds two protection flags and a mounting-location object for an inverter filter, and moves them
' to and from XML through IXmlSerializable. ReadXml and WriteXml use the same child element names,
' and the Montageort child is read and written by its own ReadXml and WriteXml. Copy creates an
' empty Filter and fills it through CopyTo, which hands the work to ModPVscout.CopySpezial. Equals
' compares the flags by value and the location by reference or by its own Equals.
Imports System.ComponentModel

Namespace Galnelio.PVGenerator

    Public Class Filter
        Implements System.Xml.Serialization.IXmlSerializable

        Private m_Ueberspannungsschutz As Boolean

        Private m_Montageort As Galnelio.Typ.WechselrichterMontageort

        Private m_Blitzschutz As Boolean

        ''' <summary>
        ''' Stores the result of p_Montagort.Copy() rather than the passed object, so this filter
        ''' does not hold the caller's reference.
        ''' </summary>
        Public Sub New(p_Blitzschutz As Boolean, p_Ueberspannungsschutz As Boolean, p_Montagort As Galnelio.Typ.WechselrichterMontageort)
            m_Ueberspannungsschutz = p_Ueberspannungsschutz
            m_Montageort = p_Montagort.Copy()
            m_Blitzschutz = p_Blitzschutz
        End Sub

        ''' <summary>
        ''' Leaves both flags False and Montageort Nothing. XmlSerializer needs this parameterless
        ''' constructor to create the object before it calls ReadXml.
        ''' </summary>
        Public Sub New()
        End Sub

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.Category("Galnelio")>
        <System.ComponentModel.DefaultValue("False")>
        <System.ComponentModel.Description("")>
        Public Property Ueberspannungsschutz As Boolean
            Get
                Return m_Ueberspannungsschutz
            End Get
            Set(value As Boolean)
                m_Ueberspannungsschutz = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.Category("Galnelio")>
        <System.ComponentModel.DefaultValue("")>
        <System.ComponentModel.Description("")>
        Public Property Montageort As Galnelio.Typ.WechselrichterMontageort
            Get
                Return m_Montageort
            End Get
            Set(value As Galnelio.Typ.WechselrichterMontageort)
                ' Unlike the constructor, the setter keeps the given reference without copying it.
                m_Montageort = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.Category("Galnelio")>
        <System.ComponentModel.DefaultValue("")>
        <System.ComponentModel.Description("")>
        Public Property Blitzschutz As Boolean
            Get
                Return m_Blitzschutz
            End Get
            Set(ByVal value As Boolean)
                m_Blitzschutz = value
            End Set
        End Property

        Public Overridable Function Copy() As Filter
            If (Not (Me) Is Nothing) Then
                ' Starts from an empty Filter and lets CopyTo fill every member, with
                ' onlyBaseClass False.
                Dim rawFilter As Filter = New Filter()
                Me.CopyTo(CObj(rawFilter), False)
                Return rawFilter
            End If
            Return Nothing
        End Function

        Public Overridable Sub CopyTo(ByRef p_wrFilter As Object, onlyBaseClass As Boolean)
            Dim source As [Object] = Nothing
            If (Not (Me) Is Nothing) Then
                source = Me
                ' The target is passed ByRef, so CopySpezial may replace the caller's reference as
                ' well as fill it.
                ModPVscout.CopySpezial(source, p_wrFilter, onlyBaseClass, Nothing)
            Else
                p_wrFilter = Nothing
            End If
        End Sub

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim startTagName As String
                ' For an empty element such as <Filter/>, the tag is consumed and all fields keep
                ' their current values.
                If (reader.IsEmptyElement() = True) Then
                    reader.ReadElementString()
                    Exit Sub
                End If
                startTagName = reader.LocalName
                reader.ReadStartElement(startTagName)
                Dim l_name As String
                Do
                    ' Reading ends only at the end tag with the same name as the start tag, so
                    ' nested elements with other names do not stop the loop.
                    If (reader.LocalName = startTagName And reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
                        reader.ReadEndElement()
                        Exit Do
                    End If
                    If (reader.NodeType = System.Xml.XmlNodeType.Element) Then
                        l_name = reader.LocalName
                        Select Case l_name
                            Case "Montageort"
                                ' A new location object is created before reading, so values from
                                ' the previous Montageort are not mixed into the new one.
                                Me.m_Montageort = New Galnelio.Typ.WechselrichterMontageort()
                                m_Montageort.ReadXml(reader)
                            Case "Ueberspannungsschutz"
                                Me.m_Ueberspannungsschutz = Galnelio.Helper.XML.XMLStringToBoolean(reader.ReadElementString(), False)
                            Case "Blitzschutz"
                                Me.m_Blitzschutz = Galnelio.Helper.XML.XMLStringToBoolean(reader.ReadElementString(), False)
                            Case Else
                                ' Unknown child elements are consumed and ignored, so extra
                                ' elements in the XML do not stop reading.
                                reader.ReadElementString()
                        End Select
                    Else
                        ' Whitespace, text and other non-element nodes are skipped. The loop also
                        ' ends when the reader reaches the end of the input.
                        If (Not reader.Read()) Then
                            Exit Do
                        End If
                    End If
                Loop
            Catch ex As System.Exception
                ' Any exception ends reading, is written to the console and is passed on to the
                ' caller. Fields read before the error keep their new values, and the rest keep their old ones.
                Console.WriteLine("" & ex.Message & "" & ex.StackTrace)
                Throw
            End Try
        End Sub

        Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' XmlConvert writes the flags as "true" or "false".
            writer.WriteElementString("Ueberspannungsschutz", System.Xml.XmlConvert.ToString(Me.m_Ueberspannungsschutz))
            writer.WriteElementString("Blitzschutz", System.Xml.XmlConvert.ToString(Me.m_Blitzschutz))
            ' When Montageort is Nothing, its element is left out. Reading that XML into a new
            ' Filter then leaves Montageort Nothing.
            If (Not Me.m_Montageort Is Nothing) Then
                writer.WriteStartElement("Montageort")
                Me.m_Montageort.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Public Overloads Function Equals(you As Filter) As [Boolean]
            ' Both flags must match. The locations must be the same reference or compare equal
            ' through Equals. For example, two filters with the same flags and no location both
            ' hold Nothing, so the Is test returns True.
            If (Me.Ueberspannungsschutz = you.Ueberspannungsschutz And Me.Blitzschutz = you.Blitzschutz And (Me.Montageort Is you.Montageort OrElse (Me.Montageort IsNot Nothing AndAlso Me.Montageort.Equals(you.Montageort)))) Then
                Return True
            End If
            Return False
        End Function

    End Class


End Namespace
