''' <summary>
''' Kennungen der Tastenkuerzel der Dachzeichnung, wie sie an HotKeyHandlung uebergeben werden
''' (z. B. "Delete").
''' </summary>
Public Module HotKeys
    Public Const Tab As String = "Tab"
    Public Const ZoomIn As String = "ZoomIn"
    Public Const ZoomOut As String = "ZoomOut"
    Public Const ZoomFeldAuswaehlen As String = "ZoomFeldAuswaehlen"
    Public Const SelectFeldAufspannen As String = "SelectFeldAufspannen"
    Public Const Delete As String = "Delete"
    Public Const MoveRight As String = "MoveRight"
    Public Const MoveLeft As String = "MoveLeft"
    Public Const MoveUp As String = "MoveUp"
    Public Const MoveDown As String = "MoveDown"
End Module
