' Gives a PictureBox multi-language tooltip support and forwards its image to the child pImage,
' which it keeps sized to cover the whole control. A tooltip text number is resolved through
' Sprache.getText and applied via setToolTip, both when the number is set and again whenever
' either language interface calls setLanguage. Background image, layout and size are passed on to
' pImage, and clicks on pImage come back out as this control's own Click event. Any control added
' as a child is brought to the front.
Imports PVscout.Sprache

Namespace Galnelio.Controls
    <System.ComponentModel.DefaultEvent("Click")> _
      Public Class PanelWithPictureBoxLanguage
        Inherits System.Windows.Forms.PictureBox
        Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

#Region "Language"
        'Sprachdatei setzen
        Public Sub setLanguage()
            'nur das setzen, was logischerweise nicht aus Toolbox bzw. Designer veraendert wurde. sonst wird diese Aenderung zur Laufzeit des Designers wieder ueberschrieben!
            Me.setToolTip(Global.PVscout.Sprache.Sprache.getText(Me.ToolTipTextNummer))

            Return
        End Sub
        ''' <summary>
        ''' Both private implementations lead to the one public setLanguage, so a language pass
        ''' through either interface only refreshes the tooltip.
        ''' </summary>
        Private Sub setLanguageInterface() Implements Language.IControlMultiLanguage.setLanguage 'damit kann das Control hier in der runden Klammer als Typ angegeben werden: z.B. setLanguage(Of TextBox)(etc...
            Me.setLanguage()
        End Sub
        Private Sub setLanguageSpracheInterface() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage 'nicht Public, weil es sonst im Quellcode eingeblendet wird
            Me.setLanguage()
        End Sub
        Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey  'wichtig fuer Funktion: PVscout.Sprache.setLanguage(Control)
            Get
                ' TextKey always returns an empty string and drops any value assigned, so the
                ' tooltip is the only text this control translates.
                Return String.Empty
            End Get
            Set(ByVal value As String)
            End Set
        End Property
#End Region

#Region "Properties"

        <System.ComponentModel.Category("Galnelio")> _
<System.ComponentModel.Description("TextNummer des InfoTipps / QuickTip")> _
<System.ComponentModel.Browsable(True)> _
        <System.ComponentModel.DefaultValue(GetType(String), "")> _
        Public Property ToolTipTextNummer() As String
            Get
                Return m_ToolTipTextNummer
            End Get
            Set(ByVal value As String)
                ' The number is stored so that setLanguage can look it up again after a language
                ' change.
                m_ToolTipTextNummer = value
                ' Resolving the number right away keeps the tooltip current in the designer as
                ' well as at runtime.
                Me.setToolTip(Global.PVscout.Sprache.Sprache.getText(value))
            End Set
        End Property
        Private m_ToolTipTextNummer As String


        ''' <summary>
        ''' This event shadows PictureBox.Click and is raised only from pImage's click handler, with
        ''' this control as sender.
        ''' </summary>
        Public Event Click(ByVal sender As Object, ByVal e As System.EventArgs)

        <System.ComponentModel.DefaultValue(GetType(Boolean), "False"), _
       System.ComponentModel.Browsable(True), _
       System.ComponentModel.Description("TabStop aktiviert?"), _
       System.ComponentModel.Category("Galnelio")> _
        Public Shadows Property TabStop() As Boolean
            Get
                Return MyBase.TabStop
            End Get
            Set(ByVal value As Boolean)
                MyBase.TabStop = value
            End Set
        End Property

#Region "Nur als Browsable(false) um Editor nicht zu laden"


        ''' <summary>
        ''' The image is stored on pImage, not on this PictureBox, so what shows comes from the
        ''' child.
        ''' </summary>
        Public Overrides Property BackgroundImage() As Image
            Get
                Return Me.pImage.BackgroundImage
            End Get
            Set(ByVal value As Image)
                Me.pImage.BackgroundImage = value
            End Set
        End Property

        Public Overrides Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
            Get
                Return Me.pImage.BackgroundImageLayout
            End Get
            Set(ByVal value As System.Windows.Forms.ImageLayout)
                Me.pImage.BackgroundImageLayout = value
            End Set
        End Property

        Public Shadows Property Size() As System.Drawing.Size
            Get
                Return MyBase.Size
            End Get
            Set(ByVal value As System.Drawing.Size)
                ' Pinning pImage at (0,0) with the same size keeps it covering the control;
                ' setting Size to 32x32 makes pImage 32x32 at the origin.
                Me.pImage.Location = New System.Drawing.Point(0, 0) 'icon in triangle als Maske
                Me.pImage.Size = value
                MyBase.Size = value
            End Set
        End Property


        Public Shadows Property BackColor() As System.Drawing.Color
            Get
                Return MyBase.BackColor
            End Get
            Set(ByVal value As System.Drawing.Color)

            End Set
        End Property
        ''' <summary>
        ''' This writes the base color directly, because the shadowing BackColor property's setter
        ''' stores nothing.
        ''' </summary>
        Public Sub setMyBaseBackColor(ByVal p_color As Drawing.Color)
            MyBase.BackColor = p_color
        End Sub
#End Region

#End Region

#Region "Methoden"
        Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pImage.Click
            RaiseEvent Click(Me, e)
        End Sub

        Private Sub PanelWithBackgroundImage_ControlAdded(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
            ' Each added child is drawn above the children added before it.
            e.Control.BringToFront()
        End Sub

        ''' <summary>
        ''' EventHandling: Im Gegensatz zum TANQFreunTooltip wird dieses Verhalten nicht non-static-private Property
        ''' gespeichert, sondern ist in PVscout.ModPVscout.m_htblControlsToolTip abgelegt.
        ''' <seealso cref="ModPVscout.SetToolTipConfig"/>
        ''' </summary>
        ''' <param name="p_str"></param>
        ''' <remarks></remarks>
        Public Overridable Shadows Sub setToolTip(ByVal p_str As String)
            ' ToolTipTextNummer and setLanguage both go through here, so how tooltips are stored
            ' is decided in SetToolTipConfig alone.
            Global.ModPVscout.SetToolTipConfig(Me, p_str)
        End Sub

        Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As System.EventArgs)

            ' The control is removed from UiCtrlSprache only when it implements
            ' Galnelio.Language.IControlMultiLanguage.
            If (TypeOf (Me) Is Galnelio.Language.IControlMultiLanguage) Then
                Global.PVscout.Sprache.UiCtrlSprache.Remove(Me) 'Control aus Liste entfernen, der die Texte zugewiesen werden
            End If
        End Sub
#End Region

    End Class

End Namespace
