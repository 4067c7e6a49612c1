' Turns text shown in the language-aware text boxes, masked boxes, labels and status-strip labels
' into numbers, and re-encodes strings as code page 28591. Each control-specific converter builds
' a NumberStyles mask from the control's flags or Maske value. It then hands that mask to one of
' three identical parse helpers. Each helper tries the thread's current culture, then
' Sprache.Sprache.LastCultureInfo, then the fixed culture 1033, and returns the first success.
' ToDecimal and ToInteger skip that chain and parse against the last or configured culture
' directly. Every numeric path returns 0 when nothing parses, so a failed parse cannot be told
' apart from a real zero.
Imports System.Globalization
Imports Galnelio
Imports Galnelio.Controls
Imports Galnelio.Globals

Namespace Galnelio.Helper
    Module Converter

        ''' <summary>
        '''     convert a UTF8 string into a iso 88591 string
        ''' </summary>
        ''' <param name="p_strUTF8"></param>
        ''' <returns></returns>
        Public Function convertUTF8toIso88591(ByVal p_strUTF8) As String
            ' UTF-8 turns each non-ASCII character into several bytes, so the result can be longer
            ' than the input: "ä" becomes two bytes, 0xC3 0xA4.
            Dim b() As Byte = System.Text.Encoding.UTF8.GetBytes(CStr(p_strUTF8)) 'UTF8-encoded Byte Array
            ' Code page 28591 maps each byte to exactly one character, so those two bytes come
            ' back as the two characters "Ã¤" rather than "ä".
            Return System.Text.Encoding.GetEncoding(28591).GetString(b)
        End Function

        '-----------------------------------------------------------
        'Formatkonvertierungen
        '-----------------------------------------------------------
        Public Function convertStringToDecimal(ByVal str As Object, ByVal you As Object, ByVal numberStyle As NumberStyles) As Decimal
            ' The culture is taken by name, so GetCultureInfo below is handed a name string, not
            ' the CultureInfo object.
            Dim currentCulture As String = System.Threading.Thread.CurrentThread.CurrentCulture.ToString()
            Dim lastCulture As String = Sprache.Sprache.LastCultureInfo
            Dim retValue As Decimal
            ' The order of attempts matters: the first culture that accepts the text wins. With a
            ' de-DE thread culture and only AllowDecimalPoint set, "2.5" fails here because "." is
            ' not de-DE's decimal separator, and it is later read as 2.5 by culture 1033.
            If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(currentCulture), retValue) Then
                Return retValue
            End If
            ' The stored language is tried only when one has been recorded; it is skipped when it
            ' is Nothing.
            If lastCulture IsNot Nothing Then
                If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(lastCulture), retValue) Then
                    Return retValue
                End If
            End If
            If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(1033), retValue) Then
                Return retValue
            End If
            ' Returning Nothing from a Decimal function yields 0, so unparseable, empty or
            ' out-of-range text all end up as 0.
            Return Nothing
        End Function

        ''' <summary>
        ''' Shares its logic line for line with the helper above; the text-box converters call this
        ''' one, and the label converters call parseLabelStringToDecimal.
        ''' </summary>
        Public Function parseTextBoxStringToDecimal(ByVal str As Object, ByVal you As Object, ByVal numberStyle As NumberStyles) As Decimal
            Dim currentCulture As String = System.Threading.Thread.CurrentThread.CurrentCulture.ToString()
            Dim lastCulture As String = Sprache.Sprache.LastCultureInfo
            Dim retValue As Decimal
            If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(currentCulture), retValue) Then
                Return retValue
            End If
            If lastCulture IsNot Nothing Then
                If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(lastCulture), retValue) Then
                    Return retValue
                End If
            End If
            If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(1033), retValue) Then
                Return retValue
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Parse helper used by the label converters, with the same three-culture fallback and the
        ''' same 0 result on failure.
        ''' </summary>
        Public Function parseLabelStringToDecimal(ByVal str As Object, ByVal you As Object, ByVal numberStyle As NumberStyles) As Decimal
            Dim currentCulture As String = System.Threading.Thread.CurrentThread.CurrentCulture.ToString()
            Dim lastCulture As String = Sprache.Sprache.LastCultureInfo
            Dim retValue As Decimal
            If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(currentCulture), retValue) Then
                Return retValue
            End If
            If lastCulture IsNot Nothing Then
                If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(lastCulture), retValue) Then
                    Return retValue
                End If
            End If
            If Decimal.TryParse(CStr(str), numberStyle, CultureInfo.GetCultureInfo(1033), retValue) Then
                Return retValue
            End If
            Return Nothing
        End Function

        '-----------------------------------------------------------
        'Formatkonvertierungen
        '-----------------------------------------------------------
        Public Function convertStringToDecimal(ByVal str As Object, ByVal you As Object) As Decimal

            ' The mask starts with only AllowCurrencySymbol, so a sign or a decimal point is
            ' accepted only if the control's flags add them. With PlusMinusAllowed False, "-3"
            ' fails in every culture and gives 0.
            Dim numberStyle As NumberStyles
            numberStyle = NumberStyles.AllowCurrencySymbol

            ' DirectCast requires the passed object to really be a TextBoxNumLanguage; any other
            ' type throws InvalidCastException.
            If DirectCast(you, TextBoxNumLanguage).DecimalSeperatorAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowDecimalPoint
            End If
            If DirectCast(you, TextBoxNumLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If
            If DirectCast(you, TextBoxNumLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If

            Return parseTextBoxStringToDecimal(str, you, numberStyle)

        End Function

        ''' <summary>
        ''' Builds the same mask as the text-box converter, but from a
        ''' ToolStripStatusLabelMaskedLanguage, and routes through the string overload that takes an
        ''' explicit NumberStyles.
        ''' </summary>
        Public Function convertToolStripStringToDecimal(ByVal str As Object, ByVal you As Object) As Decimal

            Dim numberStyle As NumberStyles
            numberStyle = NumberStyles.AllowCurrencySymbol

            If DirectCast(you, ToolStripStatusLabelMaskedLanguage).DecimalSeperatorAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowDecimalPoint
            End If
            If DirectCast(you, ToolStripStatusLabelMaskedLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If
            If DirectCast(you, ToolStripStatusLabelMaskedLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If
            Return convertStringToDecimal(str, you, numberStyle)

        End Function

        ''' <summary>
        ''' The same object is cast both to TextBoxMaskedLanguage, for Maske, and to
        ''' TextBoxNumLanguage, for the flags, so it must pass both casts.
        ''' </summary>
        Public Function convertMaskedTextBoxStringToDecimal(ByVal str As Object, ByVal you As Object) As Decimal

            Dim numberStyle As NumberStyles
            numberStyle = NumberStyles.AllowCurrencySymbol

            ' Group separators are allowed only for the two masks that display them. Once allowed,
            ' a de-DE culture reads "2.5" as 25, because "." is its thousands separator.
            If DirectCast(you, TextBoxMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen OrElse
                DirectCast(you, TextBoxMaskedLanguage).Maske = Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen Then
                numberStyle = numberStyle Or NumberStyles.AllowThousands
            End If
            If DirectCast(you, TextBoxNumLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If
            If DirectCast(you, TextBoxNumLanguage).DecimalSeperatorAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowDecimalPoint
            End If
            Return parseTextBoxStringToDecimal(str, you, numberStyle)

        End Function

        ''' <summary>
        ''' Label counterpart of the text-box converter: the mask comes from the LabelNumLanguage
        ''' flags, and parsing goes through parseLabelStringToDecimal.
        ''' </summary>
        Public Function convertLabelNumStringToDecimal(ByVal str As Object, ByVal you As Object) As Decimal

            Dim numberStyle As NumberStyles
            numberStyle = NumberStyles.AllowCurrencySymbol

            If DirectCast(you, Controls.LabelNumLanguage).DecimalSeperatorAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowDecimalPoint
            End If
            If DirectCast(you, Controls.LabelNumLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If
            If DirectCast(you, Controls.LabelNumLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If
            Return parseLabelStringToDecimal(str, you, numberStyle)

        End Function

        Public Function convertMaskedLabelStringToDecimal(ByVal str As Object, ByVal you As Object) As Decimal

            Dim numberStyle As NumberStyles
            numberStyle = NumberStyles.AllowCurrencySymbol

            ' Any of the thousands-separator masks adds both AllowThousands and AllowDecimalPoint,
            ' regardless of the control's DecimalSeperatorAllowed flag.
            If DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen Then
                numberStyle = numberStyle Or NumberStyles.AllowThousands Or NumberStyles.AllowDecimalPoint
            End If
            If DirectCast(you, Controls.LabelNumLanguage).PlusMinusAllowed Then
                numberStyle = numberStyle Or NumberStyles.AllowLeadingSign
            End If
            ' The decimal point is also enabled by the flag or by any mask in this list, so a
            ' label showing "12,50" under de-DE parses to 12.5 even when the flag is False.
            If DirectCast(you, Controls.LabelNumLanguage).DecimalSeperatorAllowed OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen1 OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen2 OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen3 OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen4 OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen6 OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlNachStellen6MitTausendertrennzeichen OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt OrElse
                DirectCast(you, Controls.LabelMaskedLanguage).Maske = Enums.Maske.ZahlOhneNachkommaStellen Then
                numberStyle = numberStyle Or NumberStyles.AllowDecimalPoint
            End If

            Return parseLabelStringToDecimal(str, you, numberStyle)
        End Function

        ''' <summary>
        '''     Parses and converts the passed value to a decimal
        ''' </summary>
        ''' <param name="p_Zahl"></param>
        ''' <returns></returns>
        Public Function ToDecimal(ByVal p_Zahl) As Decimal
            Dim _Result As Decimal
            Dim _DefaultLanguage As CultureInfo
            Dim _CultureInfo As CultureInfo
            Dim _currentCultureInfo As CultureInfo

            ' Decimal.TryParse also writes 0 to _Result on failure, so its ignored return value
            ' never leaves a stale number behind.
            _Result = 0

            ' Without a recorded previous language, the application's configured culture is used
            ' for both the separator step and the parse.
            If Sprache.Sprache.LastCultureInfo Is Nothing Then
                'ermittlung der default Sprache über die Anwendung
                _CultureInfo = New CultureInfo(ModPVscout.g_SettingsApplication.CultureInfo.Name)

                'Format übergeben
                p_Zahl = CStr(p_Zahl).Replace(_CultureInfo.NumberFormat.NumberDecimalSeparator, _CultureInfo.NumberFormat.NumberDecimalSeparator)
                Decimal.TryParse(CStr(p_Zahl), Globalization.NumberStyles.Number, _CultureInfo, _Result)
            Else
                ' The True argument lets the user's regional overrides apply when this culture
                ' matches the current user culture.
                _DefaultLanguage = New CultureInfo(Sprache.Sprache.LastCultureInfo, True)
                _currentCultureInfo = New CultureInfo(Sprache.Sprache.CurrentCultureInfo.Name, True)

                ' Converts the previous language's decimal separator into the current one before
                ' parsing. With last de-DE and current en-US, "1,5" becomes "1.5" and parses to
                ' 1.5. "1.234,5" becomes "1.234.5", which has two decimal points, fails, and gives
                ' 0.
                p_Zahl = CStr(p_Zahl).Replace(_DefaultLanguage.NumberFormat.NumberDecimalSeparator, _currentCultureInfo.NumberFormat.NumberDecimalSeparator)
                ' NumberStyles.Number allows surrounding whitespace, a leading or trailing sign,
                ' one decimal point and thousands separators.
                Decimal.TryParse(CStr(p_Zahl), Globalization.NumberStyles.Number, _currentCultureInfo, _Result)
            End If

            Return _Result
        End Function

        ''' <summary>
        '''     Parses and converts the passed value to a Integer
        ''' </summary>
        ''' <param name="p_Zahl"></param>
        ''' <returns></returns>
        Public Function ToInteger(ByVal p_Zahl) As Integer
            Dim _Result As Integer
            Dim _DefaultLanguage As CultureInfo

            _Result = 0

            ' Here the fallback culture comes from the default value of the Sprache setting, which
            ' must be a CultureInfo or the CType throws.
            If Sprache.Sprache.LastCultureInfo Is Nothing Then
                'ermittlung der default Sprache
                Dim currentLang As CultureInfo = CType(Settings.GetDefaultValue(Settings.SettingsParameter.Sprache), CultureInfo)
                ' NumberStyles.Number permits a decimal point, but Integer parsing accepts only
                ' zero fractional digits: under en-US "12.0" gives 12, while "12.5" fails and
                ' yields 0.
                Integer.TryParse(CStr(p_Zahl), Globalization.NumberStyles.Number, currentLang, _Result)
            Else
                _DefaultLanguage = New CultureInfo(Sprache.Sprache.LastCultureInfo, True)
                ' Only the previous language is used here; unlike ToDecimal, no separator is
                ' translated into the current culture.
                Integer.TryParse(CStr(p_Zahl), Globalization.NumberStyles.Number, _DefaultLanguage, _Result)
            End If

            Return _Result
        End Function

    End Module

End Namespace
