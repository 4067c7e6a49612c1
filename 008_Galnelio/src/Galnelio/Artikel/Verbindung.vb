Imports System.Xml

Namespace Galnelio.Artikel

    ''' <summary>
    ''' Steckverbinder (Stecker, Buchse, Adapter) eines Anschlusssystems.
    ''' </summary>
    Public Class Verbindung
        Inherits Artikel


        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Verbindung As Verbindung)
            MyBase.New(p_Verbindung)
            If p_Verbindung IsNot Nothing Then
            End If
        End Sub

        Public Overrides Function Copy() As Object
            Return New Verbindung(Me)
        End Function

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
        End Sub

    End Class

End Namespace
