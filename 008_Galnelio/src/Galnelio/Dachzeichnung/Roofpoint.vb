' A roof point with an ID and a millimetre position that writes those three values to XML and
' sends its select, deselect, delete and double-click actions to its RoofElemente parent by ID.
' The parent decides whether a delete succeeds before the point disposes itself, and setting the
' size keeps width and height equal.
Imports Galnelio
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Dachzeichnung
Partial Public Class Roofpoint
    Inherits PVObject
    Implements IXmlSerializable

#Region "Deklarationen"
    Private m_Clicked As Boolean

    Private newLocation As Point

    Private oldlocation As Point

    Private newMouseLocation As Point

    Private oldMouselocation As Point

    Private m_Size As Single

    ''' <summary>
    ''' WriteXml stores this as X and Y through XmlConvert, so the text does not depend on the
    ''' current culture.
    ''' </summary>
    Public positionInMM As PointF

#End Region

#Region "Serialisation"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteElementString("ID", XmlConvert.ToString(Me.ID))
        writer.WriteElementString("X", XmlConvert.ToString(Me.positionInMM.X))
        writer.WriteElementString("Y", XmlConvert.ToString(Me.positionInMM.Y))
    End Sub

#End Region

#Region "Properties"
    Public Property PointSize() As Single
        Get
            Return Me.m_Size
        End Get
        Set(ByVal value As Single)
            Me.m_Size = value
            ' CInt rounds halves to even, so a size of 6.5 gives 6 pixels and 7.5 gives 8, while
            ' PointSize still returns the unrounded value.
            Me.Width = CInt(value)
            Me.Height = CInt(value)
        End Set
    End Property
#End Region

#Region "Events"

    #Region "Kontextmenü"
    Private Sub DeleteRoofpointItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The parent removes the point by ID and reports whether it did; this instance is disposed
        ' only on True.
        Dim result As Boolean = CType(Me.Parent, RoofElemente).DeleteRoofPoint(Me.ID)
       
            If result = True Then
                Me.Dispose()
            End If

    End Sub
    
    Private Sub SelectRoofpointItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Errors from the parent call are written to the console and not rethrown.
        Try
            CType(Me.Parent, RoofElemente).SelectRoofpoint(Me.ID, True)
        Catch ex As Exception
            Console.WriteLine("Roofpoint.vb" + " " + ex.StackTrace + " " + ex.Message)
        End Try
    End Sub
    
    Private Sub DeselectRoofpointItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' An ID of -1 with False clears the parent's selection instead of naming a point.
            CType(Me.Parent, RoofElemente).SelectRoofpoint(-1, False)
        Catch ex As Exception
            Console.WriteLine("Roofpoint.vb" + " " + ex.StackTrace + " " + ex.Message)
        End Try
    End Sub
    #End Region

    Private Sub Roofpoint_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DoubleClick
        ' A double-click toggles the selection.
        If Me.Selected = True Then
            Try
                CType(Me.Parent, RoofElemente).SelectRoofpoint(-1, False)
            Catch ex As Exception
                Console.WriteLine("Roofpoint.vb" + " " + ex.StackTrace + " " + ex.Message)
            End Try
        Else
            Try
                CType(Me.Parent, RoofElemente).SelectRoofpoint(Me.ID, True)
            Catch ex As Exception
                Console.WriteLine("Roofpoint.vb" + " " + ex.StackTrace + " " + ex.Message)
            End Try
        End If

    End Sub


#End Region

#Region "Methoden"
    Protected Sub InitializeComponent()
    End Sub
#End Region

End Class
End Namespace
