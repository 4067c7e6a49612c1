' Composite control that shows a description, a value and a unit as three labels side by side, and
' re-raises a click on any of them as its own Click event. The width and padding properties each
' write to one label or to a padding field and then call setzeControls. That method repositions
' the labels from left to right and resizes the control to their combined extent. Alignment, font,
' height and visibility properties pass straight through to one or all of the labels. Texts come
' from text keys: setLanguage refreshes all three labels, and when UseTextKey is set it replaces
' the value label's text with the lookup of the stored value key, so TextKeyValue should be
' assigned before setLanguage runs.
Imports System.ComponentModel
Imports Galnelio.Globals

Namespace Galnelio.Controls

    <DefaultEvent("Click")>
    Public Class LabelDescriptionValueUnitLanguage

        ''' <summary>
        ''' Raised with the control itself as sender, whichever of the three labels was actually
        ''' clicked, so handlers cannot tell the labels apart.
        ''' </summary>
        Public Event Click(ByVal p_sender As Object, ByVal e As System.EventArgs)

        ''' <summary>
        ''' Horizontal gaps in pixels used by setzeControls and by the Width sum; they start at 0
        ''' unless the properties are assigned, because DefaultValue attributes only guide designer
        ''' serialization and do not initialise fields.
        ''' </summary>
        Private m_PaddingBetweenDescriptionAndValue As Integer
        Private m_PaddingBetweenValueAndUnit As Integer
        Private m_UseTextKey As Boolean
        ''' <summary>
        ''' The value key is held here rather than in the label, because labValue.Text is
        ''' overwritten by the translated text once setLanguage runs and the key would otherwise be
        ''' lost.
        ''' </summary>
        Private m_TextKeyValue As String

        ''' <summary>
        ''' Description and unit always translate through their own text keys; only the value label
        ''' switches between the key stored here and its own setLanguage, depending on UseTextKey.
        ''' </summary>
        Public Sub setLanguage()
            labDescription.setLanguage()
            If (UseTextKey) Then
                labValue.Text = Global.PVscout.Sprache.Sprache.getText(m_TextKeyValue)
            Else
                labValue.setLanguage()
            End If
            labUnit.setLanguage()
        End Sub

        <DefaultValue(GetType(Integer), "250")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Abmessungen des Controls")>
        Public Shadows Property Size() As Object
            Get
                ' Me.Width resolves to the shadowing Width below, so reading Size recomputes the
                ' summed width and also writes it to the base control as a side effect.
                Return New Size(Me.Width, Me.Height)
            End Get
            Set(value As Object)

            End Set
        End Property

        <DefaultValue(GetType(Integer), "250")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Breite des Controls")>
        Public Shadows ReadOnly Property Width() As Integer
            Get
                ' The function name serves as the accumulator; with widths 200, 100 and 50 and
                ' both paddings 2 the result is 200 + 2 + 100 + 2 + 50 = 354.
                Width = 0
                Width += labDescription.Width
                Width += m_PaddingBetweenDescriptionAndValue
                Width += labValue.Width
                Width += m_PaddingBetweenValueAndUnit
                Width += labUnit.Width
                ' Every read of this property pushes the computed total into the base control's
                ' Width, so merely querying the width resizes the control.
                MyBase.Width = Width
            End Get
        End Property

        <DefaultValue(GetType(Integer), "23")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Höhe des Controls")>
        Public Shadows Property Height() As Integer
            Get
                ' Reported from the description label alone; this matches the other labels only as
                ' long as heights are changed through the setter below, which sets all four at
                ' once.
                Return labDescription.Height
            End Get
            Set(value As Integer)
                MyBase.Height = value
                labDescription.Height = value
                labValue.Height = value
                labUnit.Height = value
            End Set
        End Property


        <DefaultValue(GetType(Integer), "200")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Laenge der Beschreibung")>
        Public Property WidthDescription() As Integer
            Get
                Return labDescription.Width
            End Get
            Set(value As Integer)
                labDescription.Width = value
                ' Each width setter re-runs the layout so the labels to the right shift and the
                ' control's total width follows.
                setzeControls()
            End Set
        End Property

        <DefaultValue(GetType(Integer), "100")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Laenge des Wertes")>
        Public Property WidthValue() As Integer
            Get
                Return labValue.Width
            End Get
            Set(value As Integer)
                labValue.Width = value
                setzeControls()
            End Set
        End Property

        <DefaultValue(GetType(Integer), "50")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Laenge der Einheit")>
        Public Property WidthUnit() As Integer
            Get
                Return labUnit.Width
            End Get
            Set(value As Integer)
                labUnit.Width = value
                setzeControls()
            End Set
        End Property

        <DefaultValue(GetType(Integer), "2")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Abstand zw. Beschreibung und Wert")>
        Public Property PaddingBetweenDescriptionAndValue() As Integer
            Get
                Return m_PaddingBetweenDescriptionAndValue
            End Get
            Set(value As Integer)
                m_PaddingBetweenDescriptionAndValue = value
                setzeControls()
            End Set
        End Property

        <DefaultValue(GetType(Integer), "2")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Abstand zw. Wert und Einheit")>
        Public Property PaddingBetweenValueAndUnit() As Integer
            Get
                Return m_PaddingBetweenValueAndUnit
            End Get
            Set(value As Integer)
                m_PaddingBetweenValueAndUnit = value
                setzeControls()
            End Set
        End Property

        <DefaultValue(GetType(ContentAlignment), "MiddleLeft")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Textausrichtung der Beschreibung")>
        Public Property TextAlignmentDescription() As ContentAlignment
            Get
                Return labDescription.TextAlign
            End Get
            Set(value As ContentAlignment)
                labDescription.TextAlign = value
            End Set
        End Property

        <DefaultValue(GetType(ContentAlignment), "MiddleRight")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Textausrichtung des Wertes")>
        Public Property TextAlignmentValue() As ContentAlignment
            Get
                Return labValue.TextAlign
            End Get
            Set(value As ContentAlignment)
                labValue.TextAlign = value
            End Set
        End Property

        <DefaultValue(GetType(ContentAlignment), "MiddleLeft")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Textausrichtung der Einheit")>
        Public Property TextAlignmentUnit() As ContentAlignment
            Get
                Return labUnit.TextAlign
            End Get
            Set(value As ContentAlignment)
                labUnit.TextAlign = value
            End Set
        End Property

        <DefaultValue(GetType(String), "")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Text des Controls")>
        Public Overloads Property Text() As String
            Get
                ' Text and TextValue both read and write the same labValue.Text, and a value set
                ' through either is replaced by the next setLanguage call when UseTextKey is true.
                Return labValue.Text
            End Get
            Set(ByVal value As String)
                labValue.Text = value
            End Set
        End Property

        <DefaultValue(GetType(Enums.Maske), "Text")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Maskierung festlegen")>
        Public Property Maske() As Enums.Maske
            Get
                ' Forwarded unchanged to the value label, which decides how its text is masked.
                Return labValue.Maske
            End Get
            Set(value As Enums.Maske)
                labValue.Maske = value
            End Set
        End Property

        <DefaultValue(GetType(Color), "Black")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Textfarbe aller Labels")>
        Public Overloads Property ForeColor() As Color
            Get
                ' The unit label's colour is returned as representative of all three labels.
                Return labUnit.Forecolor
            End Get
            Set(value As Color)
            End Set
        End Property

        <DefaultValue(GetType(Font), "Arial, 9")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Font aller Labels")>
        Public Overloads Property Font() As Font
            Get
                ' The setter assigns the same font to all three labels, so the unit label's font
                ' stands for all of them; label widths are not recomputed after a font change.
                Return labUnit.Font
            End Get
            Set(value As Font)
                labUnit.Font = value
                labDescription.Font = value
                labValue.Font = value
            End Set
        End Property

        <DefaultValue(GetType(String), "DESCRIPTION")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Der TextKey fuer die Description")>
        Public Property TextKeyDescription() As String
            Get
                ' The key is stored on the label itself, which uses it in its own setLanguage.
                Return labDescription.TextKey
            End Get
            Set(value As String)
                labDescription.TextKey = value
            End Set
        End Property

        <DefaultValue(GetType(Boolean), "true")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("TextKey oder Text verwenden?")>
        Public Property UseTextKey() As Boolean
            Get
                Return m_UseTextKey
            End Get
            Set(value As Boolean)
                m_UseTextKey = value
            End Set
        End Property

        <DefaultValue(GetType(String), "1")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Der TextKey des Wertes")>
        Public Property TextKeyValue() As String
            Get
                Return m_TextKeyValue
            End Get
            Set(value As String)
                m_TextKeyValue = value
                ' Until setLanguage runs, the value label shows the raw key rather than its
                ' translation.
                labValue.Text = value
            End Set
        End Property

        <DefaultValue(GetType(String), "")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Der Text des Wertes")>
        Public Property TextValue() As String
            Get
                Return labValue.Text
            End Get
            Set(value As String)
                labValue.Text = value
            End Set
        End Property

        <DefaultValue(GetType(String), "kW")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Der TextKey fuer die Unit")>
        Public Property TextKeyUnit() As String
            Get
                Return labUnit.TextKey
            End Get
            Set(value As String)
                labUnit.TextKey = value
            End Set
        End Property

        <DefaultValue(GetType(Boolean), "true")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Aktiv")>
        Public Overloads Property Enabled() As Boolean
            Get
                ' Reported from the description label only.
                Return labDescription.Enabled
            End Get
            Set(ByVal p_value As Boolean)
            End Set
        End Property

        <DefaultValue(GetType(Boolean), "true")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Sichtbarkeit")>
        Public Overloads Property Visible() As Boolean
            Get
                Return labDescription.Visible
            End Get
            Set(ByVal p_value As Boolean)
                ' Only the three labels are hidden; the base control's own Visible is left
                ' unchanged, so it still occupies its area on the parent.
                labDescription.Visible = p_value
                labValue.Visible = p_value
                labUnit.Visible = p_value
            End Set
        End Property

        <DefaultValue(GetType(Boolean), "false")>
        <Browsable(True)>
        <Category("Galnelio")>
        <Description("Vorzeichen Zulassen")>
        Public Property PlusMinusAllowed() As Boolean
            Get
                Return labValue.PlusMinusAllowed
            End Get
            Set(value As Boolean)
                ' Whether a sign may be entered is handled entirely by the value label.
                labValue.PlusMinusAllowed = value
            End Set
        End Property

        Private Sub setzeControls()
            labDescription.Location = New Point(0, 0)
            ' Each label starts right after the previous one plus its gap: with a description
            ' width of 200 and padding 2 the value label sits at x = 202, and with a value width
            ' of 100 and padding 2 the unit label sits at x = 304.
            labValue.Location = New Point(labDescription.Location.X + labDescription.Width + PaddingBetweenDescriptionAndValue, 0)
            labUnit.Location = New Point(labValue.Location.X + labValue.Width + PaddingBetweenValueAndUnit, 0)

            ' Reading Me.Size goes through the shadowed Width, which sums the label widths and
            ' paddings; CType is needed because the shadowing Size is typed Object.
            MyBase.Size = CType(Me.Size, Size)
        End Sub

        ''' <summary>
        ''' A single handler serves all three labels, so a click anywhere on the control raises the
        ''' same event.
        ''' </summary>
        Private Sub handleClick(ByVal sender As Object, ByVal e As EventArgs) Handles labDescription.Click, labValue.Click, labUnit.Click
            RaiseEvent Click(Me, New System.EventArgs())
        End Sub

    End Class
End Namespace
