' Reads four unit strings for printouts from one shared ResourceManager. Each property looks its
' value up again on every read, with no caching, so a change of the thread's UI culture takes
' effect on the next access.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Einheiten, die die Ausdrucke hinter die Werte setzen, aus Allgemein.resx; jeder Eintrag ist der Textschlüssel.
    ''' </summary>
    Friend Module Allgemein

        ''' <summary>
        ''' Created once on first use of the module. The base name must match the embedded resource,
        ''' otherwise every getter throws because no resource set is found.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Allgemein", GetType(Allgemein).Assembly)

        Friend ReadOnly Property KiloWattInklEinheit() As String
            Get
                Return m_ResourceManager.GetString("KiloWattInklEinheit")
            End Get
        End Property

        Friend ReadOnly Property MeterInklEinheit() As String
            Get
                Return m_ResourceManager.GetString("MeterInklEinheit")
            End Get
        End Property

        Friend ReadOnly Property MillimeterQuadraticInklEinheit() As String
            Get
                Return m_ResourceManager.GetString("MillimeterQuadraticInklEinheit")
            End Get
        End Property

        Friend ReadOnly Property ProzentInklEinheit() As String
            Get
                Return m_ResourceManager.GetString("ProzentInklEinheit")
            End Get
        End Property

    End Module

End Namespace
