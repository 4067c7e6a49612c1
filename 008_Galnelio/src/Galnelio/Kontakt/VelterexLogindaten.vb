' Holds the user name and password for one login and serializes them to and from XML by hand
' through IXmlSerializable. WriteXml writes Passwort and Username as child elements. ReadXml
' accepts them in any order and skips unknown children, so the two methods match only through
' those element names. The password can also be read as a lowercase hex SHA-1 digest, which is
' computed from the stored plain text. Copying is handed to ModPVscout helpers, and equality
' compares both strings.
Imports System.Xml.Serialization

Namespace Galnelio.Kontakt
Public Class VelterexLogindaten
	Implements IXmlSerializable

	#Region "Fields"
	
	Private m_Username As String
	Private m_Passwort As String

	#End Region

	#Region "Construktors"
	
	Public Sub New()
	End Sub

	#End Region

	#Region "IXmlSerializable Methods"

	Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
		Return Nothing
	End Function

	Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
		Try
			Dim root As String
			Dim element As String

			' An empty root element such as <X/> has no children, so it is consumed whole and both
			' fields keep their current values.
			If reader.IsEmptyElement Then
				reader.ReadElementString()
				Exit Sub
			End If

			' Root element MUST be opened
			root = reader.LocalName
			reader.ReadStartElement(root)

			' Read data
			While Not (reader.LocalName = root And reader.NodeType = System.Xml.XmlNodeType.EndElement)
				' Non-element nodes such as whitespace are stepped over with Read, and if the
				' input ends before the closing root tag, the method returns without calling
				' ReadEndElement.
				If reader.NodeType = System.Xml.XmlNodeType.Element Then
					element = reader.LocalName

					Select Case element
						Case "Passwort"
							m_Passwort = reader.ReadElementString
						Case "Username"
							m_Username = reader.ReadElementString
						Case Else
							' Skip moves past the whole unknown element, including its children,
							' so the loop resumes at its next sibling.
							reader.Skip()
					End Select
				Else
					If Not reader.Read() Then Exit Sub
				End If
			End While

			' Root element MUST be closed
			reader.ReadEndElement()

		Catch exp As Exception
			' The exception is logged and then rethrown, so the caller still gets the original
			' exception with its stack trace.
			Console.WriteLine("Error " + exp.Message + " (" + exp.StackTrace)
			Throw
		End Try

End Sub

	''' <summary>
	''' Only child elements are written here; the enclosing element is written by the serializer
	''' that calls this method.
	''' </summary>
	Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
		writer.WriteElementString("Passwort", m_Passwort)
		writer.WriteElementString("Username", m_Username)
	End Sub

	#End Region
	
	#Region "Properties"

	'WebInfos
	Public Property Username() As System.String
		Get
			Return Me.m_Username
		End Get
		Set(ByVal value As System.String)
				Me.m_Username = value
		End Set
	End Property

	Public Property Passwort() As System.String
		Get
			Return Me.m_Passwort
		End Get
		Set(ByVal value As System.String)
				Me.m_Passwort = value
		End Set
	End Property

	Public ReadOnly Property PasswortVerschluesselt() As String
		Get
			' The digest is recomputed on every read, so it always follows the current Passwort.
			Return getSHA1Hash(m_Passwort)
		End Get
	End Property

	''' <summary>
	''' The text is encoded as ASCII and hashed to SHA-1's 20 bytes. Each byte is formatted with
	''' "x2" as two lowercase hex digits, for example 10 becomes "0a", which keeps the result at 40
	''' characters.
	''' </summary>
	Private Function getSHA1Hash(ByVal strToHash As String) As String

		'CREATE A NEW INSTANCE OF THE SHA1CryptoServiceProvider OBJECT
		Dim sha1Obj As New System.Security.Cryptography.SHA1CryptoServiceProvider

		Dim bytesToHash() As Byte

		'CONVERT THE INPUT STRING TO A BYTE ARRAY
		bytesToHash = System.Text.Encoding.ASCII.GetBytes(strToHash)

		'COMPUTE THE HASH
		bytesToHash = sha1Obj.ComputeHash(bytesToHash)

		Dim strResult As String = ""

		'ITERATE EACH BYTE IN THE BYTE ARRAY
		'AND BUILD THE HASH STRING
		Dim i As Integer
		For i = 0 To bytesToHash.Length - 1
			strResult &= bytesToHash(i).ToString("x2")
		Next

		'RETURN THE HASH STRING
		Return strResult

	End Function

	#End Region

	#Region "Functions"

	'Copy
	Public Overridable Function Copy() As VelterexLogindaten
		If Me Is Nothing Then Return Nothing

			Dim p_VelterexLoginData As VelterexLogindaten = New VelterexLogindaten
			Me.CopyTo(p_VelterexLoginData, False)


		Return p_VelterexLoginData
	End Function
	''' <summary>
	''' onlyBaseClass chooses which ModPVscout helper performs the copy, and Copy passes False.
	''' ByRef lets the helper assign a different object to the target.
	''' </summary>
	Public Overridable Sub CopyTo(ByRef p_VelterexLoginData As Object, ByVal onlyBaseClass As Boolean)

		Dim objA As Object
		If onlyBaseClass Then
			objA = Me
			ModPVscout.CopySpezial2(objA, p_VelterexLoginData, onlyBaseClass)
		Else
			objA = Me
			ModPVscout.CopySpezial(objA, p_VelterexLoginData, onlyBaseClass, Nothing)
		End If

	End Sub

	''' <summary>
	''' VB string equality treats Nothing and "" as equal, so a login with no password matches one
	''' whose password is empty. And evaluates both comparisons.
	''' </summary>
	Public Overloads Function Equals(ByVal you As VelterexLogindaten) As Boolean

		If (Me.Username = you.Username) And (Me.Passwort = you.Passwort) Then Return True

		Return False

	End Function
	''' <summary>
	''' This Shared form applies the same two-field rule to two given instances.
	''' </summary>
	Public Overloads Shared Function Equals(ByVal objA As VelterexLogindaten, ByVal objB As VelterexLogindaten) As Boolean

		If (objA.Username = objB.Username) And (objA.Passwort = objB.Passwort) Then Return True

		Return False

	End Function
	
	#End Region

End Class
End Namespace
