' Shows a number in a status-bar label, formatted by a chosen mask, and keeps the parsed decimal
' in Value. Assigning Text stores the raw string and calls doMask. doMask parses the text into
' Value, formats Value for the current thread culture and writes the result back through Text. A
' guard flag makes that write-back return at once instead of masking again. setLanguage refreshes
' the main form's status bar and then masks again.
Imports System.ComponentModel
Imports PVscout.Sprache

Namespace Galnelio.Controls
Public Class ToolStripStatusLabelMaskedLanguage
    Inherits ToolStripStatusLabel
    Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Re-entry guard for doMask. It is true while masking runs, so the Text setter's nested call
    ''' to doMask returns immediately.
    ''' </summary>
    Private m_lookDoMask As Boolean

    Delegate Sub LostFocusEventHandler(sender As Object, e As System.EventArgs)

    Private m_value As Decimal

    Private m_decimalSeperatorAllowed As Boolean
    Private m_plusMinusAllowed As Boolean
    ''' <summary>
    ''' The default of 4 matches the designer DefaultValue. Only the leading-zero mask reads it, to
    ''' cap the padded text length.
    ''' </summary>
    Private m_MaxLength As Integer = 4

    Public Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
        ' An empty label is left alone; the main form is not touched and nothing is masked.
        If String.IsNullOrEmpty(Me.Text) Then
            Return
        End If
        ' The status-bar refresh runs before masking, so the label text it may set is then
        ' reformatted by doMask.
        CType(Global.ModPVscout.g_dlgMain, Global.FrmMain).setzeStatusLeiste_PVGeneratorinfos(-1, -1, False)
        doMask()
    End Sub

    Public Property TextKey As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            ' The getter always returns an empty string and the setter discards its value, so no
            ' text key is kept for this label.
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Event LostFocus As LostFocusEventHandler

    Private m_Maske As Galnelio.Globals.Enums.Maske

    ''' <remarks> Diese Eigenschaft ist vom Typ Maske. </remarks>
    <System.ComponentModel.Browsable(True)>
    <Description("Maskierung festlegen")>
    <System.ComponentModel.DefaultValue(GetType(Galnelio.Globals.Enums.Maske), "Text")>
    <Category("Galnelio")>
    Public Property Maske As Galnelio.Globals.Enums.Maske
        Set(value As Galnelio.Globals.Enums.Maske)
            m_Maske = value
        End Set
        Get
            Return m_Maske
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property Value As Decimal
        Get
            Return m_value
        End Get
        Set(value As Decimal)
            m_value = value
        End Set
    End Property

    <DefaultValue(GetType(String), "")>
    <Description("Text festlegen, anschließend wird maskiert")>
    <Category("Galnelio")>
    <Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            ' The base text is stored before masking so that doMask parses the raw input.
            MyBase.Text = value
            Call doMask()
        End Set
    End Property

    '**
    '* Deklaration der Variablen, die zur Parametrierung der Bedienung des Controls notwendig sind.
    '*/
    <Browsable(True)>
    <Description("Gibt an ob ein Dezimaltrennzeichen erlaubt ist (false)")>
    <DefaultValue(GetType(Boolean), "False")>
    <Category("Galnelio")>
    Public Property DecimalSeperatorAllowed As Boolean
        Get
            Return m_decimalSeperatorAllowed
        End Get
        Set(value As Boolean)
            m_decimalSeperatorAllowed = value
        End Set
    End Property

    <Browsable(True)>
    <Description("Gibt an ob ein Plus Minus erlaubt ist (false)")>
    <DefaultValue(GetType(Boolean), "False")>
    <Category("Galnelio")>
    Public Property PlusMinusAllowed() As Boolean
        Get
            Return m_plusMinusAllowed
        End Get
        Set(value As Boolean)
            m_plusMinusAllowed = value
        End Set
    End Property

    ' Zeichenketten Laenge merken
    <Browsable(True)>
    <Description("Zeichenketten Laenge")>
    <DefaultValue(GetType(Integer), "4")>
    <Category("Galnelio")>
    Public Property MaxLength() As Integer
        Get
            Return m_MaxLength
        End Get
        Set(value As Integer)
            m_MaxLength = value
        End Set
    End Property

    ''' <summary>
    ''' Maskierung druchführen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub doMask()
        Dim ci As System.Globalization.CultureInfo
        Dim culture As String
        Dim maskedText As String
        Dim numValue As Decimal

        If m_lookDoMask = True Then
            Return
        End If
        ' With empty text, Value keeps its previous number.
        If String.IsNullOrEmpty(Me.Text) Then
            Return
        End If

        m_lookDoMask = True
        maskedText = String.Empty
        ' The masks below format this parsed Value, not the raw text.
        Me.Value = Galnelio.Helper.Converter.convertToolStripStringToDecimal(Me.Text, Me)

        ' die culture holen
        culture = Threading.Thread.CurrentThread.CurrentCulture.ToString
        ci = System.Globalization.CultureInfo.GetCultureInfo(culture)
        Select Case Me.Maske
            Case Globals.Enums.Maske.ZahlNachStellen2
                numValue = Me.Value
                ' For example, 3.456 under de-DE becomes "3,46".
                maskedText = numValue.ToString("0.00", ci)
                Exit Select
            Case Globals.Enums.Maske.ZahlNachStellen3
                ' Masks whose case holds only Exit Select leave maskedText empty, so the block
                ' below rewrites neither Text nor Value.
                Exit Select
            Case Globals.Enums.Maske.ZahlNachStellen4
                Exit Select
            Case Globals.Enums.Maske.ZahlNachStellen6
                Exit Select
            Case Globals.Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen
                Exit Select
            Case Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
                numValue = Me.Value
                ' For example, 1234.5 under en-US becomes "1,234.50".
                maskedText = numValue.ToString("#,##0.00", ci)
                Exit Select
            Case Globals.Enums.Maske.ZahlNachStellen3MitTausendertrennzeichen
                Exit Select
            Case Globals.Enums.Maske.ZahlNachStellen6MitTausendertrennzeichen
                Exit Select
            Case Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
                Exit Select
            Case Globals.Enums.Maske.TextMitFuehrenderNull
                numValue = Me.Value
                maskedText = numValue.ToString(ci)
                Exit Select
            Case Globals.Enums.Maske.ZahlOhneNachkommaStellen
                numValue = Me.Value
                ' The "0" format rounds to a whole number, for example 2.4 becomes "2".
                maskedText = numValue.ToString("0", ci)
                Exit Select
        End Select

        If maskedText <> String.Empty Then
            ' Wert abfangen
            Dim decVal As Decimal = 0
            ' A leading sign, a decimal point and group separators are accepted, so unparsable
            ' text sets Value to 0.
            Decimal.TryParse(maskedText, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint Or System.Globalization.NumberStyles.AllowThousands, ci, decVal)
            ' Value is parsed again from the formatted string, so it matches the rounding shown.
            ' For example, "3,46" gives 3.46 rather than 3.456.
            Me.Value = decVal
            ' This runs while the guard is true, so the setter stores the text without masking
            ' again.
            Me.Text = maskedText
        End If

        ' Pads to a leading zero. With MaxLength 4, "123" becomes "0123". "12345" becomes "0" plus
        ' Substring(1, 3), which is "0234", so its first character is replaced.
        If Me.Maske = Globals.Enums.Maske.TextMitFuehrenderNull Then
            If maskedText = "" Then
                maskedText = "0"
            ElseIf maskedText(0) <> "0"c Then
                If maskedText.Length >= Me.MaxLength Then
                    maskedText = "0" + maskedText.Substring(1, Math.Min(Me.MaxLength - 1, maskedText.Length))
                Else
                    maskedText = "0" + maskedText
                End If
            End If
            ' Value is not recomputed after padding, so it keeps the number parsed above.
            Me.Text = maskedText
        End If

        ' Releasing the guard lets the next Text assignment mask again.
        m_lookDoMask = False
    End Sub

    Private Sub UserControlDisposed(sender As Object, e As System.EventArgs)
        ' The class implements this interface, so the label is removed from the UiCtrlSprache
        ' collection.
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            UiCtrlSprache.Remove(Me)
        End If
    End Sub

End Class
End Namespace
