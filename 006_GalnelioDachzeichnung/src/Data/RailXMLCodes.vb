' String constants for the element names of a saved rail, so reading and writing use the same
' names.
Namespace Data

    ''' <summary>
    ''' Elementnamen einer gespeicherten Schiene.
    ''' </summary>
    Public Class RailXMLCodes
        Public Const RafterID As String = "RafterID"
        Public Const RoofbeamID As String = "RoofbeamID"
        ''' <summary>
        ''' The brackets are needed because Select is a Visual Basic keyword; the constant's value
        ''' is still "Select".
        ''' </summary>
        Public Const [Select] As String = "Select"
        Public Const RailSize As String = "RailSize"
        Public Const CrossRailSize As String = "CrossRailSize"
        Public Const ModulfeldIDList As String = "ModulfeldIDList"
        Public Const ModulfeldID As String = "ModulfeldID"
        Public Const ArtDerSchiene As String = "ArtDerSchiene"
    End Class

End Namespace
