' Hands out the images for the mounting-system screens as Bitmap properties over one shared
' ResourceManager. Every getter takes the same path: look up the object under a literal key equal
' to the property name, then cast it to Bitmap. Nothing is cached here, so each read asks the
' resource manager again and follows the current UI culture.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Bilder der Gestellsystem-Oberflächen (Gestellsystemarten, Modulrahmen, Dacheindeckungen, Schienentypen) aus
    ''' GestellsystemBilder.resx; jedes Bild ist ein leerer Platzhalter.
    ''' </summary>
    Friend Module GestellsystemBilder

        ''' <summary>
        ''' Built on first use of the module and shared by all getters. Its base name has to match
        ''' the embedded resource, otherwise each lookup throws because no resource set can be
        ''' found.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.GestellsystemBilder", GetType(GestellsystemBilder).Assembly)

        ''' <summary>
        ''' GetObject returns Object, so the CType narrowing is required under Option Strict On. A
        ''' missing key yields Nothing, which CType passes on, while an entry that is not a bitmap
        ''' throws InvalidCastException.
        ''' </summary>
        Friend ReadOnly Property Obrotor_Mach1() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Obrotor_Mach1"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The lookup key is a string literal, separate from the property name. Renaming one
        ''' without the other makes this getter return Nothing instead of failing at compile time.
        ''' </summary>
        Friend ReadOnly Property Obrotor_Mach1FastWest() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Obrotor_Mach1FastWest"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Keys are matched case-sensitively, because the ResourceManager keeps its default
        ''' IgnoreCase of False.
        ''' </summary>
        Friend ReadOnly Property Obrotor_TrapezHF() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Obrotor_TrapezHF"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Obrotor_TrapezQF() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Obrotor_TrapezQF"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The value comes from the resource set of the current UI culture, falling back to the
        ''' neutral set when that culture has no entry.
        ''' </summary>
        Friend ReadOnly Property Modul_Rahmen() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Modul_Rahmen"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A caller that draws this image should test for Nothing first, since a missing entry
        ''' raises no error here.
        ''' </summary>
        Friend ReadOnly Property Modul_Rahmenlos() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Modul_Rahmenlos"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Modul_OstWest() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Modul_OstWest"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Adding another image means one more property of this same shape plus its matching resx
        ''' entry.
        ''' </summary>
        Friend ReadOnly Property Gestell_Reduce() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Gestell_Reduce"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Gestell_Relay() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Gestell_Relay"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Gestell_Rejectba() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Gestell_Rejectba"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Gestell_Relight() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Gestell_Relight"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property S07x041() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("S07x041"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MVG_JUNIOR_1() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("MVG_JUNIOR_1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property S10x101() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("S10x101"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Jako() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Jako"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The long key is spelled out in full and has to stay in sync with the resx name letter
        ''' for letter.
        ''' </summary>
        Friend ReadOnly Property Tegalit_Schiefer_Boden_Lattung() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Tegalit_Schiefer_Boden_Lattung"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hoklas_Hakenplatte() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Hoklas_Hakenplatte"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dachblad() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Dachblad"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type stored under this key shows up only when the property is read, as an
        ''' InvalidCastException from CType.
        ''' </summary>
        Friend ReadOnly Property Biberschwanz() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Biberschwanz"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Schiefer() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Schiefer"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Blecheindeckung() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Blecheindeckung"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Each read performs a fresh ResourceManager lookup. A caller that draws the image
        ''' repeatedly can keep the returned reference itself.
        ''' </summary>
        Friend ReadOnly Property Sinus() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("Sinus"), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The returned object is handed out as stored, with no check of size or format.
        ''' </summary>
        Friend ReadOnly Property IMPLA() As System.Drawing.Bitmap
            Get
                Return CType(m_ResourceManager.GetObject("IMPLA"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
