Namespace Galnelio.Controls
Public Class UserBanner

    Public Event StarteAktivierung()

    ''' <summary>
    ''' The banner picture (the theme banner the main window sets); drawn as the background, as
    ''' the constructor does with the LANDANEX banner.
    ''' </summary>
    Public Property Image As System.Drawing.Image
        Get
            Return Me.BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            Me.BackgroundImage = value
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        ''' DoubleBuffered reduziert das Flackern und das Verschwinden von Textinhalten
        Me.DoubleBuffered = True

        ''' Hintergrundfarbe auf Weiß setzen,
        ''' wenn das neue Design angeschaltet ist
        If PVscout20Design() Then
            Me.labAktivierungstext.Forecolor = Style.Color.Allgemein.getRegKartenDefaultForeColor
            Me.picLogo.Visible = True
            Me.picLogoRight.Visible = True
            Me.picLogoMiddle.Visible = True
            Me.BackgroundImage = My.Resources.LANDANEXBannerTop
            Me.BackgroundImageLayout = ImageLayout.None

            ''' Es wird kein Logobild im Banner angezeigt, wenn neues Design eingeschaltet ist.
            ''' Das Logo erscheint dann in der unteren Leiste.
            Me.picLogo.Image = Nothing
            Me.picLogo.Visible = False
            Me.picLogoMiddle.BackgroundImage = Nothing
            Me.picLogoMiddle.Visible = False
            Me.picLogoRight.BackgroundImage = Nothing
            Me.picLogoRight.Visible = False
            Me.BackColor = Color.FromArgb(245, 245, 245)
            Me.labAktivierungstext.Image = Nothing
            ' The activation button appears only in the new design and outside the expert edition.
            If Not isExpertVersion() Then
                Me.labAktivierungstext.Visible = True
                Me.labAktivierungstext.BringToFront()
                Me.labAktivierungstext.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                Me.panAktivierung.Visible = True
                Me.panAktivierung.setMyBaseBackcolor(Color.FromArgb(119, 147, 200))
                Me.labAktivierungstext.BackColor = Me.panAktivierung.Backcolor
                Me.labAktivierungstext.Location = New Point(0, 0)
                ' The label fills the whole 157x32 panel, so a click anywhere on the button
                ' reaches the click handler.
                Me.labAktivierungstext.Size = Me.panAktivierung.Size
                Me.picLogoRight.Visible = False
                Me.labAktivierungstext.Forecolor = Color.White
                Me.labAktivierungstext.Font = New Font("Tahoma", 8.0!, FontStyle.Bold)
                ' The panel starts at x=1780 in the 2000-px banner, so this moves it to x=1750.
                ' The Top|Right anchor keeps that gap to the right edge on resize.
                Me.panAktivierung.Left -= 30
                Me.labAktivierungstext.TextKey = ""
            End If
        End If

    End Sub

    Private Sub labAktivierungstext_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles labAktivierungstext.MouseClick

        Select Case True
            ' Only a culture equal to the GER culture opens the German page; every other culture
            ' falls back to the English page.
            Case Sprache.Sprache.CurrentCultureInfo.Equals(New System.Globalization.CultureInfo(Sprache.Sprache.GER))
                Dim url As String = URL_AKTIVIERUNG_LANDANEX_DE
                Process.Start(url)
            Case Else
                Dim url As String = URL_AKTIVIERUNG_LANDANEX_EN
                Process.Start(url)
        End Select

    End Sub

    Private Sub labAktivierungstext_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles labAktivierungstext.MouseEnter
        ' This sets the cursor for the whole banner, and MouseLeave restores it.
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub labAktivierungstext_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles labAktivierungstext.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
End Class
End Namespace
