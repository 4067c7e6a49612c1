Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Textteile der Fehlermeldungen, die die Stufen beim Lesen auf die Konsole schreiben, aus Strings.resx; jeder Eintrag ist der Textschlüssel.
    ''' </summary>
    Friend Module Strings

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Strings", GetType(Strings).Assembly)

        Friend ReadOnly Property LanguageKeyMissingPositionName() As String
            Get
                Return m_ResourceManager.GetString("LanguageKeyMissingPositionName")
            End Get
        End Property

        Friend ReadOnly Property StackTrace() As String
            Get
                Return m_ResourceManager.GetString("StackTrace")
            End Get
        End Property

        Friend ReadOnly Property TypeFormatFehler() As String
            Get
                Return m_ResourceManager.GetString("TypeFormatFehler")
            End Get
        End Property

    End Module

End Namespace
