''' <summary>
''' Die Projektdatei des Programms: ihre Endung und der Filter der Datei-Dialoge.
''' </summary>
Public Class ApplicationFileInfo

    Public Const Dateiendung As String = ".pvs"

    Public Shared ReadOnly Property FileFilter As String
        Get
            Return "Projekt (*.pvs)|*.pvs"
        End Get
    End Property

End Class
