' Each property reads one string from a resource set of its own, through a private ResourceManager
' rather than the shared Resources module, so the module's culture setting has no effect on these
' texts.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Vorgabewerte, die der Vellemex-Export in seine Dachangaben schreibt (Dach-ID und
    ''' Einheiten), aus Global_Strings.resx; jeder Eintrag ist der Textschlüssel.
    ''' </summary>
    Friend Module Global_Strings

        ''' <summary>
        ''' Created once, on the module's first use. GetString is called here without a culture, so
        ''' lookups follow the current UI culture, and a key that is not in the set returns Nothing
        ''' rather than raising an error.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Global_Strings", GetType(Global_Strings).Assembly)

        Friend ReadOnly Property Item62() As String
            Get
                Return m_ResourceManager.GetString("Item62")
            End Get
        End Property

        Friend ReadOnly Property Item63() As String
            Get
                Return m_ResourceManager.GetString("Item63")
            End Get
        End Property

        Friend ReadOnly Property Item64() As String
            Get
                Return m_ResourceManager.GetString("Item64")
            End Get
        End Property

        Friend ReadOnly Property Item65() As String
            Get
                Return m_ResourceManager.GetString("Item65")
            End Get
        End Property

    End Module

End Namespace
