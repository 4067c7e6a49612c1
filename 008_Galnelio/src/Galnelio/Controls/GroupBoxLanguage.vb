' A group box whose header heading is rendered into a bitmap from a text key, with an optional
' footer line and a double-click event on the header. m_TextKey is the shared state: setting
' TextKey or calling setLanguage re-renders the heading from it. setLanguage also localizes the
' child controls. checkEntrys validates the visible required value boxes among the direct
' children, colours the failing ones and reports the outcome to the status monitor.
#Region "Imports"
Imports System.ComponentModel
Imports Galnelio.Sprache
Imports PVscout.Sprache
Imports Galnelio.Language
Imports Galnelio.Controls.StatusMonitor
#End Region
Namespace Galnelio.Controls
<System.ComponentModel.DefaultEvent("HeaderDoubleClicked")> _
Public Class GroupBoxLanguage
    Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage
#Region "Declarations"
    ''' <summary>
    ''' The key for the heading text, looked up through PVscout.Sprache.Sprache.getText. Nothing or
    ''' an empty key gives a blank heading.
    ''' </summary>
    Private m_TextKey As String
    Public Event TextKeyChanged(p_sender As Object, p_TextKey As String)
    Public Event HeaderDoubleClicked(p_sender As Object, p_e As System.EventArgs)

    <Description("Soll als Abschluss eine Linie gezeichnet werden?"), DefaultValue(GetType(Boolean), "true"), Browsable(True), Category("Galnelio")> _
    Private m_drawFooter As Boolean
#End Region

