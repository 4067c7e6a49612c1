Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class GroupBoxLanguage

        <System.ComponentModel.Browsable(False)> _
        Public Property Expandable As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property TextID As String
            Get
                Return Me.TextKey
            End Get
            Set(ByVal value As String)
                Me.TextKey = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property DrawBorder As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property BackgroundInWhite As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguage As String

        <System.ComponentModel.Browsable(False)> _
        Public Property Title As String

        <System.ComponentModel.Browsable(False)> _
        Public Property TitleColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property TitleImage As System.Drawing.Image

        <System.ComponentModel.Browsable(False)> _
        Public Property Value As String

        ''' <summary>DoubleBuffered, von außen setzbar (die Designer der Masken setzen es).</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Shadows Property DoubleBuffered As Boolean
            Get
                Return MyBase.DoubleBuffered
            End Get
            Set(ByVal value As Boolean)
                MyBase.DoubleBuffered = value
            End Set
        End Property

        Private m_ShowHeader As Boolean = True

        ''' <summary>Zeigt oder verbirgt die Kopfzeile (header).</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ShowHeader As Boolean
            Get
                Return m_ShowHeader
            End Get
            Set(ByVal value As Boolean)
                m_ShowHeader = value
                header.Visible = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextDeutsch As String

        <System.ComponentModel.Browsable(False)> _
        Public Property ParentPage As System.Windows.Forms.Control

    End Class

End Namespace
