''' <summary>
''' Die Namen, unter denen die Teile des Dialogs Ausdruckerweiterung die Bilder und ihre Löschknöpfe
''' rufen; jeder führt auf das Steuerelement, das der Designer dafür anlegt (Bild n = PicGruppe1_n,
''' btnDeleteBild n = ButGruppe1_n, ab 9 ButGruppe2_n-8).
''' </summary>
Partial Class FrmAusdruckErweiterung

    Private ReadOnly Property Bild1 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_1
        End Get
    End Property

    Private ReadOnly Property Bild2 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_2
        End Get
    End Property

    Private ReadOnly Property Bild3 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_3
        End Get
    End Property

    Private ReadOnly Property Bild4 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_4
        End Get
    End Property

    Private ReadOnly Property Bild5 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_5
        End Get
    End Property

    Private ReadOnly Property Bild6 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_6
        End Get
    End Property

    Private ReadOnly Property Bild7 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_7
        End Get
    End Property

    Private ReadOnly Property Bild8 As Galnelio.Controls.PictureBox
        Get
            Return Me.PicGruppe1_8
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild1 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_1
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild2 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_2
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild3 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_3
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild4 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_4
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild5 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_5
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild6 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_6
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild7 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_7
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild8 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe1_8
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild9 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_1
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild10 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_2
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild11 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_3
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild12 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_4
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild13 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_5
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild14 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_6
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild15 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_7
        End Get
    End Property

    Private ReadOnly Property btnDeleteBild16 As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.ButGruppe2_8
        End Get
    End Property

    ''' <summary>Der Dialog des Hauptfensters p_parent (es besitzt ihn, er öffnet sich in seiner Mitte), mit den Bildern
    ''' und Texten der eigenen Seiten des Projekts (init, initDaten); ein Klick auf einen Bildplatz wählt sein Bild, sein
    ''' Knopf löscht es, OK übernimmt die Plätze in die Druckdaten, der Info-Knopf zeigt die Hilfe.</summary>
    Public Sub New(ByVal p_parent As FrmMain)
        MyBase.New(p_parent, String.Empty)
        InitializeComponent()
        Me.ShowOkButton = True
        init()
        initDaten()
        For l_Platz As Integer = 1 To 16
            AddHandler getPictureBoxByIndex(l_Platz).Click, AddressOf PictureBox_Click
        Next
        For Each l_Knopf As Galnelio.Controls.ButtonLanguage In {btnDeleteBild1, btnDeleteBild2, btnDeleteBild3, btnDeleteBild4, btnDeleteBild5, btnDeleteBild6, btnDeleteBild7, btnDeleteBild8,
                                                                  btnDeleteBild9, btnDeleteBild10, btnDeleteBild11, btnDeleteBild12, btnDeleteBild13, btnDeleteBild14, btnDeleteBild15, btnDeleteBild16}
            AddHandler l_Knopf.Click, AddressOf btnDelete_Click
        Next
        AddHandler Me.buFrmBaseOk.Click, AddressOf buFrmBaseOk_Click
        AddHandler Me.butInfo.Click, AddressOf btnHelp_Click
    End Sub

    ''' <summary>Das Bild des Platzes p_index (1 bis 16), wie getPictureBoxByIndex.</summary>
    Private Function getBild(ByVal p_index As Integer) As Galnelio.Controls.PictureBox
        Return getPictureBoxByIndex(p_index)
    End Function

    ''' <summary>Die Beschreibung des Bildes am Platz p_index (1 bis 16), wie getTextBoxByIndex.</summary>
    Private Function getBilderText(ByVal p_index As Integer) As Galnelio.Controls.TextBox
        Return getTextBoxByIndex(p_index)
    End Function

    ''' <summary>Die Druckdaten der eigenen Seiten des Projekts, die der Dialog liest und schreibt.</summary>
    Private Property DruckdatenEigeneSeitenGlobal As Galnelio.Druck.DruckdatenEigeneSeiten
        Get
            Return ModPVscout.getDruckdatenEigeneSeiten()
        End Get
        Set(value As Galnelio.Druck.DruckdatenEigeneSeiten)
            ModPVscout.setDruckdatenEigeneSeiten(value)
        End Set
    End Property

    ''' <summary>Vor dem Drucken: die Eingaben des Dialogs in die Druckdaten übernehmen.</summary>
    Private Sub btnStartPrinting_Click()
        leseWerte()
    End Sub

    ''' <summary>Der Pfad des Logos der eigenen Seite (gespeichert in DruckdatenEigeneSeiten.LogoPfad); kein Designer-Teil legt das Feld an.</summary>
    Friend WithEvents tbLogoPfad As New Galnelio.Controls.TextBox

End Class
