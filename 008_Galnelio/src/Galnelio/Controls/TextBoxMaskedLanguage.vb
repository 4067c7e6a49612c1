' A WinForms text box that shows its content as a number laid out by the selected mask, keeping
' the parsed number in Value. Setting Text or Maske, losing focus and setLanguage all lead to
' doMask. doMask reads the text in the current culture, formats it with the mask's fixed or
' grouped number format, parses the result back into Value and writes the formatted text. A flag
' stops the re-entry that its own Text assignment causes. The masks EmailAdresse,
' KommunikationsNummer, Text and Postleitzahl keep the text as typed; for the other masks, key
' presses are checked and errors are shown through the status monitor and the back color.
Imports System.ComponentModel
Imports Galnelio.Globals.objects
Imports Galnelio.Globals
Imports Galnelio.Globals.Enums

Namespace Galnelio.Controls
    ''' <summary>
    ''' A designer double-click wires the TextChanged event declared below, which is raised from the
    ''' base TextChanged handler at the end of the class.
    ''' </summary>
    <DefaultEvent("TextChanged")> _
    Public Class TextBoxMaskedLanguage
        Inherits TextBoxNumLanguage

        ''' <summary>
        ''' True only while setLanguage writes Text; the TextChanged handler returns at once when it
        ''' sees it, so subscribers get no TextChanged for that rewrite.
        ''' </summary>
        Private m_InsideSetLanguage As Boolean
        ''' <summary>
        ''' This event hides the base control's LostFocus for code typed as this class; it is raised
        ''' from the base LostFocus handler, after the mask and back color have been applied.
        ''' </summary>
        Public Event LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
