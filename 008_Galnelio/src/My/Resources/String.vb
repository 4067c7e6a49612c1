' Reads the designer texts of FrmEigenerAngebotsausdruck from the String resource file through a
' private resource manager, created on first use of the module. Each property fetches its key
' again on every read and passes no culture, so the current thread's UI culture decides which
' satellite set answers. The module name sits in brackets because String is a Visual Basic
' keyword; callers write [String] or the qualified My.Resources.String.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Texte des Designers von FrmEigenerAngebotsausdruck aus String.resx: die Textschlüssel der drei Knöpfe
    ''' (wie FrmBase), die Namen ihrer Hintergrundbilder in der Ressource des Formulars, der Name des Steuerelements
    ''' und die Schrift.
    ''' </summary>
    Friend Module [String]

        ''' <summary>
        ''' The base name must match the manifest name of the embedded String resource; if it does
        ''' not, the first property read throws MissingManifestResourceException.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.String", GetType([String]).Assembly)

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String1() As String
            Get
                ' Returns Nothing when the key is absent from every set in the fallback chain;
                ' each numbered property maps only to its own key.
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String1")
            End Get
        End Property

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String2() As String
            Get
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String2")
            End Get
        End Property

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String4() As String
            Get
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String4")
            End Get
        End Property

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String5() As String
            Get
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String5")
            End Get
        End Property

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String6() As String
            Get
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String6")
            End Get
        End Property

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String7() As String
            Get
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String7")
            End Get
        End Property

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String8() As String
            Get
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String8")
            End Get
        End Property

        Friend ReadOnly Property FrmEigenerAngebotsausdruck_String9() As String
            Get
                Return m_ResourceManager.GetString("FrmEigenerAngebotsausdruck_String9")
            End Get
        End Property

    End Module

End Namespace
