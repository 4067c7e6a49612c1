Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Textteile der technischen Fehlermeldungen, aus Environment.resx; jeder Eintrag ist der Textschlüssel.
    ''' </summary>
    Friend Module Environment

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Environment", GetType(Environment).Assembly)

        Friend ReadOnly Property ExMerkeTechnischeEinzelheiten() As String
            Get
                Return m_ResourceManager.GetString("ExMerkeTechnischeEinzelheiten")
            End Get
        End Property

    End Module

End Namespace
