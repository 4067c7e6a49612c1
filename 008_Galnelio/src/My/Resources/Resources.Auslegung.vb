' Adds bitmap properties to the partial Resources module. Each reads an object from the shared
' ResourceManager under its own name with resourceCulture and casts it to Bitmap. A missing entry
' yields Nothing, while an entry of another type makes the CType throw InvalidCastException.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Bilder der kleinen Blätter-Schaltflächen der Auslegungsseite (normal und unter der Maus),
    ''' des Diagramm-Knopfs der Alternativen und des Jahresschatten-Menüpunkts der Strangverschaltung;
    ''' Platzhalter, wie alle Bilder, die hier fehlen.
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' ButtonStandard and ButtonHover are a normal and mouse-over pair, as are the Klein
        ''' variants and DiagrammKreis with DiagrammKreisMouseOver. A caller that swaps images on
        ''' hover needs both members of a pair to resolve to a Bitmap.
        ''' </summary>
        Friend ReadOnly Property ButtonStandard() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonStandard", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonHover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonHover", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonKleinStandard() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonKleinStandard", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonKleinHover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonKleinHover", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DiagrammKreis() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DiagrammKreis", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DiagrammKreisMouseOver() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DiagrammKreisMouseOver", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Jahresschatten has no hover counterpart among these properties.
        ''' </summary>
        Friend ReadOnly Property Jahresschatten() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Jahresschatten", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
