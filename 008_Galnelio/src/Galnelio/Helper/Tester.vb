Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace Galnelio.Helper
    ''' <summary>
    ''' Prüfen die eingaben auf Gültigkeit und Formate. Es wird versucht Helfer Funktionen zum Prüfen von Eingaben
    ''' für die ferne Zukunft der Software bereit zu stellen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Module Tester

        ''' <summary>
        ''' Stellt fest ob es sich um eine Email-Adresse handelt
        ''' </summary>
        ''' <param name="p_strEmailToTest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function testEmailEingabe(ByVal p_strEmailToTest As String) As Boolean
            testEmailEingabe = False
            ' An empty or missing address counts as valid and plays no sound, so the field can
            ' stay blank.
            If String.IsNullOrEmpty(p_strEmailToTest) Then Return True
            'Email Adresse ist gültig?
            testEmailEingabe = Regex.IsMatch(p_strEmailToTest, "^\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*$")
            ' The warning sound is a side effect of every failed check, so calling this only to
            ' query a value still beeps.
            If testEmailEingabe = False Then System.Media.SystemSounds.Exclamation.Play()
        End Function

        ''' <summary>
        ''' Stellt fest ob es sich um eine einwandfreie Komunikationsnummer E-Mail oder Telefon handelt
        ''' </summary>
        ''' <param name="p_strKomNummerToTest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function testKommunikatioinsNummerEingabe(ByVal p_strKomNummerToTest As String) As Boolean
            If String.IsNullOrEmpty(p_strKomNummerToTest) Then Return True
            testKommunikatioinsNummerEingabe = False
            ' Allows 2 to 25 characters made only of digits, space, -, +, /, ( and ). For example
            ' "+49 (0) 30/123" passes, "12a" fails.
            testKommunikatioinsNummerEingabe = Regex.IsMatch(p_strKomNummerToTest, "^[\ \-\+\/\(\)\d]{2,25}$")
            If testKommunikatioinsNummerEingabe = False Then System.Media.SystemSounds.Exclamation.Play()
        End Function

        ''' <summary>
        ''' Prüft eine text Texteingabe
        ''' </summary>
        ''' <param name="p_text">Eingabe</param>
        ''' <param name="p_selText">Selector Text (Textbox)</param>
        ''' <param name="r_e">Quelle des Tests</param>
        ''' <param name="p_DeziSeperator_Allow">Erlaubt die Eingabe von Seperator Zeichen (Komma oder Punkt)</param>
        ''' <param name="p_PlusMinus_Allow">erlaubt die Eingabe vom Plus oder Minus Zeichen</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function testNumericEingabe(p_text As String, p_selText As String, ByRef r_e As KeyPressEventArgs, Optional ByVal p_DeziSeperator_Allow As Boolean = False, Optional ByVal p_PlusMinus_Allow As Boolean = False, Optional p_Telefonnummer_Allow As Boolean = False) As Boolean
            'Prüft die eingaben auf Gltigkeit
            Dim strDeziFromatier As String = Nothing
            Dim strPlus As String = Nothing
            Dim strMinus As String = Nothing
            Dim strLeerzeichen As String = Nothing
            Dim strSchraegstrich As String = Nothing
            Dim strKlammerAuf As String = Nothing
            Dim strKlammerZu As String = Nothing

            If p_DeziSeperator_Allow = True Then
                strDeziFromatier = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
                If String.IsNullOrEmpty(p_text) = False Then
                    ' Typing replaces the selection, so a separator inside the selection may be
                    ' typed again. Otherwise a separator already in the text blocks a second one.
                    If String.IsNullOrEmpty(p_selText) OrElse p_selText.IndexOf(strDeziFromatier) = -1 Then
                        If p_text.IndexOf(strDeziFromatier) >= 0 Then strDeziFromatier = Nothing
                    End If
                End If
            End If

            If p_PlusMinus_Allow = True Then
                strPlus = "+"
                strMinus = "-"
            End If

            ' Phone mode turns on plus and minus even when p_PlusMinus_Allow is False.
            If p_Telefonnummer_Allow = True Then
                strPlus = "+"
                strMinus = "-"
                strLeerzeichen = " "
                strSchraegstrich = "/"
                strKlammerAuf = "("
                strKlammerZu = ")"
            End If

            ' Characters that are not allowed stay Nothing. A Nothing case only matches an empty
            ' string, and a key is always one character, so those cases never match.
            Dim strKeyPressEvent As String = r_e.KeyChar

            Select Case strKeyPressEvent

                Case "" 'Leere Eingabe

                Case ".", ","
                    If strDeziFromatier Is Nothing Then
                        r_e.Handled = True
                        System.Media.SystemSounds.Exclamation.Play()
                        Return False
                    End If

                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    'Gültiges Zeichen

                Case "£", "$"   'Kein gültiges Zeichen aber aus der übernahme

                Case strDeziFromatier

                Case strPlus, strMinus

                Case strLeerzeichen, strSchraegstrich, strKlammerAuf, strKlammerZu

                ' Control characters 24, 22 and 3 are Ctrl+X, Ctrl+V and Ctrl+C, so clipboard
                ' shortcuts are not rejected.
                Case CStr(Convert.ToChar(24))     'String Cut

                Case CStr(Convert.ToChar(22))     'String Paste

                Case CStr(Convert.ToChar(3))      'String Copy

                Case CStr(Convert.ToChar(8))      'Backspace

                Case Else
                    ' Handled = True keeps the rejected character out of the text box.
                    r_e.Handled = True
                    System.Media.SystemSounds.Exclamation.Play()
                    Return False

            End Select

            Return True
        End Function

        ''' <summary>
        ''' Prüft die Eingaben in ein Textfeld
        ''' </summary>
        ''' <param name="p_text">textfeld inhalt</param>
        ''' <param name="r_e">eingabe</param>
        ''' <param name="p_obj">objekt zum hinzufügen von inhalt</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function testNumericEingabe(p_text As String, ByRef r_e As KeyPressEventArgs, p_obj As Controls.TextBoxNumLanguage) As Boolean
            'Muss aus irgendeinen Grund hier rintern erledigt werden da sonst der ProgrammIcon nicht erzeugt w´erden kann ???

            Dim mask As Controls.TextBoxMaskedLanguage = TryCast(p_obj, Controls.TextBoxMaskedLanguage)
            If mask Is Nothing = False Then
                ' Only the integer mask turns the separator off. Every other mask allows it,
                ' whatever DecimalSeperatorAllowed says.
                If mask.Maske = Globals.Enums.Maske.ZahlOhneNachkommaStellen Then Return testNumericEingabe(p_text, p_obj.SelectedText, r_e, False, p_obj.PlusMinusAllowed, False)
                Return testNumericEingabe(p_text, p_obj.SelectedText, r_e, True, p_obj.PlusMinusAllowed, False)
            End If

            ' Phone characters are never enabled through this overload.
            Return testNumericEingabe(p_text, p_obj.SelectedText, r_e, p_obj.DecimalSeperatorAllowed, p_obj.PlusMinusAllowed, False)
        End Function

    End Module
End Namespace
