Namespace Galnelio.Globals

    ''' <summary>Die Schriften der Oberfläche.</summary>
    Public Class Fonts

        ''' <summary>
        ''' Die Standardschrift der Eingabe- und Anzeigefelder: die meistverwendete Vorgabe des Stils
        ''' (Style.Font.Allgemein.getDefaultLargeRegularFont); je Zugriff eine neue Schrift.
        ''' </summary>
        Public Shared ReadOnly Property Standard As System.Drawing.Font
            Get
                Return Global.Style.Font.Allgemein.getDefaultLargeRegularFont()
            End Get
        End Property

    End Class

End Namespace
