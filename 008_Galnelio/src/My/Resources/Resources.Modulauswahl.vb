' Reads texts and one bitmap from the Modulauswahl resource file through two resource managers
' with the same base name, one in the shared Resources module and one in sonstigeBilder. Each
' property looks up its key on every call and holds no value of its own. Unlike the properties
' that pass resourceCulture, these lookups pass no culture, so the current thread's UI culture and
' its fallback chain decide which text or image comes back.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Einträge, die der Modulverteiler-Dialog (Spaltenköpfe seiner Listen) und der PV-Modul-Dialog
    ''' (Texte seiner Statuszeile, über die Übersetzung) lesen, aus Modulauswahl.resx; jeder Eintrag
    ''' trägt seinen eigenen Namen als Textschlüssel.
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' Created once, when the module is first used. If the assembly holds no resource set under
        ''' this base name, the first lookup throws MissingManifestResourceException rather than
        ''' returning Nothing.
        ''' </summary>
        Private ReadOnly m_ModulauswahlResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Modulauswahl", GetType(Resources).Assembly)

        Friend ReadOnly Property ColumnHeaderID() As String
            Get
                ' A key that is missing from a resource set that does exist yields Nothing, which
                ' is passed to the caller unchecked; the other text properties here follow the
                ' same rule.
                Return m_ModulauswahlResourceManager.GetString("ColumnHeaderID")
            End Get
        End Property

        Friend ReadOnly Property ColumnHeaderCount() As String
            Get
                Return m_ModulauswahlResourceManager.GetString("ColumnHeaderCount")
            End Get
        End Property

        Friend ReadOnly Property ColumnHeaderAsset() As String
            Get
                Return m_ModulauswahlResourceManager.GetString("ColumnHeaderAsset")
            End Get
        End Property

        Friend ReadOnly Property ColumnHeaderAnschlussType() As String
            Get
                Return m_ModulauswahlResourceManager.GetString("ColumnHeaderAnschlussType")
            End Get
        End Property

        Friend ReadOnly Property ColumnHeaderAnschluss() As String
            Get
                Return m_ModulauswahlResourceManager.GetString("ColumnHeaderAnschluss")
            End Get
        End Property

        Friend ReadOnly Property string_84218() As String
            Get
                Return m_ModulauswahlResourceManager.GetString("string_84218")
            End Get
        End Property

        Friend ReadOnly Property string_84294() As String
            Get
                Return m_ModulauswahlResourceManager.GetString("string_84294")
            End Get
        End Property

        Friend ReadOnly Property string_84360() As String
            Get
                Return m_ModulauswahlResourceManager.GetString("string_84360")
            End Get
        End Property

    End Module

    ''' <summary>
    ''' Bilder der Generatordaten (Dacheindeckung), aus Modulauswahl.resx: der Platzhalter.
    ''' </summary>
    Friend Module sonstigeBilder

        ''' <summary>
        ''' A second manager over the same base name. It keeps its own cache of resource sets,
        ''' separate from m_ModulauswahlResourceManager, and likewise looks up without a culture
        ''' argument.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Modulauswahl", GetType(sonstigeBilder).Assembly)

        Friend ReadOnly Property dacheindeckungTrapez() As System.Drawing.Bitmap
            Get
                ' CType returns Nothing when the entry is absent, and throws InvalidCastException
                ' when the stored object is not a Bitmap.
                Return CType(m_ResourceManager.GetObject("dacheindeckungTrapez"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
