' Adds four tooltip texts and one bitmap to the partial Resources module, each fetched from the
' shared ResourceManager under its own name with resourceCulture. Each format has a plain text and
' a _NICHT_MOEGLICH counterpart, so a caller chooses between two keys per format.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Textschlüssel der Tooltips für Längs- und Querformat im Menü der Dachzeichnung und das Bild der Dachansicht (_165, Platzhalter).
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property TEXT_LAENGSFORMAT() As String
            Get
                Return ResourceManager.GetString("TEXT_LAENGSFORMAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_LAENGSFORMAT_NICHT_MOEGLICH() As String
            Get
                Return ResourceManager.GetString("TEXT_LAENGSFORMAT_NICHT_MOEGLICH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_QUERFORMAT() As String
            Get
                Return ResourceManager.GetString("TEXT_QUERFORMAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEXT_QUERFORMAT_NICHT_MOEGLICH() As String
            Get
                Return ResourceManager.GetString("TEXT_QUERFORMAT_NICHT_MOEGLICH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _165() As System.Drawing.Bitmap
            Get
                ' Fetched as Object first and then cast. The result is the same as the one-step
                ' CType in the other bitmap getters: Nothing for a missing entry, and
                ' InvalidCastException for one that is not a Bitmap.
                Dim obj As Object = ResourceManager.GetObject("_165", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
