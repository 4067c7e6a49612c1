Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Das Trennzeichen der Suchschlüssel der Modulverteiler (ModPVscout.30), aus Resourcen.resx; der Eintrag ist sein Schlüssel.
    ''' </summary>
    Friend Module Resourcen

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Resourcen", GetType(Resourcen).Assembly)

        Friend ReadOnly Property SEP() As String
            Get
                Return m_ResourceManager.GetString("SEP")
            End Get
        End Property

    End Module

End Namespace
