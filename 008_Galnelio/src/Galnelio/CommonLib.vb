Namespace Galnelio

    ''' <summary>
    ''' Constants the wiring's text output uses.
    ''' </summary>
    Public Module CommonLib
        Public ReadOnly cNewline As String = Environment.NewLine
    End Module

End Namespace
