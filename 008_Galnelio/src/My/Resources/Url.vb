Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Adressformen, aus Url.resx: www_Address macht aus einer Angabe ohne http:// oder www. eine Webadresse (FrmAuswahlModul).
    ''' </summary>
    Friend Module Url

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Url", GetType(Url).Assembly)

        Friend ReadOnly Property www_Address() As String
            Get
                Return m_ResourceManager.GetString("www_Address")
            End Get
        End Property

    End Module

End Namespace
