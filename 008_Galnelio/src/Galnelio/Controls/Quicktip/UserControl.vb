' Shows a quick-tip panel for a string key. Each call paints the control's own background with a
' top separator line. It then fills the child picture `pic` with an image found under the key,
' first in the class's resx resources and then in the assembly's manifest resources, or with drawn
' text when no image exists. m_picName holds the key currently shown: toogle shows a new key but
' hides on the same one, Show only ever shows, and Hide clears it. TextKey is left non-empty only
' when text was drawn, which lets setLanguage redraw exactly those tips in the new language.
Namespace Galnelio.Controls.Quicktip
Public Class UserControl
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Key of the tip currently shown; empty when hidden, so the next toogle or Show call renders
    ''' instead of hiding.
    ''' </summary>
    Private m_picName As String
    ''' <summary>
    ''' Horizontal inset of the top separator line at both ends.
    ''' </summary>
    Private m_offset As Integer

    Overrides Sub setLanguage()
        If Not String.IsNullOrEmpty(TextKey) Then
            ' Clearing m_picName first makes toogle treat TextKey as a new key, so it re-renders
            ' with translation instead of hiding.
            m_picName = String.Empty
            toogle(Me, Nothing, TextKey, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Both reading and writing use the style's quick-tip colour and ignore any assigned value, so
    ''' painting with Me.BackColor always follows the style.
    ''' </summary>
    Public Shadows Property BackColor As Color
        Get
            Return Style.Color.QuickTip.getQuicktipBackcolor()
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = Style.Color.QuickTip.getQuicktipBackcolor()
        End Set
    End Property

    ''' <summary>
    ''' Shows the tip for p_Key, or hides it when p_Key is already shown. With p_uebersetzen the
    ''' display text comes from the language module, otherwise the key itself is the text. With
    ''' p_RessxAndKey that text is also drawn over a found image.
    ''' </summary>
    Public Sub toogle(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_Key As String, Optional ByVal p_RessxAndKey As Boolean = False, Optional ByVal p_uebersetzen As Boolean = True)
        If m_picName <> p_Key Then
            m_picName = p_Key
            Me.Visible = True
            Me.BringToFront()
            ' Any exception ends rendering silently with m_picName already set, so a repeat call
            ' with the same key hides the tip.
            Try
                If pic IsNot Nothing Then
                    pic.Height = Me.Height - 10
                End If
                Dim image As New Bitmap(Me.Width, Me.Height)
                Dim g As Graphics = Graphics.FromImage(image)
                Dim rm As System.ComponentModel.ComponentResourceManager
                Dim desc As String
                Dim str As IO.Stream
                ' The old background is disposed only after the new one is assigned, so the
                ' control never holds a disposed image.
                Dim altesBild As Image = Me.BackgroundImage
                g.Clear(Me.BackColor)
                Using linienStift As New Pen(Style.Color.ProjektMonitor.getProjektMonitorLineBackcolor())
                    g.DrawLine(linienStift, Me.m_offset, 0, Me.Width - Me.m_offset, 0)
                End Using
                g.Dispose()
                Me.BackgroundImage = image
                If altesBild IsNot Nothing Then altesBild.Dispose()

                If p_uebersetzen Then
                    ' Text before the first % is the translation key, and the key without any % is
                    ' the resource name: "ABC%1" reads the text for "ABC" and looks up the
                    ' resource "ABC1".
                    If p_Key.IndexOf("%") <> -1 Then
                        desc = Global.PVscout.Sprache.Sprache.getText(p_Key.Substring(0, p_Key.IndexOf("%")))
                        p_Key = p_Key.Replace("%", "")
                    Else
                        desc = Global.PVscout.Sprache.Sprache.getText(p_Key)
                    End If
                Else
                    desc = p_Key
                End If

                picBildFreigeben()
                rm = New System.ComponentModel.ComponentResourceManager(GetType(UserControl))
                If CType(rm.GetObject(p_Key), Image) IsNot Nothing Then
                    ' "%213000" still carries its % only when p_uebersetzen is False; that
                    ' resource is passed through zeichneHimmelsrichtung with the current roof's
                    ' orientation angle.
                    If p_Key <> "%213000" Then
                        pic.BackgroundImage = CType(rm.GetObject(p_Key), Image)
                    Else
                        pic.BackgroundImage = zeichneHimmelsrichtung(getAktuellesDach().Ausrichtung_grad, CType(rm.GetObject(p_Key), Bitmap))
                    End If
                Else
                    ' When the resx holds no image, falls back to an embedded manifest resource
                    ' with exactly this name.
                    str = Me.GetType().Assembly.GetManifestResourceStream(p_Key)
                    If str IsNot Nothing Then
                        pic.BackgroundImage = New Bitmap(str)
                    Else
                        pic.BackgroundImage = Nothing
                    End If
                End If
                ' TextKey stays empty unless text is drawn below, so setLanguage skips image-only
                ' tips.
                Me.TextKey = String.Empty

                If pic.BackgroundImage Is Nothing Or p_RessxAndKey Then
                    If pic.BackgroundImage Is Nothing Then
                        image = New Bitmap(Me.pic.Width, Me.pic.Height)
                        g = Graphics.FromImage(image)
                        g.Clear(pic.BackColor)
                    Else
                        ' Drawing on a copy leaves the found image as it was; that image is then
                        ' released by picBildFreigeben before the copy is assigned.
                        image = New Bitmap(pic.BackgroundImage)
                        g = Graphics.FromImage(image)
                    End If
                    Using textPinsel As New SolidBrush(Style.Color.QuickTip.getQuickTipForecolor())
                        ' Text wraps within the control width less 20 pixels and the picture's
                        ' height.
                        g.DrawString(desc, Style.Font.Quicktip.getFont(), textPinsel, New RectangleF(0, 0, Me.Width - 20, pic.Height))
                    End Using
                    g.Dispose()
                    Me.TextKey = m_picName
                    picBildFreigeben()
                    pic.BackgroundImage = image
                End If

            Catch ex As Exception

            End Try
        Else
            ' The same key again hides the tip and clears the key, which makes toogle a show/hide
            ' switch.
            m_picName = String.Empty
            Me.Visible = False
            picBildFreigeben()
        End If
    End Sub

    Public Sub Hide(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clearing m_picName lets the next toogle or Show call with any key display again.
        If Me.Visible Then
            Me.Visible = False
            picBildFreigeben()
            m_picName = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Unlike toogle, the same key twice does nothing, and the key is never translated or split at
    ''' %. Text is drawn only when no image is found, in a box 100 pixels high.
    ''' </summary>
    Public Sub Show(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_Key As String)
        If m_picName <> p_Key Then
            m_picName = p_Key
            Me.Visible = True
            Me.BringToFront()
            Try
                Dim image As New Bitmap(Me.Width, Me.Height)
                Dim g As Graphics = Graphics.FromImage(image)
                Dim rm As System.ComponentModel.ComponentResourceManager
                Dim desc As String
                Dim str As IO.Stream
                Dim altesBild As Image = Me.BackgroundImage
                g.Clear(Me.BackColor)
                Using linienStift As New Pen(Style.Color.ProjektMonitor.getProjektMonitorLineBackcolor())
                    g.DrawLine(linienStift, Me.m_offset, 0, Me.Width - Me.m_offset, 0)
                End Using
                g.Dispose()
                Me.BackgroundImage = image
                If altesBild IsNot Nothing Then altesBild.Dispose()
                desc = p_Key
                picBildFreigeben()
                rm = New System.ComponentModel.ComponentResourceManager(GetType(UserControl))
                If CType(rm.GetObject(p_Key), Image) IsNot Nothing Then
                    pic.BackgroundImage = CType(rm.GetObject(p_Key), Image)
                Else
                    str = Me.GetType().Assembly.GetManifestResourceStream(p_Key)
                    If str IsNot Nothing Then
                        pic.BackgroundImage = New Bitmap(str)
                    Else
                        pic.BackgroundImage = Nothing
                    End If
                End If
                Me.TextKey = String.Empty
                If pic.BackgroundImage Is Nothing Then
                    image = New Bitmap(Me.pic.Width, Me.pic.Height)
                    g = Graphics.FromImage(image)
                    g.Clear(pic.BackColor)
                    Using textPinsel As New SolidBrush(Style.Color.QuickTip.getQuickTipForecolor())
                        g.DrawString(desc, Style.Font.Quicktip.getFont(), textPinsel, New RectangleF(0, 0, Me.Width - 20, 100))
                    End Using
                    g.Dispose()
                    Me.TextKey = p_Key
                    pic.BackgroundImage = image
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub picBildFreigeben()
        ' The picture is detached before disposal so the control is never left referencing a
        ' disposed image.
        Dim alt As Image = pic.BackgroundImage
        pic.BackgroundImage = Nothing
        If alt IsNot Nothing Then alt.Dispose()
    End Sub

End Class
End Namespace
