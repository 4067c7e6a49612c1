' A label that shows a decimal value formatted according to a selected mask, with right alignment
' for numeric masks. Assigning Maske or Text, losing focus, or calling setLanguage re-runs doMask,
' except under the masks Text, KommunikationsNummer and EmailAdresse. doMask reads Value from the
' current Text through the converter helper, formats it with the thread's culture, parses the
' result back into Value and writes it to Text. Because writing Text calls doMask again, the
' m_lookDoMask flag must stay set for the whole run.
Option Strict On
Option Explicit On

Imports Galnelio.Globals.Enums
Imports System.ComponentModel

Namespace Galnelio.Controls
    Public Class LabelMaskedLanguage : Inherits LabelNumLanguage

#Region "Events"
        ''' <summary>
        ''' Raised at the end of the focus-loss handler, after masking, so subscribers read the
        ''' already formatted Text; it is not raised when Text is empty.
        ''' </summary>
        Public Event LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "variables"


#End Region

#Region "Properties"

        ''' <summary>
        ''' Re-entrancy flag: set for the duration of doMask, because its own Text assignments come
        ''' back through the Text setter.
        ''' </summary>
        Private m_lookDoMask As Boolean
        Private m_freeTextAlignment As Object

        <Description("Freie Textausrichtung erlaubt")> _
        <DefaultValue(GetType(Boolean), "False")> _
        <Browsable(True)> _
        <Category("Galnelio")> _
        Public Property FreeTextAlignment() As Boolean
            Get
                ' m_freeTextAlignment starts as Nothing, which CType turns into False, matching
                ' the declared default.
                Return CType(m_freeTextAlignment, Boolean)
            End Get
            Set(ByVal value As Boolean)
                m_freeTextAlignment = value
            End Set
        End Property

        Private m_Maske As Maske

        <Category("Galnelio")> _
        <Browsable(True)> _
        <Description("Maskierung festlegen")> _
        <DefaultValue(GetType(Maske), "Text")> _
        Public Property Maske As Maske
            Get
                Return m_Maske
            End Get
            Set(ByVal value As Maske)
                ' Ausrichtung nur setzen, wenn keine freie Textausrichtung erlaubt ist
                If Not (Me.FreeTextAlignment) Then
                    ' The three non-numeric masks align left; any other mask counts as numeric and
                    ' aligns right.
                    If (value = Maske.Text) Then
                        CType(Me, Label).TextAlign = Drawing.ContentAlignment.MiddleLeft
                    ElseIf (value = Maske.KommunikationsNummer) Then
                        CType(Me, Label).TextAlign = Drawing.ContentAlignment.MiddleLeft
                    ElseIf (value = Maske.EmailAdresse) Then
                        CType(Me, Label).TextAlign = Drawing.ContentAlignment.MiddleLeft
                    Else
                        ' Zahlenmasken werden nach rechts ausgerichtet
                        CType(Me, Label).TextAlign = Drawing.ContentAlignment.MiddleRight
                    End If
                End If

                ' Stored before doMask runs so that its Select Case formats with the new mask.
                m_Maske = value
                ' Under a numeric mask, text already in the label is reformatted as soon as the
                ' mask changes.
                If (value <> Maske.Text) Then
                    If (value <> Maske.KommunikationsNummer) Then
                        If (value <> Maske.EmailAdresse) Then
                            Me.doMask()
                        End If
                    End If
                End If
            End Set
        End Property

        <Category("Galnelio")> _
        <Browsable(True)> _
        <Description("Text festlegen, anschließend wird maskiert")> _
        <DefaultValue(GetType(String), "")> _
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get

            ' Der Sinn des Set ist es, den Wert in das Textfeld einzulesen
            ' und danach das Feld zu maskieren
            Set(ByVal value As String)
                ' The raw input goes into the base Text first because doMask reads it back from
                ' Me.Text.
                MyBase.Text = value
                If (Me.Maske = Galnelio.Globals.Enums.Maske.Text) Then
                    Exit Property
                End If
                If (Me.Maske = Galnelio.Globals.Enums.Maske.KommunikationsNummer) Then
                    Exit Property
                End If
                If (Me.Maske = Galnelio.Globals.Enums.Maske.EmailAdresse) Then
                    Exit Property
                End If

                ' doMask assigns Me.Text itself, which arrives here again; m_lookDoMask makes that
                ' inner call return at once.
                Me.doMask()
            End Set
        End Property

#End Region

