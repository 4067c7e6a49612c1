' A wizard navigation control that bakes its whole look into a bitmap assigned as BackgroundImage,
' rather than painting in a paint handler. The look is label text, a right-pointing triangle and,
' in the old style, a bottom border line. doPaint chooses one of two rendering paths from the
' global PVscout20Design flag. Property setters, resize, language change and mouse enter/leave all
' call it, so the image is rebuilt after each state change. Clicks are forwarded as WizardClicked
' only while WizardSichtbar is set.
Imports System.Drawing.Drawing2D

Namespace Galnelio.Controls.Navigation
Public Class UserNavWizard
    Inherits UserControl

#Region "Properties"

    Public Event WizardClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Backing field for WizardSichtbar; it gates hover handling, the click event and whether the
    ''' arrow and text are drawn.
    ''' </summary>
    Private m_WizardSichtbar As Boolean

    Public Property WizardSichtbar() As Boolean
        Get
            Return m_WizardSichtbar
        End Get
        Set(ByVal value As Boolean)
            m_WizardSichtbar = value
            ' Both branches go through the ToolTipTextNummer setter, so the tooltip is refreshed
            ' whenever visibility changes.
            Me.ToolTipTextNummer = IIf(value = True, "", Nothing)
            doPaint()
        End Set
    End Property

    ''' <summary>
    ''' Obsolete with error set to True makes any compiled use of this Visible a compile error,
    ''' which pushes callers to WizardSichtbar and its repaint.
    ''' </summary>
    <Obsolete("Bitte WizardSichtbar verwenden, denn der Wizard muss nun immer ein Hintergrundbild mit DoPaint bekommen!", True)> _
    Public Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Overloads Property Backcolor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            ' The assigned value is ignored; any assignment applies the wizard style colour
            ' instead.
            MyBase.BackColor = Style.Color.Wizard.getWizardBackcolor
        End Set
    End Property


    <System.ComponentModel.Description("TextNummer des InfoTipps / QuickTip")> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(GetType(Object), Nothing)> _
    Public Property ToolTipTextNummer() As String
        Set(ByVal value As String)
            m_ToolTipTextNummer = value

            ' The tooltip is looked up through the language text table each time the number is
            ' set.
            ModPVscout.SetToolTip(Me, Global.PVscout.Sprache.Sprache.getText(value))
        End Set
        Get
            Return m_ToolTipTextNummer
        End Get
    End Property
    ''' <summary>
    ''' Arrow fill colour; it is only assigned in the mouse enter and leave handlers.
    ''' </summary>
    Private m_pfeilBackcolor As Color
    Private m_ToolTipTextNummer As String
#End Region

#Region "Events bei Wizards shared - NUR bei diesem control nutzen!"
    ''' <summary>
    ''' Hover styling applies only while the wizard is shown, and the hover colours depend on the
    ''' design flag.
    ''' </summary>
    Private Sub Me_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If Me.WizardSichtbar Then
            Me.Cursor = Cursors.Hand
            If ModStyleVerwaltung.PVscout20Design Then
                m_pfeilBackcolor = Style.Color.Allgemein.getRegKartenTopBackColor
                Me.ForeColor = Style.Color.Allgemein.getRegKartenTopBackColor
            Else
                m_pfeilBackcolor = Style.Color.Wizard.getWizardPfeilAktiveBackcolor
                Me.ForeColor = Style.Color.Wizard.getWizardMouseOverForecolor()
            End If
            doPaint()
        End If
    End Sub

    ''' <summary>
    ''' Runs whatever the visibility. In the new design, the ForeColor set just below is overwritten
    ''' by the sub-tab colour.
    ''' </summary>
    Private Sub Me_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.Cursor = Cursors.Default
        Me.ForeColor = Style.Color.Wizard.getWizardDefaultForecolor
        If ModStyleVerwaltung.PVscout20Design Then
            m_pfeilBackcolor = Style.Color.Allgemein.getRegKartenSubBackColor
            Me.ForeColor = Style.Color.Allgemein.getRegKartenSubBackColor
        Else
            m_pfeilBackcolor = Style.Color.Wizard.getWizardPfeilDefaultBackcolor
        End If
        doPaint()
    End Sub

    Private Sub WizardNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        ' The original sender and event args are passed through unchanged.
        If m_WizardSichtbar = True Then RaiseEvent WizardClicked(sender, e)
    End Sub

#End Region

#Region "Mehrsprachigkeit und Reaktion auf GUI-Updates"
    Private Sub UserNavWizard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        doPaint()
    End Sub

    ''' <summary>
    ''' Repaints the baked-in text, then resets the tooltip text number, which reruns the tooltip
    ''' lookup.
    ''' </summary>
    Public Overrides Sub setLanguage()
        doPaint()
        Me.ToolTipTextNummer = ""
    End Sub

    Public Overrides Property TextKey() As String
        Get
            Return MyBase.TextKey
        End Get
        Set(value As String)
            ' The text is part of the bitmap, so a new key needs a repaint to show.
            MyBase.TextKey = value
            doPaint()
        End Set
    End Property
#End Region

#Region "Zeichne Shape"
    Private Sub doPaint()
        ' If either path throws outside its own handler, layout is still resumed.
        Try
            If ModStyleVerwaltung.PVscout20Design Then
                doPaintNew()
            Else
                doPaintOld()
            End If
        Catch ex As Exception
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Try
    End Sub

    Private Sub doPaintOld()
        Try
            ' A bitmap cannot have zero width. The exit comes before SuspendLayout, so no resume
            ' is needed.
            If Me.Width = 0 Then
                Exit Sub
            End If

            Me.SuspendLayout()
            'Create and initialize the graphics device
            Dim img As Object
            img = New Bitmap(Me.Width, Me.Height)
            Dim g As Graphics
            g = g.FromImage(img)

            g.Clear(Me.Backcolor)

            ' Example: width 200 and height 30 give points (182,6), (182,24) and (198,15). That is
            ' an 18 px high triangle whose tip sits 2 px from the right edge.
            If Me.m_WizardSichtbar Then
                'add the points of the arrow.
                Dim xPoints As PointF() = New PointF() {New PointF(CType(img.width - 18, Single), CType(img.height / 2 - 9.0, Single)), _
                                                        New PointF(CType(img.width - 18, Single), CType(img.height / 2 + 9.0, Single)), _
                                                        New PointF(CType(img.width - 2, Single), CType(img.height / 2, Single))}

                Using pfeilBrush As New SolidBrush(m_pfeilBackcolor), borderPen As New Pen(Style.Color.Wizard.getWizardBordercolor)
                    g.FillPolygon(pfeilBrush, xPoints)
                    g.DrawLine(borderPen, xPoints(0), xPoints(1))
                    g.DrawLine(borderPen, xPoints(1), xPoints(2))
                    g.DrawLine(borderPen, xPoints(2), xPoints(0))
                End Using

                Dim sf As New StringFormat()
                sf.Alignment = StringAlignment.Near

                'set format styles to center of area
                sf.LineAlignment = StringAlignment.Center

                'add the string to the area.
                Using textBrush As New SolidBrush(Me.ForeColor)
                    ' The text box ends 21 px from the right edge, 3 px before the arrow base at
                    ' Width - 18. The text is left-aligned and vertically centred.
                    g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.TextKey), Me.Font, textBrush, New Rectangle(0, 0, Me.Width - 18 - 3, Me.Height), sf)
                End Using
            End If

            Dim cpen As Pen = New Pen(Style.Color.Registerkarten.getRegisterkartenBottomBorderColor)

            ' With the default pen width of 1 and height 30, the line runs at y 29 across the full
            ' width.
            g.DrawLine(cpen, 0, Me.Height - cpen.Width, Me.Width, Me.Height - cpen.Width)
            cpen.Dispose()
            g.Dispose()

            'Add the picture object to the Topmost Panel
            Dim oldImg As Image = Me.BackgroundImage
            ' The new image is assigned before the old one is disposed, so the control never holds
            ' a disposed image.
            Me.BackgroundImage = img
            If oldImg IsNot Nothing AndAlso oldImg IsNot img Then oldImg.Dispose()

            Me.ResumeLayout(False)
            Me.PerformLayout()

        Catch ex As Exception
            Me.ResumeLayout(False)
            Me.PerformLayout()


        End Try
    End Sub

    Private Sub doPaintNew()
        Try
            If Me.Width = 0 Then
                Exit Sub
            End If

            'Create and initialize the graphics device
            Dim img As Bitmap
            Dim g As Graphics
            Dim sf As StringFormat
            Dim m_Text As SizeF
            Dim textBrush As SolidBrush

            ' The style font is applied on every repaint of the new design.
            Me.Font = Style.Font.Wizard.getFont

            Me.SuspendLayout()
            img = New Bitmap(Me.Width, Me.Height)
            ' This replaces the bitmap created just above. Drawing then happens on the resource
            ' image, and img.Height below comes from that image.
            img = My.Resources.PVscoutNeuNavigationLogoRechts
            g = g.FromImage(img)

            Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
            ' Both gradient stops are the same colour, so the result is a solid fill over the
            ' control's rectangle.
            Dim br As New LinearGradientBrush(rect, Color.FromArgb(219, 225, 240), Color.FromArgb(219, 225, 240), LinearGradientMode.Vertical)

            g.FillRectangle(br, 0, 0, Me.Width, Me.Height)
            br.Dispose()

            ' The arrow follows the measured text. For a text width of 100, the base is at x 128
            ' and the tip at x 136, 9 px above and below img.Height / 2.
            If Me.m_WizardSichtbar Then
                m_Text = g.MeasureString(Global.PVscout.Sprache.Sprache.getText(Me.TextKey), Me.Font)

                'Pfeilspitze für Wizard PV-scout Neu in verschiedenen Farben
                'offen, gedrückt, disable

                ' Calculate the corners.
                Dim pfeileWizard As PointF() = New PointF() {New PointF(CInt(m_Text.Width + 28), CInt(img.Height / 2 - 9)), _
                                                             New PointF(CInt(m_Text.Width + 28), CInt(img.Height / 2 + 9)), _
                                                             New PointF(CInt(m_Text.Width + 36), CInt(img.Height / 2))}

                ' The outline pen uses the fill colour, so unlike the old path there is no
                ' contrasting border.
                Using pfeilBrush As New SolidBrush(m_pfeilBackcolor), pfeilPen As New Pen(m_pfeilBackcolor)
                    g.FillPolygon(pfeilBrush, pfeileWizard)
                    g.DrawLine(pfeilPen, pfeileWizard(0), pfeileWizard(1))
                    g.DrawLine(pfeilPen, pfeileWizard(1), pfeileWizard(2))
                    g.DrawLine(pfeilPen, pfeileWizard(2), pfeileWizard(0))
                End Using

                sf = New StringFormat
                sf.Alignment = StringAlignment.Near

                'set format styles to center of area
                sf.LineAlignment = StringAlignment.Center

                'add the string to the area.
                textBrush = New SolidBrush(Me.ForeColor)
                ' Uses the same 21 px right margin as the old path, although here the arrow sits
                ' after the text.
                rect = New Rectangle(0, 0, Me.Width - 18 - 3, Me.Height)
                g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.TextKey), Me.Font, textBrush, rect, sf)
                textBrush.Dispose()
            End If

            g.Dispose()

            ' Raised above sibling controls on each repaint.
            Me.BringToFront()

            Dim oldImg As Image = Me.BackgroundImage
            Me.BackgroundImage = img
            ' As in the old path, the previous image is disposed only after the replacement is in
            ' place and only if it is a different object.
            If oldImg IsNot Nothing AndAlso oldImg IsNot img Then oldImg.Dispose()

            Me.ResumeLayout(False)
            Me.PerformLayout()

        Catch ex As Exception
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Try
    End Sub

#End Region
End Class

End Namespace
