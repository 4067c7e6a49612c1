''' <summary>
''' Die Firmeneinstellungen unter den Namen, unter denen das Hauptfenster sein Ansicht-Menü und den
''' Inhaltsrahmen einrichtet.
''' </summary>
Partial Public Class FirmenEinstellungen

    ''' <summary>
    ''' Das Kürzel, unter dem die Firma ihr Ansicht-Menü gestaltet; leer (Vorgabe): die Einträge
    ''' nehmen die Schrift der Menüleiste statt des Firmenaussehens.
    ''' </summary>
    Public Property AnsichtMenueBasisKuerzel As String = String.Empty

    ''' <summary>Wie die Einträge des Ansicht-Menüs aussehen: die Einstellungen der Menüleiste.</summary>
    Public ReadOnly Property AnsichtMenueDesign As MenueLeistenEinstellung
        Get
            Return Me.menueLeiste
        End Get
    End Property

    ''' <summary>
    ''' Wie das Hauptmenü aussieht (Leiste und Untermenüs), unter dem Namen, unter dem Hauptfenster und
    ''' Menüeinträge es lesen: die Einstellungen der Menüleiste.
    ''' </summary>
    Public ReadOnly Property MenueDesign As MenueLeistenEinstellung
        Get
            Return Me.menueLeiste
        End Get
    End Property

    ''' <summary>Die Einstellung des Inhaltsrahmens (userMainFrameEinstellungen).</summary>
    Public Function getUserFrameEinstellung() As UserFrameEinstellung
        Return Me.userMainFrameEinstellungen
    End Function

    Partial Public Class MenueLeistenEinstellung

        ''' <summary>Die Schriftfarbe eines Menüeintrags (vordergrundFarbeItem).</summary>
        Public ReadOnly Property ForeColor As Color
            Get
                Return Me.vordergrundFarbeItem
            End Get
        End Property

        ''' <summary>Die Hintergrundfarbe eines Menüeintrags (hintergrundFarbeItem).</summary>
        Public ReadOnly Property BackColor As Color
            Get
                Return Me.hintergrundFarbeItem
            End Get
        End Property

        ''' <summary>Die Schrift eines Menüeintrags (schriftartItem).</summary>
        Public ReadOnly Property Font As Font
            Get
                Return Me.schriftartItem
            End Get
        End Property

        ''' <summary>Farben und Schrift der Menüleiste (…Leiste) und der Untermenüeinträge (…Item).</summary>
        Public ReadOnly Property MenuForeColor As Color
            Get
                Return Me.vordergrundFarbeLeiste
            End Get
        End Property

        Public ReadOnly Property MenuBackColor As Color
            Get
                Return Me.hintergrundFarbeLeiste
            End Get
        End Property

        Public ReadOnly Property MenuFont As Font
            Get
                Return Me.schriftArtLeiste
            End Get
        End Property

        Public ReadOnly Property SubMenuForeColor As Color
            Get
                Return Me.vordergrundFarbeItem
            End Get
        End Property

        Public ReadOnly Property SubMenuBackColor As Color
            Get
                Return Me.hintergrundFarbeItem
            End Get
        End Property

        Public ReadOnly Property SubMenuFont As Font
            Get
                Return Me.schriftartItem
            End Get
        End Property

    End Class

End Class
