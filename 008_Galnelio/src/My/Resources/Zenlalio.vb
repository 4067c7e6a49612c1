' Supplies four clamp bitmaps from the Zenlalio resource file through a private resource manager.
' Each bitmap is fetched by its own key on every access, without a culture argument.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Bilder der Zenlalio-Oberfläche (Modulklemmen je Klemmsystem) aus Zenlalio.resx; jedes Bild ist ein leerer Platzhalter.
    ''' </summary>
    Friend Module Zenlalio

        ''' <summary>
        ''' The base name must match the embedded resource's manifest name; otherwise the first
        ''' lookup throws MissingManifestResourceException.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Zenlalio", GetType(Zenlalio).Assembly)

        Friend ReadOnly Property modulklemme_velterex_schwarz() As System.Drawing.Bitmap
            Get
                ' CType yields Nothing for an absent entry and throws InvalidCastException when
                ' the stored object is not a Bitmap, so callers that draw the image must allow for
                ' Nothing.
                Return CType(m_ResourceManager.GetObject("modulklemme_velterex_schwarz"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property modulklemme_velterex_alu() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("modulklemme_velterex_alu"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property modulklemme_velterex_alu_teleskopklemme() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("modulklemme_velterex_alu_teleskopklemme"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property modulklemme_velterex_aluschwarz_teleskopklemme() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("modulklemme_velterex_aluschwarz_teleskopklemme"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
