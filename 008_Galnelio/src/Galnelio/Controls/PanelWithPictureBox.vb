' A Panel whose surface is covered by PictureBox1: background image and layout are read from and
' written to that picture box, and the Size setter stretches it over the whole panel. Clicks on
' the picture box are raised again as the panel's own Click. The panel's color comes from the
' group-box style in the constructor and otherwise from setMyBaseBackColor.
Imports Galnelio.Berechnung

Namespace Galnelio.Controls
<System.ComponentModel.DefaultEvent("Click")> _
Public Partial Class PanelWithPictureBox
    Inherits Panel
#Region "Variablen"

    ''' <summary>
    ''' Shadows the inherited Click so that subscribers receive the clicks forwarded from
    ''' PictureBox1.
    ''' </summary>
    Public Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' Initialisiert eine neue Instanz der Klasse  
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        ' Writes MyBase.BackColor directly, because the shadowed BackColor property does not pass
        ' values on.
        MyBase.BackColor = Style.Color.GroupBox.getGroupBoxBackcolor()

    End Sub

#End Region

    <System.ComponentModel.Category("Galnelio"), _
     System.ComponentModel.Description("TabStop aktiviert?"), _
     System.ComponentModel.Browsable(True), _
     System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Shadows Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal value As Boolean)
            MyBase.TabStop = value
        End Set
    End Property

    Public Overrides Property BackgroundImage() As Image
        Get
            Return Me.PictureBox1.BackgroundImage
        End Get
        Set(ByVal value As Image)
            Me.PictureBox1.BackgroundImage = value
        End Set
    End Property

    Public Overrides Property BackgroundImageLayout() As ImageLayout
        Get
            Return Me.PictureBox1.BackgroundImageLayout
        End Get
        Set(ByVal value As ImageLayout)
            Me.PictureBox1.BackgroundImageLayout = value
        End Set
    End Property
    Public Shadows Property Size() As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            ' Pins the picture box to the origin with the panel's size, so a Size of 120x40 gives
            ' a 120x40 picture box at (0,0); setting Size through a Panel-typed reference skips
            ' this, since Shadows is not virtual.
            PictureBox1.Location = New Point(0, 0)
            PictureBox1.Size = value
            MyBase.Size = value
        End Set
    End Property

    Public Shadows Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
        End Set
    End Property
    Public Overloads Sub setMyBaseBackColor(ByVal p_color As Color)
        MyBase.BackColor = p_color
    End Sub


#Region "Controls"

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Passes Me as sender, so handlers see the panel, not the picture box.
        RaiseEvent Click(Me, e)
    End Sub

    Private Sub PanelWithBackgroundImage_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Puts each newly added child in front of earlier ones, so later controls stay visible
        ' above the picture box.
        e.Control.BringToFront()
    End Sub

#End Region
End Class
End Namespace
