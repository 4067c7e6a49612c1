''' <summary>
''' Die Lizenz gilt nicht für diese Programmversion.
''' </summary>
Public Class ProgrammVersionZuHoch
    Inherits Exception
End Class
