Namespace RALLATIX.Artikel
Public Class Stuetze
	Inherits PVscout.Artikel.Stuetzen

#Region "serialisation"
#Region "New"
	Public Sub New()
	End Sub
	Public Sub New(ByVal p_Stuetze As Stuetze)
		MyBase.New(DirectCast(p_Stuetze, PVscout.Artikel.Stuetzen))
	End Sub
	Public Sub New(ByVal p_Base As PVscout.Artikel.Stuetzen)
		MyBase.New(p_Base)
	End Sub
#End Region

#Region "Properties"
#End Region

#Region "xml-serialisation"
	''' <summary>Copiert diese Instanz</summary>
	Public Overrides Function Copy() As Object
		Return New Stuetze(Me)
	End Function
	''' <summary>Re-creates an object's public non-shared fields from an XmlReader.</summary>
	Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
		Try
			If Not p_reader.IsEmptyElement Then
                Dim sCaller As String = p_reader.LocalName

                p_reader.ReadStartElement(sCaller)
                ' The loop ends only at the end tag whose local name matches the element this call
                ' started on.
                While Not (p_reader.LocalName = sCaller And p_reader.NodeType = Xml.XmlNodeType.EndElement)
                    If Not p_reader.NodeType = Xml.XmlNodeType.Element Then
                        ' Read returning False means the input ended before that end tag, so
                        ' reading stops without ReadEndElement.
                        If Not p_reader.Read() Then
                            Exit Sub
                        End If
                    Else
                        ' Children the select method does not claim are skipped whole, so unknown
                        ' elements do not stall the loop.
                        If Not Me.ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    End If
                End While
                p_reader.ReadEndElement()
            Else
                ' An empty element still has to be consumed so the reader moves past it.
                p_reader.ReadElementString()
            End If
        Catch ex As Exception
            ' Errors are passed on to the caller, and fields already read stay set.
            Throw
		End Try
	End Sub

    ''' <summary>Re-creates an object's public non-shared fields from an XmlReader.</summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim sCaller As String
        sCaller = p_reader.LocalName
		' A "Fehler" child is read into this same instance, and returning True stops the caller
		' from skipping it.
		If sCaller = "Fehler" Then
			Me.ReadXml(p_reader)
			Return True
		End If
        Return MyBase.ReadXmlSelect(p_reader)
	End Function

	''' <summary>Schreibt die public Variablen dieser Instance  in einen XmlWriter.</summary>
	Public Overrides Sub WriteXml(p_writer As System.Xml.XmlWriter)
		MyBase.WriteXml(p_writer)
	End Sub

	''' <summary>Tests two objects of this type for equality.</summary>
	Public Overloads Function Equals(ByVal p_obj As Stuetze) As Boolean
		Return Equals(Me, p_obj)
	End Function
	''' <summary>Tests two objects of this type for equality.</summary>
	Public Overloads Shared Function Equals(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
		' Equality rests entirely on the base type's comparison, as this class adds no fields.
		If (DirectCast(p_objA, PVscout.Artikel.Stuetzen) <> DirectCast(p_objB, PVscout.Artikel.Stuetzen)) Then
			Return False
		End If
		Return True
	End Function
	''' <summary>Tests two objects of this type for equality.</summary>
	Public Overloads Shared Operator =(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
		Return Equals(p_objA, p_objB)
	End Operator
	''' <summary>Tests two objects of this type for inequality.</summary>
	Public Overloads Shared Operator <>(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
		Return Not Equals(p_objA, p_objB)
	End Operator
#End Region

#End Region

End Class
End Namespace