#Disable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_sender" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.
#Disable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_e" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.
#Disable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_sender" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.
#Disable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_e" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.
        ''' <summary>
        ''' Raised from the base TextChanged handler. A numeric mask can send two of these for one
        ''' Text assignment: one for the raw text and one when doMask writes the formatted text, if
        ''' that text differs.
        ''' </summary>
        Public Event TextChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
#Enable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_sender" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.
#Enable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_e" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.
#Enable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_sender" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.
#Enable Warning BC42301 ' XML-Kommentar weist keinen korrekten "param"-Tag für den Parameter "p_e" von "Public Event TextChanged(p_sender As Object, p_e As EventArgs)" auf.

        ''' <summary>
        ''' Re-entry guard for doMask: doMask assigns Me.Text, the Text setter calls doMask again,
        ''' and this flag makes that inner call return.
        ''' </summary>
        Private m_lookDoMask As Boolean
        ''' <summary>
        ''' Rewrites the text of numeric masks from Value, so the Text setter runs doMask and lays
        ''' the number out for the current thread culture.
        ''' </summary>
        Public Overloads Overrides Sub setLanguage()
            ' An empty box has nothing to reformat, so Value is not turned into text.
            If String.IsNullOrEmpty(Me.Text) Then Exit Sub
            If Me.Maske <> Enums.Maske.EmailAdresse And _
               Me.Maske <> Enums.Maske.KommunikationsNummer And _
               Me.Maske <> Enums.Maske.Postleitzahl And _
               Me.Maske <> Enums.Maske.Text Then
                ' The flag is raised around the assignment only, so the later Refresh and any user
                ' edit go through the TextChanged handler normally.
                m_InsideSetLanguage = True
                Me.Text = Me.Value.ToString()
                m_InsideSetLanguage = False
                Me.Refresh()
            End If
        End Sub

        ''' <summary>
        ''' Overloads hides the base property only for references typed as this class. Through such
        ''' a reference an assignment is dropped and the getter returns the base value.
        ''' </summary>
        Public Overloads Property Font As Font
            Get
                Return MyBase.Font
            End Get
            Set(value As Font)
            End Set
        End Property

        Public Overloads Property ForeColor As Color
            Get
                Return MyBase.ForeColor
            End Get
            Set(value As Color)
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as Font; the handlers in this class set the back color through
        ''' setMyBaseBackColor instead.
        ''' </summary>
        Public Overloads Property Backcolor As Color
            Get
                Return MyBase.Backcolor
            End Get
            Set(value As Color)
            End Set
        End Property
        Private m_gt As Boolean
        <Category("Galnelio")> _
        <Browsable(True)> _
        <Description("Zahl muss groesser null sein")> _
        <DefaultValue(GetType(Boolean), "false")> _
        Public Property GT() As Boolean
            Get
                Return Me.m_gt
            End Get
            Set(ByVal value As Boolean)
                Me.m_gt = value
            End Set
        End Property

        ''' <summary>
        ''' Every listed case and Case Else return True, so this property is True for any mask; Case
        ''' Else also writes a resource message to the console.
        ''' </summary>
        Private ReadOnly Property DecimalSeperatorAllowed() As Boolean
            Get
                Select Case Maske
                    Case Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen
                        Return True
                    Case Enums.Maske.Text
                        Return True
                    Case Enums.Maske.TextMitFuehrenderNull
                        Return True
                    Case Enums.Maske.ZahlNachStellen1
                        Return True
                    Case Enums.Maske.ZahlNachStellen2
                        Return True
                    Case Enums.Maske.KommunikationsNummer
                        Return True
                    Case Enums.Maske.EmailAdresse
                        Return True
                    Case Enums.Maske.ZahlNachStellen3
                        Return True
                    Case Enums.Maske.ZahlNachStellen4
                        Return True
                    Case Enums.Maske.ZahlNachStellen6
                        Return True
                    Case Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
                        Return True
                    Case Enums.Maske.ZahlNachStellen3MitTausendertrennzeichen
                        Return True
                    Case Enums.Maske.ZahlNachStellen6MitTausendertrennzeichen
                        Return True
                    Case Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
                        Return True
                    Case Enums.Maske.ZahlOhneNachkommaStellen
                        Return True
                    Case Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
                        Return True
                    Case Else
                        Console.WriteLine(My.Resources.ErrorText.NICHT_BEISPIEL_KONZIPIERT)
                        Return True
                End Select
            End Get
        End Property


        ''' <summary>
        ''' Read only inside the Maske setter, so it must be set before Maske to keep the current
        ''' alignment; setting it later does not change the alignment.
        ''' </summary>
        Private m_freeTextAlignment As Boolean

        <Browsable(True)> _
        <Description("Wenn ja dann ist ausrichtung des Textes von Maske unabhangig")> _
        <DefaultValue(GetType(Boolean), "false")> _
        <Category("Galnelio")> _
        Public Property FreeTextAlignment() As Boolean
            Get
                Return m_freeTextAlignment
            End Get
            Set(ByVal value As Boolean)
                m_freeTextAlignment = value
            End Set
        End Property

        Private m_Maske As Enums.Maske

        <Category("Galnelio")> _
        <Description("Maskierung festlegen")> _
        <Browsable(True)> _
        <DefaultValue(GetType(Enums.Maske), "Text")> _
        Public Overloads Property Maske() As Enums.Maske
            Get
                Return Me.m_Maske
            End Get
            Set(ByVal value As Enums.Maske)
                ' Stored before doMask runs, because doMask picks its format from Maske.
                Me.m_Maske = value
                ' Numeric masks and TextMitFuehrenderNull are right-aligned; every other mask,
                ' including Text and Postleitzahl, gets left alignment.
                If Not m_freeTextAlignment Then
                    If value = Enums.Maske.TextMitFuehrenderNull Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen1 Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen2 Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlOhneNachkommaStellen Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen3 Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen4 Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen6 Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen3MitTausendertrennzeichen Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlNachStellen6MitTausendertrennzeichen Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt Then
                        Me.TextAlign = HorizontalAlignment.Right
                    ElseIf value = Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen Then
                        Me.TextAlign = HorizontalAlignment.Right
                    Else
                        Me.TextAlign = HorizontalAlignment.Left
                    End If
                End If
                ' Postleitzahl passes this test, but doMask returns straight away for it, so its
                ' text is not reformatted either.
                If value <> Enums.Maske.EmailAdresse And _
                    value <> Enums.Maske.KommunikationsNummer And _
                    value <> Enums.Maske.Text Then doMask()
                Me.m_Maske = value

            End Set
        End Property


        <Browsable(True)> _
        <Description("Text festlegen, anschließend wird maskiert")> _
        <Category("Galnelio")> _
        <DefaultValue(GetType(String), "")> _
        Public Overloads Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                ' The raw text is stored first, so doMask has something to parse; doMask then
                ' overwrites it with the formatted text.
                MyBase.Text = value
                If Maske <> Enums.Maske.EmailAdresse And _
                    Maske <> Enums.Maske.KommunikationsNummer And _
                    Maske <> Enums.Maske.Text Then
                    doMask()
                End If
            End Set
        End Property

        Public Sub doMask()

            ' The four excluded masks leave both Text and Value untouched.
            If Maske = Enums.Maske.EmailAdresse Then Exit Sub
            If Maske = Enums.Maske.KommunikationsNummer Then Exit Sub
            If Maske = Enums.Maske.Text Then Exit Sub
            If Maske = Galnelio.Globals.Enums.Maske.Postleitzahl Then Exit Sub
            ' A nested call from this method's own Text assignment stops here.
            If m_lookDoMask Then Exit Sub
            ' Empty text returns before Value is reset, so clearing the box leaves the last number
            ' in Value.
            If String.IsNullOrEmpty(Me.Text) Then Exit Sub
            m_lookDoMask = True

            Dim myCulture As System.Globalization.CultureInfo
            Dim myCultureName As String
            Dim myText As String
            Dim myNumber As Decimal
            myText = String.Empty
            ' Decimal.TryParse writes zero on failure, so text that cannot be read gives a Value
            ' of 0. With de-DE, "12,5" gives 12.5 and "1.234,5" gives 1234.5.
            Me.Value = 0
            Decimal.TryParse(Me.Text, Me.Value)
            myCultureName = System.Threading.Thread.CurrentThread.CurrentCulture.ToString()
            ' GetCultureInfo returns the cached read-only culture for that name, so formatting
            ' uses the culture's standard settings and not user overrides of the current culture.
            myCulture = System.Globalization.CultureInfo.GetCultureInfo(myCultureName)
            ' "f" formats write a fixed number of decimals without grouping, and "N" formats add
            ' thousands separators. For 1234.5 in de-DE, "f2" gives "1234,50" and "N2" gives
            ' "1.234,50".
            Select Case Me.Maske
                Case Enums.Maske.TextMitFuehrenderNull
                    myNumber = Me.Value
                    ' Plain culture formatting with no fixed decimal count; the leading zero is
                    ' added further down.
                    myText = myNumber.ToString(myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen1
                    myNumber = Me.Value
                    myText = myNumber.ToString("f1", myCulture)
                    Exit Select
                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen
                    myNumber = Me.Value
                    myText = myNumber.ToString("N1", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen2
                    myNumber = Me.Value
                    myText = myNumber.ToString("f2", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
                    myNumber = Me.Value
                    myText = myNumber.ToString("N2", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen3
                    myNumber = Me.Value
                    myText = myNumber.ToString("f3", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen3MitTausendertrennzeichen
                    myNumber = Me.Value
                    myText = myNumber.ToString("N3", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen4
                    myNumber = Me.Value
                    myText = myNumber.ToString("f4", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen6
                    myNumber = Me.Value
                    myText = myNumber.ToString("f6", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlNachStellen6MitTausendertrennzeichen
                    myNumber = Me.Value
                    myText = myNumber.ToString("N6", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlOhneNachkommaStellen
                    myNumber = Me.Value
                    myText = myNumber.ToString("f0", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
                    myNumber = Me.Value
                    myText = myNumber.ToString("N0", myCulture)
                    Exit Select
                Case Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
                    myNumber = Me.Value
                    ' The number is written with eight decimals, and the text that
                    ' entferne0erAlsNachkommastelle returns for it is what is shown.
                    myText = Galnelio.Helper.Format.entferne0erAlsNachkommastelle(myNumber.ToString("f8", myCulture))

                    Exit Select
            End Select

            ' For a mask with no case above, myText stays empty: the typed text is kept and Value
            ' holds the number parsed above.
            If myText <> String.Empty Then

                Dim d As Decimal
                ' Parse the formatted text back so Value holds the rounded number that is shown.
                ' For example, 3.14159 with "f2" shows "3.14", and Value becomes 3.14. These
                ' styles allow a leading sign, so text with a minus sign keeps its negative value.
                Decimal.TryParse(myText, Globalization.NumberStyles.AllowThousands Or Globalization.NumberStyles.AllowDecimalPoint Or Globalization.NumberStyles.AllowLeadingSign, myCulture, d)

                ' Value is set before Text, because the Text assignment only re-enters doMask,
                ' which returns while the guard is still set.
                Me.Value = d
                Me.Text = myText

            End If

            ' Runs while the guard is still set, so the second Text assignment below does not
            ' format again.
            If Maske = Enums.Maske.TextMitFuehrenderNull Then
                If myText = "" Then
                    myText = "0"
                ElseIf myText(0) <> "0"c Then
                    ' When the text already fills MaxLength, the first character is replaced to
                    ' keep the length. With MaxLength 4, "1234" becomes "0234"; shorter text just
                    ' gets the prefix, so "123" becomes "0123".
                    If myText.Length >= MaxLength Then
                        myText = "0" & myText.Substring(1, Math.Min(MaxLength - 1, myText.Length))
                    Else
                        myText = "0" & myText
                    End If
                End If
                Me.Text = myText
            End If

            ' The guard is cleared only on this normal path, after both Text assignments are done.
            m_lookDoMask = False
            Me.Refresh()

        End Sub

        ''' <summary>
        ''' Handles MyBase.KeyPress: for numeric masks, each key press is checked against the
        ''' current text, and the result sets m_Error, the status monitor message and the back
        ''' color.
        ''' </summary>
        Private Sub TextBoxMaskedLanguage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
            If Maske <> Galnelio.Globals.Enums.Maske.Text And Maske <> Galnelio.Globals.Enums.Maske.EmailAdresse And Maske <> Galnelio.Globals.Enums.Maske.KommunikationsNummer And Maske <> Galnelio.Globals.Enums.Maske.Postleitzahl Then
                ' The helper gets the text as it is before this key is applied, the key event, and
                ' this control as its base type.
                If Not Galnelio.Helper.Tester.testNumericEingabe(CType(sender, TextBoxMaskedLanguage).Text, e, CType(Me, TextBoxNumLanguage)) Then
                    m_Error = True
                    Dim status As New StatusMonitor.Objekt(StatusMonitor.Message.FALSCHEEINGABE_NUMMER_STD, StatusMonitor.Farbe.TECHOK, StatusMonitor.Show.NOTALWAYS)
                    StatusMonitor.EventHandling.setStatusMonitorSub(Me, status)
                    setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
                Else
                    m_Error = False
                    ' The same key string "100" is used for every status reset in this class.
                    StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(100))
                    setMyBaseBackColor(Style.Color.Textbox.getTextBoxHighlightBackColor)
                End If
            Else
                ' Text-like masks are never marked as errors, so the LostFocus handler shows them
                ' in the default color.
                m_Error = False
            End If
        End Sub
        ''' <summary>
        ''' For an empty box this handler returns at its first line, so the back color is not reset
        ''' and the LostFocus event of this class is not raised.
        ''' </summary>
        Private Sub TextBoxMaskedLanguage_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
            If String.IsNullOrEmpty(Me.Text) Then Exit Sub
            ' On leaving the box, numeric masks drop any error from typing and reformat the text,
            ' so the color chosen below is the default one.
            If Maske <> Enums.Maske.EmailAdresse And Maske <> Enums.Maske.KommunikationsNummer And Maske <> Enums.Maske.Text And Maske <> Enums.Maske.Postleitzahl Then
                StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(100))
                Me.m_Error = False
                doMask()
            End If
            ' A disabled control always gets the disabled color, whatever m_Error holds.
            If Me.Enabled Then
                If Me.m_Error Then
                    setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
                Else
                    setMyBaseBackColor(Style.Color.Textbox.getTextBoxDefaultBackColor)
                End If
            Else
                setMyBaseBackColor(Style.Color.Textbox.getTextBoxBackColorDisabled)
            End If
            ' Passes on the base event's sender and arguments unchanged.
            RaiseEvent LostFocus(sender, e)

        End Sub

        Private Sub TextBoxMaskedLanguage_TextChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles MyBase.TextChanged
            ' Skipped during setLanguage, which also stops this class's TextChanged from being
            ' raised.
            If Me.m_InsideSetLanguage Then Exit Sub
            If Me.Parent IsNot Nothing Then
                ' Only a cleared box in a control that has a parent resets the error state here;
                ' other text changes just pass the event on.
                If Me.Text = String.Empty Then
                    If Maske <> Enums.Maske.EmailAdresse And _
                        Maske <> Enums.Maske.KommunikationsNummer And _
                        Maske <> Enums.Maske.Text Then
                        StatusMonitor.EventHandling.resetStatusMonitorSub(Me, CStr(100))
                        Me.m_Error = False
                        ' doMask returns at once for empty text, so for an empty box this step
                        ' changes neither Text nor Value.
                        doMask()
                    End If
                    If Me.Enabled Then
                        If Me.m_Error Then
                            setMyBaseBackColor(Style.Color.Textbox.getTextBoxErrorBackColor)
                        Else
                            setMyBaseBackColor(Style.Color.Textbox.getTextBoxDefaultBackColor)
                        End If
                    Else
                        setMyBaseBackColor(Style.Color.Textbox.getTextBoxBackColorDisabled)
                    End If
                End If
            End If
            RaiseEvent TextChanged(p_sender, p_e)

        End Sub


    End Class
End Namespace
