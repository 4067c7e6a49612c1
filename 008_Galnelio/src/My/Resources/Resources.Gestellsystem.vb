' Exposes the display strings and placeholder images for the rack-system kinds and some form
' captions as read-only properties of the shared Resources module. Each getter looks up its entry
' by a literal key through ResourceManager with resourceCulture, so the text follows that culture
' and falls back to the neutral resources. Option Strict On rules out implicit narrowing, so every
' image lookup needs its explicit CType, because GetObject returns Object.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Textschlüssel der Gestellsystemarten (Galnelio.Typ.GestellsystemArt).
    ''' </summary>
    Partial Friend Module Resources

        ' Geschrieben nach den Aufrufern (UserGestellsystemIXRATEC.Designer.vb): Bild und Grafik des Gestellsystems (Platzhalterbilder).
        Friend ReadOnly Property GestellsystemBild() As System.Drawing.Bitmap
            Get
                ' If no entry with this key exists, the result is Nothing. If the entry holds
                ' something other than a Bitmap, CType throws InvalidCastException in the caller.
                Return CType(ResourceManager.GetObject("GestellsystemBild", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemGrafik() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GestellsystemGrafik", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ' Geschrieben nach den Aufrufern (FrmStandortTR.vb): Textschlüssel der Registerkarten Schnee- und Windlastzone (Türkei).
        Friend ReadOnly Property REGISTER_SCHNEE_TR() As String
            Get
                ' A typo in this key is not a compile error. It only shows up at run time, when
                ' GetString returns Nothing because no neutral or culture-specific entry has that
                ' exact name.
                Return ResourceManager.GetString("REGISTER_SCHNEE_TR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property REGISTER_WIND_TR() As String
            Get
                Return ResourceManager.GetString("REGISTER_WIND_TR", resourceCulture)
            End Get
        End Property

        ' Geschrieben nach den Aufrufern (UserGestellsystemCalnovia.4): Titel der Fehlermeldung der Calnovia-Auswahl.
        Friend ReadOnly Property prs_titel_UserGestellsystemCalnovia_Fehler() As String
            Get
                Return ResourceManager.GetString("prs_titel_UserGestellsystemCalnovia_Fehler", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The GestellsystemArt_ getters form one family. Renaming a property leaves its lookup
        ''' literal unchanged. Editing a literal needs a matching entry in the resources, or that
        ''' lookup yields Nothing.
        ''' </summary>
        Friend ReadOnly Property GestellsystemArt_unbekannt() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_unbekannt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_Starfix1() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_Starfix1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_Starfix2() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_Starfix2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_Starfix3() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_Starfix3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_CIS35() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_CIS35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GestellsystemArt_SOLO05() As String
            Get
                Return ResourceManager.GetString("GestellsystemArt_SOLO05", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
