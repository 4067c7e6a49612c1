' Maps the names that form designers set on this button onto the members it actually uses. Several
' names share one backing member: PictureHover, PictureMouseOver, imageMouseOver and PictureFocus
' all write Picture2DrawHover. imageNormal and PictureNormal both write Picture2DrawDefault.
' PictureStandard and NormalImage go through Image to Picture2Draw. When two aliases of one member
' are both set, only the later value stays. The remaining auto-properties just hold what the
' designer sets, and Browsable(False) keeps every property here out of the property grid.
Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class ButtonLanguage

        ''' <summary>
        ''' Das Bild, wenn die Maus über dem Knopf steht, wie Picture2DrawHover.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property PictureHover As System.Drawing.Bitmap
            Get
                ' Reads the same field as PictureMouseOver, imageMouseOver and PictureFocus, so
                ' any of them returns whichever hover image was set last.
                Return Me.Picture2DrawHover
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                Me.Picture2DrawHover = value
            End Set
        End Property

        ''' <summary>
        ''' Der Textschlüssel des Tooltips, wie ToolTipTextNummer (ein leerer Schlüssel ändert nichts).
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ToolTipText As String
            Get
                Return Me.ToolTipTextNummer
            End Get
            Set(ByVal value As String)
                ' setToolTipFromLanguageFileDictionary also ends here, so both paths leave the key
                ' in ToolTipTextNummer.
                Me.ToolTipTextNummer = value
            End Set
        End Property


        ''' <summary>
        ''' Auto-property that only stores the designer's value, unlike the forwarding aliases
        ''' around it.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property PicturePressed As System.Drawing.Bitmap

        <System.ComponentModel.Browsable(False)> _
        Public Property PictureDisabled As System.Drawing.Bitmap

        ''' <summary>
        ''' Another alias of Picture2DrawHover. A form that sets both this and PictureHover keeps
        ''' only the later assignment.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property PictureMouseOver As System.Drawing.Bitmap
            Get
                Return Me.Picture2DrawHover
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                Me.Picture2DrawHover = value
            End Set
        End Property

        ''' <summary>
        ''' imageNormal and PictureNormal share Picture2DrawDefault, which is a separate member from
        ''' Picture2Draw behind Image.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property imageNormal As System.Drawing.Bitmap
            Get
                Return Me.Picture2DrawDefault
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                Me.Picture2DrawDefault = value
            End Set
        End Property

        ''' <summary>
        ''' Third alias of Picture2DrawHover.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property imageMouseOver As System.Drawing.Bitmap
            Get
                Return Me.Picture2DrawHover
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                Me.Picture2DrawHover = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property imageBig As Boolean

        ''' <summary>
        ''' FocusBorder is the backing store of DrawFocusRectangle, so both names read and write the
        ''' same flag.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property FocusBorder As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property SelectedBackgroundImage As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property SelectedImage As System.Drawing.Image

        ''' <summary>Ob der Fokusrahmen gezeichnet wird, wie FocusBorder.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DrawFocusRectangle As Boolean
            Get
                Return Me.FocusBorder
            End Get
            Set(ByVal value As Boolean)
                Me.FocusBorder = value
            End Set
        End Property

        ''' <summary>
        ''' Held value only.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property AllowTranslation As Boolean

        ''' <summary>Das Bild im Grundzustand, wie Image.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property PictureStandard As System.Drawing.Image
            Get
                ' Goes through Image, so the value ends up in Picture2Draw and survives only if it
                ' is a Bitmap.
                Return Me.Image
            End Get
            Set(ByVal value As System.Drawing.Image)
                Me.Image = value
            End Set
        End Property

        ''' <summary>Das Bild im Grundzustand, wie Image.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property NormalImage As System.Drawing.Image
            Get
                ' Same path as PictureStandard: an image that is not a Bitmap is stored as
                ' Nothing.
                Return Me.Image
            End Get
            Set(ByVal value As System.Drawing.Image)
                Me.Image = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property EnableHoverImages As Boolean

        ''' <summary>Das Bild unter der Maus, wie RolloverImage.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property OverImage As System.Drawing.Image
            Get
                ' RolloverImage is itself a plain auto-property, so OverImage only stores the
                ' image and does not feed Picture2DrawHover.
                Return Me.RolloverImage
            End Get
            Set(ByVal value As System.Drawing.Image)
                Me.RolloverImage = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property PressedBackgroundImage As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property OverBackgroundImage As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property OriginalImage As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property PressedImage As System.Drawing.Image

        ''' <summary>
        ''' Backing store of OverImage.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property RolloverImage As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property LineColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property IsToggle As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ImageBackColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property Bevel As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ActivateAutomaticHelp As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property UseVisualStyleBackColor As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ImageResourceName As String

        <System.ComponentModel.Browsable(False)> _
        Public Property XMLSprachcodeDescription As String

        <System.ComponentModel.Browsable(False)> _
        Public Property SetTextAdjustToSize As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property Resourcetext As String

        ''' <summary>
        ''' Das Bild des Knopfs, wie Picture2Draw.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Image As System.Drawing.Image
            Get
                Return Me.Picture2Draw
            End Get
            Set(ByVal value As System.Drawing.Image)
                ' TryCast yields Nothing for any Image that is not a Bitmap, so assigning a
                ' Metafile clears Picture2Draw instead of throwing, while a Bitmap passes through
                ' unchanged.
                Me.Picture2Draw = TryCast(value, System.Drawing.Bitmap)
            End Set
        End Property

        ''' <summary>
        ''' Wird mit jedem Klick des Knopfs ausgelöst, wie Click.
        ''' </summary>
        Public Event Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        ''' <summary>
        ''' Handles Me.Click and re-raises it as Clicked with the original sender and arguments, so
        ''' subscribers to either event see the same values, with one Clicked per Click.
        ''' </summary>
        Private Sub ButtonLanguage_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            RaiseEvent Clicked(sender, e)
        End Sub

        ''' <summary>
        ''' Gibt den Knopf frei oder sperrt ihn; mit p_neuZeichnen wird er gleich neu gezeichnet.
        ''' </summary>
        Public Sub setEnabled(ByVal p_enabled As Boolean, ByVal p_neuZeichnen As Boolean)
            ' Enabled changes what the button accepts on its own; the second flag only decides
            ' whether a repaint is requested now.
            Me.Enabled = p_enabled
            If p_neuZeichnen Then
                ' Invalidate only marks the control for repainting, and the paint happens later on
                ' the UI message loop, so several calls in a row cost one paint.
                Me.Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' Die Sprachdatei (rtf) zum Knopf; sie wird im Tag gehalten.
        ''' </summary>
        Public Sub setLanguageFileTag(ByVal p_datei As String)
            ' Tag holds a single value, so the file name replaces whatever was stored in Tag
            ' before.
            Me.Tag = p_datei
        End Sub

        ''' <summary>
        ''' Der Tooltip kommt aus dem Eintrag der Sprachdatei, wie ToolTipText.
        ''' </summary>
        Public Sub setToolTipFromLanguageFileDictionary(ByVal p_schluessel As String)
            ' Routes through the ToolTipText alias, which stores the key in ToolTipTextNummer.
            Me.ToolTipText = p_schluessel
        End Sub

        <System.ComponentModel.Browsable(False)> _
        Public Property PictureNormal As System.Drawing.Bitmap
            Get
                ' Same field as imageNormal.
                Return Me.Picture2DrawDefault
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                Me.Picture2DrawDefault = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property PictureFocus As System.Drawing.Bitmap
            Get
                ' Fourth alias of Picture2DrawHover, so focus and hover share one image.
                Return Me.Picture2DrawHover
            End Get
            Set(ByVal value As System.Drawing.Bitmap)
                Me.Picture2DrawHover = value
            End Set
        End Property

        ''' <summary>
        ''' Die Beschriftung aus dem Textschlüssel, wie TextKey.
        ''' </summary>
        Public Sub SetTextLanguage(ByVal p_textKey As String)
            ' The key goes to TextKey as passed, with no check for empty or unknown keys.
            Me.TextKey = p_textKey
        End Sub

        ''' <summary>Ob der Knopf bedient werden kann, wie Enabled.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Aktiv As Boolean
            Get
                ' Setting Aktiv to x equals setEnabled(x, False), with no explicit Invalidate.
                Return Me.Enabled
            End Get
            Set(ByVal value As Boolean)
                Me.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' Held designer values only, not used by the members shown with them.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Draggable As Boolean
        <System.ComponentModel.Browsable(False)> _
        Public Property Flat As Boolean
        <System.ComponentModel.Browsable(False)> _
        Public Property NextControl As System.Windows.Forms.Control
        <System.ComponentModel.Browsable(False)> _
        Public Property PreviousControl As System.Windows.Forms.Control
        <System.ComponentModel.Browsable(False)> _
        Public Property RelatedControl As System.Windows.Forms.Control
        ''' <summary>Der gezeigte Text, wie Text.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguageText As String
            Get
                ' Reads Text directly, so the result is whatever is currently shown, not the key
                ' held in TextKey.
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

    End Class

End Namespace
