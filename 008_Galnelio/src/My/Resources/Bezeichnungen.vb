Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Elementnamen, unter denen die Stufen die Daten ihrer Basisklasse schreiben und lesen, aus Bezeichnungen.resx; jeder Eintrag ist der Name.
    ''' </summary>
    Friend Module Bezeichnungen

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Bezeichnungen", GetType(Bezeichnungen).Assembly)

        Friend ReadOnly Property Freischalter() As String
            Get
                Return m_ResourceManager.GetString("Freischalter")
            End Get
        End Property

    End Module

End Namespace