#Region "Methods"
    ''' <summary>
    ''' The heading is redrawn first, so it follows the current language before the child controls
    ''' are relocalized.
    ''' </summary>
    Public Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
        Me.doPaintTitle()
        Galnelio.Sprache.Sprache.setLanguage(Me.Controls)
    End Sub
    Private Sub doPaintFooter()
        ' The footer's colour is refreshed on every show, so it follows the current border colour.
        If Me.DrawFooter Then
            footer.Visible = True
            footer.BackColor = Style.Color.Allgemein.getInhaltBorderColor()
        Else
            footer.Visible = False
        End If
    End Sub
    Private Sub doPaintTitle()
        Dim tmp_bitmap As Bitmap
        Dim tmp_grafic As Graphics
        Dim tmp_rectangle As RectangleF
        Dim tmp_string_format As StringFormat
        Dim tmp_text As String

        tmp_text = ""

        ' The key is resolved before the size check, but nothing is drawn when the box has no
        ' area.
        If Not String.IsNullOrEmpty(Me.m_TextKey) Then
            tmp_text = Global.PVscout.Sprache.Sprache.getText(m_TextKey)
        End If

        ' The guard tests the box's own size, while the bitmap below takes the header's size.
        If (Me.Height = 0 Or Me.Width = 0) Then Exit Sub

        header.SuspendLayout()

        tmp_string_format = New StringFormat

        tmp_string_format.Alignment = StringAlignment.Near

        ' The heading is drawn into a bitmap only: a Graphics of the box itself (CreateGraphics) made its window before the
        ' box lay on its page, and Mono then kept that window outside the page (not drawn, not clickable).
        'Bitmap erzeugen
        tmp_bitmap = New Bitmap(header.Width, header.Height)

        '»Malschürze« auslegen
        tmp_grafic = Graphics.FromImage(tmp_bitmap)

        'eigentliches zeichnen
        tmp_grafic.Clear(Style.Color.GroupBox.getGroupBoxBackcolor())

        ' The text starts 5 px in from the left and 1 px down. The rectangle keeps the full header
        ' width, so the bitmap clips any overrun on the right.
        tmp_rectangle = New RectangleF(5, 1, header.Width, header.Height)

        tmp_grafic.DrawString(tmp_text, Style.Font.Allgemein.getHeadlineFont(), New SolidBrush(Style.Color.Allgemein.getHeadlineForecolor()), tmp_rectangle, tmp_string_format)

        header.BackgroundImage = Nothing
        header.BackgroundImage = tmp_bitmap
        header.ResumeLayout(False)
        header.PerformLayout()
        ' Refresh repaints the box at once so the new header image is shown without waiting for a
        ' later paint.
        Me.Refresh()
    End Sub
    Private Sub header_DoubleClick(sender As Object, e As System.EventArgs) Handles header.DoubleClick
        RaiseEvent HeaderDoubleClicked(Me, e)
    End Sub
    ''' <summary>
    ''' The TypeOf test always holds for this class, because it implements that interface, so the
    ''' box is always taken out of UiCtrlSprache on disposal.
    ''' </summary>
    Private Sub UserControlDisposed(sender As Object, e As EventArgs) Handles MyClass.Disposed
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The setter discards its value, so Margin always reads as zero padding.
    ''' </summary>
    <Description("Ruft den Zwischenraum zwischen Steuerelementen ab oder legt diesen fest."), Browsable(False), Category("Galnelio")> _
    Public Shadows Property Margin() As System.Windows.Forms.Padding
        Get
            Dim tmp_padding As New Padding(0)
            Return tmp_padding
        End Get
        Set(ByVal Value As System.Windows.Forms.Padding)
        End Set
    End Property
    <Browsable(False), Category("Galnelio"), Description("Stellt einem Benutzeroberflächenelement zugeordnete Informationen zum Abstand oder zum Rand dar.")> _
    Public Shadows Property Padding() As System.Windows.Forms.Padding
        Get
            ' The top inset follows the header height. A 20 px header gives Padding(8, 28, 8, 0),
            ' keeping content 8 px below the header and 8 px from the sides.
            Dim tmp_padding As New Padding(8, header.Height + 8, 8, 0)
            Return tmp_padding
        End Get
        Set(ByVal Value As System.Windows.Forms.Padding)
        End Set
    End Property

    Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return Me.m_TextKey
        End Get
        Set(value As String)
            Me.m_TextKey = value
            ' Listeners are notified before the repaint, so they see the new key while the old
            ' heading is still shown.
            RaiseEvent TextKeyChanged(Me, Me.m_TextKey)
            Me.doPaintTitle()
        End Set
    End Property

    Public Property DrawFooter As Boolean
        Get
            Return m_drawFooter
        End Get
        Set(ByVal value As Boolean)
            ' The setter applies immediately, showing or hiding the footer.
            m_drawFooter = value
            doPaintFooter()
        End Set
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Only direct children of type TextBoxDescValueUnitLanguage that are visible and marked
    ''' NotEmpty are checked. An empty one fails and keeps the caller's message. A filled GT one
    ''' passes only when its value is above 0. Other filled boxes keep their current colour.
    ''' </summary>
    Public Function checkEntrys(p_message As Galnelio.Controls.StatusMonitor.Message) As Boolean
        Dim tmp_ok As Boolean
        Dim tmp_control As Control
        Dim tmp_statusMonitorObjekt As StatusMonitor.Objekt

        tmp_ok = True

        For Each tmp_control In Me.Controls
            If TypeOf tmp_control Is TextBoxDescValueUnitLanguage Then
                If TypeOf tmp_control Is TextBoxDescValueUnitLanguage AndAlso TryCast(tmp_control, TextBoxDescValueUnitLanguage).Visible AndAlso TryCast(tmp_control, TextBoxDescValueUnitLanguage).NotEmpty Then
                    If TryCast(tmp_control, TextBoxDescValueUnitLanguage).isNullOrEmtpy() Then
                        tmp_ok = False
                        TryCast(tmp_control, TextBoxDescValueUnitLanguage).setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
                    ElseIf TryCast(tmp_control, TextBoxDescValueUnitLanguage).GT Then
                        ' The default 0D also fails here. A value of 0.5 passes and restores the
                        ' default colour, while 0 or -3 fails with FALSCHE_EINGABE_GT.
                        If TryCast(tmp_control, TextBoxDescValueUnitLanguage).getValueAsDecimal(0D) > 0D Then
                            TryCast(tmp_control, TextBoxDescValueUnitLanguage).setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor())
                        Else
                            tmp_ok = False
                            ' p_message is ByVal, so this replacement only changes the message
                            ' posted below.
                            p_message = StatusMonitor.Message.FALSCHE_EINGABE_GT
                            TryCast(tmp_control, TextBoxDescValueUnitLanguage).setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor())
                        End If
                    End If
                End If
            End If
        Next

        If tmp_ok Then
            ' On success, the status entries keyed "101" and "99" are cleared.
            EventHandling.resetStatusMonitorSub(Me, CStr(101))
            EventHandling.resetStatusMonitorSub(Me, CStr(99))
        Else
            'Fehlermeldung auslösen
            tmp_statusMonitorObjekt = New StatusMonitor.Objekt(p_message, StatusMonitor.Farbe.TECHOK, StatusMonitor.Show.NOTALWAYS)
            ' On failure, one entry is posted with the last message set, whichever field caused
            ' it.
            EventHandling.setStatusMonitorSub(Me, tmp_statusMonitorObjekt)
        End If

        Return tmp_ok
    End Function
#End Region

End Class
End Namespace