#Region "Functions"

        Sub doMask()
            Dim myCultureInfo As System.Globalization.CultureInfo
            Dim CultureString As String
            Dim tmpstring As String

            ' Kein erneutes Maskieren, solwhile wir selbst den Text setzen
            If (m_lookDoMask) Then
                Exit Sub
            End If
            m_lookDoMask = True
            tmpstring = String.Empty

            ' Schritt 1: Den Value aus dem Text erzeugen
            Me.Value = Galnelio.Helper.Converter.convertMaskedLabelStringToDecimal(Me.Text, Me)
            CultureString = System.Threading.Thread.CurrentThread.CurrentCulture.ToString()
            ' GetCultureInfo by name returns the culture's standard settings, so formatting
            ' follows the culture's defaults rather than the thread culture object itself.
            myCultureInfo = System.Globalization.CultureInfo.GetCultureInfo(CultureString)

            ' Fallback text, which stays in use for any mask that the Select Case does not
            ' reassign.
            tmpstring = Me.Value.ToString("")

            Select Case Me.Maske
                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen1
                    ' "N1" applies one decimal place and the culture's group separators, e.g. 1234.5
                    ' under de-DE gives "1.234,5".
                    tmpstring = Me.Value.ToString("N1", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen2
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen3
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen4
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen6
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen1MitTausendertrennzeichen
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen3MitTausendertrennzeichen

                Case Galnelio.Globals.Enums.Maske.ZahlNachStellen6MitTausendertrennzeichen
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
                    ' The helper is applied to the already formatted string, and its output
                    ' becomes both the displayed text and the source of the parsed Value.
                    tmpstring = Galnelio.Helper.Format.entferne0erAlsNachkommastelle(Me.Value.ToString("", myCultureInfo))

                Case Galnelio.Globals.Enums.Maske.TextMitFuehrenderNull
                    ' General format with the culture's decimal separator; no group separators are
                    ' added.
                    tmpstring = Me.Value.ToString(myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
                    tmpstring = Me.Value.ToString("", myCultureInfo)

                Case Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
                    tmpstring = Me.Value.ToString("", myCultureInfo)
            End Select

            ' Den formatierten Text wieder als Value übernehmen
            If (tmpstring <> String.Empty) Then
                Dim tmpdec As Decimal = 0
                ' Only a leading sign, decimal point and thousands separators are allowed. If parsing fails,
                ' TryParse sets tmpdec to 0 and Value becomes 0.
                Decimal.TryParse(tmpstring, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint Or Globalization.NumberStyles.AllowThousands, myCultureInfo, tmpdec)
                Me.Value = tmpdec
                ' This assignment re-enters the Text setter while the guard is still set, so it
                ' only stores the string.
                Me.Text = tmpstring
            End If

            ' Bei TextMitFuehrenderNull die führende Null sicherstellen
            If (Me.Maske = Galnelio.Globals.Enums.Maske.TextMitFuehrenderNull) Then
                If (tmpstring = "") Then
                    tmpstring = ""
                ElseIf (tmpstring(0) <> "0"c) Then
                    tmpstring = "" & tmpstring
                End If
                Me.Text = tmpstring
            End If

            ' Cleared before Refresh so that later Text assignments from outside are masked again.
            m_lookDoMask = False
            Me.Refresh()
        End Sub

        Private Sub TextBoxMasked_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
            ' Beim Verlassen wird der Wert neu eingelesen und maskiert
            If (String.IsNullOrEmpty(Me.Text)) Then
                ' Empty text is left alone and the LostFocus event is not raised either.
                Exit Sub
            End If
            ' The nested checks skip masking for the three text-like masks but still let the event
            ' fire.
            If (Me.Maske <> Galnelio.Globals.Enums.Maske.Text) Then
                If (Me.Maske <> Galnelio.Globals.Enums.Maske.KommunikationsNummer) Then
                    If (Me.Maske <> Galnelio.Globals.Enums.Maske.EmailAdresse) Then
                        Me.doMask()
                    End If
                End If
            End If

            ' The original sender and event arguments are passed through unchanged.
            RaiseEvent LostFocus(sender, e)
        End Sub
#End Region

        Public Overrides Sub setLanguage()
            ' Text-like masks and empty labels keep their text when the language changes.
            If (String.IsNullOrEmpty(Me.Text)) Then
                Exit Sub
            End If
            If (m_Maske = Galnelio.Globals.Enums.Maske.Text) Then
                Exit Sub
            End If
            If (m_Maske = Galnelio.Globals.Enums.Maske.KommunikationsNummer) Then
                Exit Sub
            End If
            If (m_Maske = Galnelio.Globals.Enums.Maske.EmailAdresse) Then
                Exit Sub
            End If

            ' Value is written in the general format of the current thread culture. Because the
            ' mask is numeric here, the Text setter then runs doMask, which reads the value back
            ' and reapplies the mask in the new culture.
            Me.Text = Me.Value.ToString()
            Me.Refresh()
        End Sub
    End Class
End Namespace
