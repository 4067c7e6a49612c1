' Bundles a status-monitor message with a Farbe and a Show setting, and carries an optional plain
' message string. The object can be read from and written to XML as a sequence of named child
' elements. It can be copied, and its members can be compared with a null-aware shared Equals. The
' shared checkEntrys validates a form's input boxes and then either posts a new Objekt to the
' status monitor through EventHandling or resets a status channel. MessageStr is kept in memory
' only: WriteXml, ReadXml and Equals never touch it.
Imports System.Xml.Serialization
Imports System.Xml

Imports Galnelio.Practices
Namespace Galnelio.Controls.StatusMonitor
    Public Class Objekt : Implements IXmlSerializable

#Region "MEMBERS"
        ''' <summary>
        ''' Plain-text message; filled only by the string constructor, Copy and the MessageStr
        ''' property.
        ''' </summary>
        Private m_MessageStr As String
        Private m_Message As Message
        Private m_Farbe As Farbe
        Private m_Show As Show
#End Region

#Region "CONSTRUCTOR"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the result of each argument's Copy rather than the argument instance itself.
        ''' </summary>
        Public Sub New(ByVal p_Message As Message, ByVal p_Farbe As Farbe, ByVal p_Show As Show)
            With Me
                Me.m_Message = p_Message.Copy
                Me.m_Farbe = p_Farbe.Copy
                Me.m_Show = p_Show.Copy
            End With
        End Sub

        Public Sub New(ByVal p_Message As String, ByVal p_Farbe As Farbe, ByVal p_Show As Show)
            With Me
                Me.m_MessageStr = p_Message
                ' Message gets DUMMY here, so ToString reports DUMMY's text rather than the string
                ' given in p_Message.
                Me.m_Message = Message.DUMMY
                Me.m_Farbe = p_Farbe.Copy
                Me.m_Show = p_Show.Copy
            End With
        End Sub

#End Region

#Region "SERIALISATION"
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Expects the reader to sit on the wrapper element. On return it has consumed that
        ''' element's end tag, unless the stream ran out first.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' An empty wrapper such as <x/> is consumed whole, and every member keeps its
                ' current value.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If
                ' The wrapper's name is remembered so the loop stops at its matching end tag,
                ' whatever that tag is called.
                Dim ObjektNodeStart As String = reader.LocalName
                reader.ReadStartElement(ObjektNodeStart)
                Dim strReadVariable As String
                With Me
                    ' Children may come in any order. A repeated child replaces the earlier one,
                    ' because each match creates a fresh instance.
                    Do Until (reader.LocalName = ObjektNodeStart And reader.NodeType = XmlNodeType.EndElement)
                        If (reader.NodeType = XmlNodeType.Element) Then
                            strReadVariable = reader.LocalName
                            Select Case strReadVariable
                                Case StatusMonitorXmlNames.message
                                    .m_Message = New Message()
                                    ' The reader is still on the child's start tag, so the child's
                                    ' own ReadXml must consume that element completely.
                                    .m_Message.ReadXml(reader)
                                Case StatusMonitorXmlNames.color
                                    .m_Farbe = New Farbe()
                                    .m_Farbe.ReadXml(reader)
                                Case StatusMonitorXmlNames.Show
                                    .m_Show = New Show()
                                    .m_Show.ReadXml(reader)
                                Case Else
                                    reader.Skip() 'unknown element or attribute get rid of it
                            End Select
                        Else
                            ' Text, whitespace and other non-element nodes are stepped over. If
                            ' the stream ends, the method returns without reading an end tag.
                            If Not reader.Read() Then Return
                        End If
                    Loop
                End With
                reader.ReadEndElement()
            Catch ex As Exception
                Console.WriteLine("Error in Objekt.ReadXml: " + ex.Message + " at" + ex.StackTrace)
                ' The error is logged to the console and then rethrown, so a failed read still
                ' reaches the caller. The object may already hold some members from children read
                ' before the failure.
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Writes only this object's content; the caller supplies the surrounding wrapper element.
        ''' The order is message, color, Show, and members that are Nothing are left out. For
        ''' example, with only m_Farbe set, a single color element is written, and ReadXml then
        ''' leaves Message and Show as Nothing.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            With Me
                If Not .m_Message Is Nothing Then
                    writer.WriteStartElement(StatusMonitorXmlNames.message)
                    .m_Message.WriteXml(writer)
                    writer.WriteEndElement()
                End If
                If Not .m_Farbe Is Nothing Then
                    writer.WriteStartElement(StatusMonitorXmlNames.color)
                    .m_Farbe.WriteXml(writer)
                    writer.WriteEndElement()
                End If
                If Not .m_Show Is Nothing Then
                    writer.WriteStartElement(StatusMonitorXmlNames.Show)
                    .m_Show.WriteXml(writer)
                    writer.WriteEndElement()
                End If
            End With
        End Sub
#End Region

#Region "FUNCTIONS"

        Public Overrides Function ToString() As String
            ' Uses the Message property, so an object built with only a string reports DUMMY's
            ' text, or an empty string when Message is Nothing.
            If Message Is Nothing Then
                Return String.Empty
            Else
                Return Message.ToString()
            End If
        End Function

        Public Function Copy() As Objekt
            Try
                Dim newobj As New Objekt()
                With Me
                    ' A member that is Nothing stays Nothing in the copy. If copying a member
                    ' fails, the error is logged and Nothing is returned instead of a partial copy.
                    If Not .m_Message Is Nothing Then newobj.m_Message = .m_Message.Copy()
                    ' Strings are immutable, so sharing the reference gives the copy an
                    ' independent value.
                    newobj.m_MessageStr = .m_MessageStr
                    If Not .m_Farbe Is Nothing Then newobj.m_Farbe = .m_Farbe.Copy()
                    If Not .m_Show Is Nothing Then newobj.m_Show = .m_Show.Copy()
                End With
                Return newobj
            Catch ex As Exception
                Console.WriteLine("Error in Objekt.Copy: " + ex.Message + " at" + ex.StackTrace)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Checks the Equalness of the two Statusmonitor-Objects
        ''' </summary>
        ''' <param name="objA">First instance of Objects</param>
        ''' <param name="objB">Second instance of Objects</param>
        ''' <returns>returns true if both objects are equal</returns>
        ''' <remarks>The Nothing value is handled as well</remarks>
        Public Overloads Shared Function Equals(ByVal objA As Objekt, ByVal objB As Objekt) As Boolean
            ' The Nothing checks on the two objects come first, so the member checks below only
            ' run when both objects exist.
            If objA Is Nothing And objB Is Nothing Then
                Return True
            End If

            If Not objA Is Nothing And objB Is Nothing Then
                Return False
            End If
            If objA Is Nothing And Not objB Is Nothing Then
                Return False
            End If

            ' Each member must be present on both sides or absent on both. For example, A with no
            ' Message and B with one returns False here, before any values are compared.
            If objA.m_Message Is Nothing And Not objB.m_Message Is Nothing Then
                Return False
            End If

            If Not objA.m_Message Is Nothing And objB.m_Message Is Nothing Then
                Return False
            End If

            If objA.m_Farbe Is Nothing And Not objB.m_Farbe Is Nothing Then
                Return False
            End If

            If Not objA.m_Farbe Is Nothing And objB.m_Farbe Is Nothing Then
                Return False
            End If

            If objA.m_Show Is Nothing And Not objB.m_Show Is Nothing Then
                Return False
            End If

            If Not objA.m_Show Is Nothing And objB.m_Show Is Nothing Then
                Return False
            End If

            ' Values are compared only for members present on both sides. Two members that are
            ' both Nothing count as equal.
            If Not objA.m_Message Is Nothing And Not objB.m_Message Is Nothing Then
                If Not Message.Equals(objA.m_Message, objB.m_Message) Then
                    Return False
                End If
            End If

            If Not objA.m_Farbe Is Nothing And Not objB.m_Farbe Is Nothing Then
                If Not Farbe.Equals(objA.m_Farbe, objB.m_Farbe) Then
                    Return False
                End If
            End If

            If Not objA.m_Show Is Nothing And Not objB.m_Show Is Nothing Then
                If Not Show.Equals(objA.m_Show, objB.m_Show) Then Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Checks the direct children of p_ctrl. A child counts only if it is a
        ''' TextBoxDescValueUnitLanguage that is visible, enabled and flagged NotEmpty. Each such
        ''' box is recolored: error color when it is empty, default color otherwise. The method
        ''' returns True only if no such box is empty.
        ''' </summary>
        Public Shared Function checkEntrys(ByVal p_ctrl As Windows.Forms.Control.ControlCollection, _
                                          ByVal p_message As Message, _
                                          Optional ByVal p_color As Farbe = Nothing, _
                                          Optional ByVal p_channel As Integer = -22, _
                                          Optional ByVal p_show As Show = Nothing) As Boolean
            Dim check As Boolean = True
            ' Defaults are filled in here because Optional parameters need constant values. -22 is
            ' the sentinel meaning "no channel given".
            If p_color Is Nothing Then p_color = Farbe.TECHOK
            If p_channel = -22 Then p_channel = 101
            If p_show Is Nothing Then
                p_show = Show.NOTALWAYS
            End If
            ' schauen ob alle eingabefelder etwas enthalten
            For Each ctrl As Windows.Forms.Control In p_ctrl
                If TypeOf ctrl Is TextBoxDescValueUnitLanguage Then
                    If TypeOf ctrl Is TextBoxDescValueUnitLanguage AndAlso (TryCast(ctrl, TextBoxDescValueUnitLanguage).Visible) Then

                        If (TryCast(ctrl, TextBoxDescValueUnitLanguage).Enabled) Then
                            If TryCast(ctrl, TextBoxDescValueUnitLanguage).NotEmpty Then
                                If TryCast(ctrl, TextBoxDescValueUnitLanguage).isNullOrEmtpy() = True Then
                                    check = False
                                    TryCast(ctrl, TextBoxDescValueUnitLanguage).setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor)
                                Else
                                    TryCast(ctrl, TextBoxDescValueUnitLanguage).setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)
                                End If
                            End If
                        End If
                    End If
                End If
            Next


            Dim tempObj As Objekt
            ' For example, if one required box is empty and no options are passed, the status
            ' monitor receives Objekt(p_message, TECHOK, NOTALWAYS). If all boxes are filled,
            ' channel "101" is reset instead. p_color and p_show are used only on the failure
            ' path, and p_channel only on the success path.
            If check = False Then
                tempObj = New Objekt(p_message, p_color, p_show)
                EventHandling.setStatusMonitorSub(Nothing, tempObj)
            Else
                EventHandling.resetStatusMonitorSub(Nothing, CStr(p_channel))
            End If
            Return check
        End Function

