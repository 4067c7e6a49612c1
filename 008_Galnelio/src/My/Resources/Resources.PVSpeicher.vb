' Supplies four button bitmaps, a normal and a hover image for each of two buttons. Each one is
' read from the shared resource manager with resourceCulture on every access, and no state is
' kept.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Bilder der Weiter-Schaltflächen der Speicher-Ergebnisseite (normal und unter der Maus);
    ''' Platzhalter, wie alle Bilder, die hier fehlen.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property ImageButton1() As System.Drawing.Bitmap
            Get
                ' The object from GetObject is cast to Bitmap. A missing entry gives Nothing, and
                ' an entry stored as any other type raises InvalidCastException; the other three
                ' images behave the same way.
                Return CType(ResourceManager.GetObject("ImageButton1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageButton1Hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageButton1Hover", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageButton2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageButton2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ImageButton2Hover() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ImageButton2Hover", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
