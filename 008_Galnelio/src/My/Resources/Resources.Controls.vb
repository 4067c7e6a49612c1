' Adds three XML_ string entries and two texture bitmaps to the partial Resources module, all read
' from the shared ResourceManager with resourceCulture. It also defines ErrorText, which reaches
' the same manager.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Einträge, die die Steuerelemente (Galnelio.Controls) und die Programmeinstellungen lesen.
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' The XML_ values are looked up through the culture like any text. Values written under
        ''' one culture and read back under another therefore match only if both cultures give the
        ''' same strings.
        ''' </summary>
        Friend ReadOnly Property XML_NAME_LISTVIEW() As String
            Get
                Return ResourceManager.GetString("XML_NAME_LISTVIEW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XML_COLUMN_INDEX() As String
            Get
                Return ResourceManager.GetString("XML_COLUMN_INDEX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XML_ASCENDING() As String
            Get
                Return ResourceManager.GetString("XML_ASCENDING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TexturSchraegdach() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TexturSchraegdach", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TexturFlachdach() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TexturFlachdach", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

    ''' <summary>
    ''' Die Fehlertexte, die die Steuerelemente auf die Konsole schreiben.
    ''' </summary>
    Friend Class ErrorText

        ''' <summary>
        ''' ResourceManager resolves without qualification because a module's members are visible
        ''' throughout its containing namespace. This class passes Resources.Culture rather than the
        ''' field resourceCulture.
        ''' </summary>
        Friend Shared ReadOnly Property NICHT_BEISPIEL_KONZIPIERT() As String
            Get
                Return ResourceManager.GetString("NICHT_BEISPIEL_KONZIPIERT", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