#End Region

#Region "COMBINED PROPERTIES"

        Public Property MessageStr() As String
            Get
                Return Me.m_MessageStr
            End Get
            Set(ByVal value As String)
                Me.m_MessageStr = value
            End Set
        End Property

        Public Property Message() As Message
            Get
                Return Me.m_Message
            End Get
            Set(ByVal p_Value As Message)
                Me.m_Message = p_Value
            End Set
        End Property

        Public Property Farbe() As Farbe
            Get
                Return Me.m_Farbe
            End Get
            Set(ByVal p_Value As Farbe)
                Me.m_Farbe = p_Value
            End Set
        End Property

        ''' <summary>
        ''' Gives an empty string rather than Nothing when no Farbe is set, so callers can use it
        ''' directly as a text key.
        ''' </summary>
        Public ReadOnly Property FarbeKey() As String
            Get
                If Not m_Farbe Is Nothing Then
                    Return Me.m_Farbe.ToString()
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        Public Property Show() As Show
            Get
                Return Me.m_Show
            End Get
            Set(ByVal p_Show As Show)
                Me.m_Show = p_Show
            End Set
        End Property

        ''' <summary>
        ''' Passes through the Multilingual flag of the current Message.
        ''' </summary>
        Public ReadOnly Property MultiLingual() As Boolean
            Get
                Return Me.Message.Multilingual
            End Get
        End Property

#End Region

    End Class
End Namespace
