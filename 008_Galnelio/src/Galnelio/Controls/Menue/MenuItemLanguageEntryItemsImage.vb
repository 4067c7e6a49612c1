' Shows one language choice in a menu strip as a flag picture, or as a narrow filled bar when it
' is built as a separator. The constructor stores the culture, reads the colours from the company
' menu design and loads a grey flag. The check, mouse-enter and mouse-leave handlers switch
' between a coloured and a greyed copy through setImg, which disposes the image it replaces.
' Clicking a flag entry raises LanguageChanged with its culture and then checks the entry, which
' in turn brings up the coloured flag. OnPaint draws only the background and the stored image,
' never text.
Imports Galnelio.Controls.Menue
Imports System.Globalization
Imports System.Drawing.Imaging

Namespace Galnelio.Controls.Menue
    Public Class MenuItemLanguageEntryItemsImage
        Inherits ToolStripMenuItemLanguage

        ''' <summary>
        ''' Raised from Click before the entry marks itself checked; the third argument is the
        ''' entry's culture.
        ''' </summary>
        Public Event LanguageChanged(ByVal sender As Object, ByVal e As EventArgs, ByVal culture As CultureInfo)

        ''' <summary>
        ''' The flag currently drawn, owned by this entry and replaced only through setImg.
        ''' </summary>
        Dim m_Img As Image
        Dim m_HintergrundColor As Color
        Dim m_vordergrundColor As Color
        ''' <summary>
        ''' Checked entries keep the submenu highlight colour and others the plain menu background,
        ''' so a hover colour does not stay after the mouse leaves.
        ''' </summary>
        Private Sub set_BackColor()
            If Me.Checked Then
                Me.BackColor = m_HightlightHintergrund2Color
            Else
                Me.BackColor = m_HintergrundColor
            End If
        End Sub
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer
        Dim m_HightlightHintergrund2Color As Color
        ''' <summary>
        ''' When true the entry has no flag, ignores hover and check changes, and is painted as a
        ''' bar.
        ''' </summary>
        Dim m_Seperator As Boolean
        Dim m_CultureInfo As CultureInfo
        ''' <summary>
        ''' Gibt an ob dieses Menüitem das Letzte in der Sprachauswahl ist
        ''' </summary>
        Public Property Seperator As Boolean
            Get
                Seperator = m_Seperator
            End Get
            Set(value As Boolean)
                m_Seperator = value
            End Set
        End Property

        ''' <summary>
        ''' Set by the main window on the first entry of the language choice; stored only.
        ''' </summary>
        Public Property ShowExpand As Boolean

        ''' <summary>
        ''' While a culture is set the getter reports an empty string, so only the flag represents
        ''' the entry; the set value is still kept in the base.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        Public Overrides Property Text As String
            Get
                If Me.CultureInfo IsNot Nothing Then
                    Return ""
                End If
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property

        Public Property CultureInfo As CultureInfo
            Get
                Return m_CultureInfo
            End Get
            Set(value As CultureInfo)
                m_CultureInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Flaggen-Eintrag für p_CultureInfo in der Menüleiste; mit p_Seperator der schmale Trennbalken
        ''' vor einem Eintrag. Farben aus dem Menüdesign der Firmeneinstellungen.
        ''' </summary>
        Public Sub New(ByVal p_CultureInfo As CultureInfo, ByVal p_Seperator As Boolean)
            m_CultureInfo = p_CultureInfo
            m_Seperator = p_Seperator
            ' The colours are read once here, so later changes to the menu design do not reach
            ' entries that already exist.
            m_HintergrundColor = ModPVscout.c_FirmenEinstellungen.MenueDesign.MenuBackColor
            m_vordergrundColor = ModPVscout.c_FirmenEinstellungen.MenueDesign.MenuForeColor
            m_HightlightHintergrund2Color = ModPVscout.c_FirmenEinstellungen.MenueDesign.SubMenuBackColor
            Me.BackColor = m_HintergrundColor
            Me.ForeColor = m_vordergrundColor
            ' A new entry starts unchecked and therefore grey; separators keep no image.
            If Not m_Seperator Then m_Img = getCurrentCutureImage(False)
        End Sub

        ''' <summary>
        ''' True returns the original flag, and False returns a greyscale copy of it.
        ''' </summary>
        Private Function getCurrentCutureImage(ByVal p_Farbe As Boolean) As Image
            Return If(p_Farbe, getCurrentCutureImageRaw(), getSchwarzWeisBild(getCurrentCutureImageRaw))
        End Function
        Private Function getCurrentCutureImageRaw() As Image
            ' Exactly nine cultures map to flag resources, each compared by equality with a
            ' freshly built CultureInfo; any other culture yields Nothing, so only the background
            ' is painted.
            Return If(m_CultureInfo.Equals(New CultureInfo("de-DE")), My.Resources.de_DE, If(m_CultureInfo.Equals(New CultureInfo("de-CH")), My.Resources.de_CH, If(m_CultureInfo.Equals(New CultureInfo("en-GB")), My.Resources.en_GB, If(m_CultureInfo.Equals(New CultureInfo("it-IT")), My.Resources.it_IT, If(m_CultureInfo.Equals(New CultureInfo("fr-FR")), My.Resources.fr_FR, If(m_CultureInfo.Equals(New CultureInfo("hu-HU")), My.Resources.hu_HU, If(m_CultureInfo.Equals(New CultureInfo("tr-TR")), My.Resources.tr_TR, If(m_CultureInfo.Equals(New CultureInfo("da-DK")), My.Resources.da_DK, If(m_CultureInfo.Equals(New CultureInfo("pl-PL")), My.Resources.pl_PL, Nothing)))))))))
        End Function
        ''' <summary>
        ''' Builds a new 32-bit ARGB bitmap with the same size and resolution, drawn through a
        ''' colour matrix; an input of Nothing gives Nothing.
        ''' </summary>
        Function getSchwarzWeisBild(ByVal Image As Image) As Image
            If Image Is Nothing Then Return Nothing
            'Den aktuellen Schalter definieren
            Dim Schalter As New ImageAttributes
            Dim Bild As Object
            Dim x As Graphics

            Dim ptsArray()() As Single
            ReDim ptsArray(4)

            'den roten Farbanteil ermitteln
            ReDim ptsArray(0)(4)
            ' Each of the first three rows spreads one source channel into all three outputs with
            ' its luminance weight, so the output channels are equal and grey. For example, pure
            ' red 255,0,0 becomes about 76,76,76 and pure green becomes about 150 in each channel.
            ptsArray(0)(0) = 0.299
            ptsArray(0)(1) = 0.299
            ptsArray(0)(2) = 0.299
            ptsArray(0)(3) = 0
            ptsArray(0)(4) = 0

            'den grünen Farbanteil ermitteln
            ReDim ptsArray(1)(4)
            ptsArray(1)(0) = 0.587
            ptsArray(1)(1) = 0.587
            ptsArray(1)(2) = 0.587
            ptsArray(1)(3) = 0
            ptsArray(1)(4) = 0

            'den blauen Farbanteil ermitteln
            ReDim ptsArray(2)(4)
            ptsArray(2)(0) = 0.114
            ptsArray(2)(1) = 0.114
            ptsArray(2)(2) = 0.114
            ptsArray(2)(3) = 0
            ptsArray(2)(4) = 0

            'die Transparenz ermitteln
            ReDim ptsArray(3)(4)
            ptsArray(3)(0) = 0
            ptsArray(3)(1) = 0
            ptsArray(3)(2) = 0
            ' Alpha passes through unchanged, so transparent edges of the flag stay transparent.
            ptsArray(3)(3) = 1
            ptsArray(3)(4) = 0

            ReDim ptsArray(4)(4)
            ptsArray(4)(0) = 0
            ptsArray(4)(1) = 0
            ptsArray(4)(2) = 0
            ptsArray(4)(3) = 0
            ' The last row is the offset row, and its zeros add no brightness shift.
            ptsArray(4)(4) = 1

            Dim CurImgAttr = New System.Drawing.Imaging.ColorMatrix(ptsArray)

            Schalter.SetColorMatrix(CurImgAttr)

            'das Grafikobjekt zuweisen und das neue Bild laden
            Bild = New Bitmap(Image.Width, Image.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            Bild.SetResolution(Image.HorizontalResolution, Image.VerticalResolution)
            x = Graphics.FromImage(Bild)
            x.DrawImage _
            (Image, New Rectangle(0, 0, Bild.Width, Bild.Height), _
            0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel, Schalter)
            ' The drawing objects are released here, and the caller owns the returned bitmap.
            x.Dispose()
            Schalter.Dispose()
            Return Bild
        End Function

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            ' For an item of 10 by 20 pixels, the background fills it all and the bar spans from
            ' 3,3 at 6 by 14 pixels.
            If m_Seperator Then
                Using l_Back As New SolidBrush(Me.BackColor)
                    e.Graphics.FillRectangle(l_Back, 0, 0, Me.Width, Me.Height)
                End Using
                Using l_Fore As New SolidBrush(Me.ForeColor)
                    e.Graphics.FillRectangle(l_Fore, 3, 3, Me.Width - 4, Me.Height - 6)
                End Using
            Else
                Dim S As New StringFormat
                S.LineAlignment = StringAlignment.Center
                S.Alignment = StringAlignment.Center
                Using l_Back As New SolidBrush(Me.BackColor)
                    e.Graphics.FillRectangle(l_Back, 0, 0, Me.Width, Me.Height)
                End Using
                ' The flag is stretched to the item size less one pixel on each side. The base
                ' painting is not called, so no text or check mark appears.
                If m_Img IsNot Nothing Then e.Graphics.DrawImage(m_Img, 1, 1, Me.Width - 2, Me.Height - 2)
            End If
        End Sub

        Private Sub setImg(ByVal p_Img As Image)
            ' The field is swapped before the old image is disposed, so m_Img never refers to a
            ' disposed image; the passed image becomes owned by this entry.
            Dim l_Alt As Image = m_Img
            m_Img = p_Img
            If l_Alt IsNot Nothing Then l_Alt.Dispose()
        End Sub

        Private Sub MenuItemLanguageEntryItemsImage_AktivChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.CheckedChanged
            If m_Seperator Then Exit Sub
            ' Checked shows the coloured flag and unchecked shows the grey one.
            setImg(getCurrentCutureImage(Me.Checked))
            Me.set_BackColor()

        End Sub

        Private Sub ToolStripMenuItemLanguageEntry_Click(sender As Object, e As EventArgs) Handles Me.Click
            ' Separators and entries without a culture ignore clicks. Setting Checked afterwards
            ' fires CheckedChanged, which recolours the flag.
            If Not m_Seperator AndAlso Me.CultureInfo IsNot Nothing Then
                RaiseEvent LanguageChanged(sender, e, Me.CultureInfo)
                Me.Checked = True
            End If
        End Sub

        Private Sub MenuItemLanguageEntryItemsImage_MouseEnter(sender As Object, e As System.EventArgs) Handles Me.MouseEnter
            If m_Seperator Then Exit Sub
            ' Hovering always uses the highlight colour and the coloured flag, whatever the
            ' checked state.
            Me.BackColor = m_HightlightHintergrund2Color
            If m_CultureInfo IsNot Nothing AndAlso Me.AutoToolTip Then
                Dim l_Current As String
                l_Current = m_CultureInfo.NativeName
                ' The tooltip on the parent strip shows the culture's native name in lower case,
                ' and only when AutoToolTip is on.
                Dim l_Parent As ToolStrip = Me.Parent
                ModPVscout.SetToolTip(l_Parent, l_Current.ToLower)
            End If
            setImg(getCurrentCutureImage(True))

        End Sub

        Private Sub MenuItemLanguageEntryItemsImage_MouseLeave(sender As Object, e As System.EventArgs) Handles Me.MouseLeave
            Dim l_Parent As ToolStrip = Me.Parent
            ' The tooltip is cleared before the separator test, so leaving a separator clears it
            ' too.
            ModPVscout.SetToolTip(l_Parent, String.Empty)

            If m_Seperator Then Exit Sub
            ' Restores the colour and flag that depend on the checked state and were overridden by
            ' MouseEnter.
            Me.set_BackColor()
            setImg(getCurrentCutureImage(Me.Checked))
        End Sub


    End Class


End Namespace
