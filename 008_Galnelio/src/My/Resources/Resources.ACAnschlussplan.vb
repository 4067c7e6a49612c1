' Adds string properties to the partial Resources module that bypass the shared ResourceManager:
' all of them read a separate resource set through the field below. Each getter passes its own
' property name as the key, so renaming a property without renaming its resource entry makes it
' return Nothing.
Option Strict On
Option Explicit On

Namespace My.Resources

    ' Die Spaltenköpfe und Meldungen der Seite AC-Anschlussplan (UserACAnschlussplan), aus
    ' ACAnschlussPlan.resx; jeder Eintrag hält seinen eigenen Namen.
    Partial Friend Module Resources

        ''' <summary>
        ''' Bound to the base name My.Resources.ACAnschlussPlan in the assembly that holds the type
        ''' ACAnschlussPlan. If no resource set of that name is embedded there, the first lookup
        ''' throws MissingManifestResourceException. No culture is passed to GetString, so these
        ''' texts follow the thread's current UI culture and ignore resourceCulture, unlike the
        ''' Resources properties that pass it.
        ''' </summary>
        Private ReadOnly m_ACAnschlussplanResourceManager As New Global.System.Resources.ResourceManager("My.Resources.ACAnschlussPlan", GetType(ACAnschlussPlan).Assembly)

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_Bezeichnung() As String
            Get
                ' Keys are matched case-sensitively by default, so each key must match the
                ' resource file exactly as written, including the lowercase p after ACAnschluss.
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_Bezeichnung")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_Cos() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_Cos")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_KABELIDS() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_KABELIDS")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_KABELLAENGEN() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_KABELLAENGEN")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_KABEL_ABWR_Meter() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_KABEL_ABWR_Meter")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_KA_Typ() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_KA_Typ")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_SchutzIds() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_SchutzIds")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_Seriennummer() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_Seriennummer")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_Spannungen() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_Spannungen")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_Spannungsabfall() As String
            Get
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_Spannungsabfall")
            End Get
        End Property

        Friend ReadOnly Property ACAnschlussplan_UserACAnschlussplan_keineRechenergebnisse() As String
            Get
                ' Like every getter here, it reads the resource set on each access instead of
                ' keeping the text, so a change of UI culture takes effect on the next read.
                Return m_ACAnschlussplanResourceManager.GetString("ACAnschlussplan_UserACAnschlussplan_keineRechenergebnisse")
            End Get
        End Property

    End Module

End Namespace
