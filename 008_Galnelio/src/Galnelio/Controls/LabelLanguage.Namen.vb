Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class LabelLanguage

        <System.ComponentModel.Browsable(False)> _
        Public Property TextOriginal As String

        <System.ComponentModel.Browsable(False)> _
        Public Property ForeColorOriginal As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property Resourcetext As String

        <System.ComponentModel.Browsable(False)> _
        Public Property TextDefault As String

        ''' <summary>Der Vorgabetext, wie TextDefault.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DefaultText As String
            Get
                Return Me.TextDefault
            End Get
            Set(ByVal value As String)
                Me.TextDefault = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextDeutsch As String

        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguageText As String

        <System.ComponentModel.Browsable(False)> _
        Public Property ToolTipLanguageText As String

        ''' <summary>Setzt den angezeigten Text.</summary>
        Public Sub setText(ByVal p_text As String)
            Me.Text = p_text
        End Sub

        ''' <summary>Der angezeigte Text, wie Text.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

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
        Public Property LanguageTag As String
            Get
                Return Me.TextKey
            End Get
            Set(ByVal value As String)
                Me.TextKey = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property LanguageKey As String
            Get
                Return Me.TextKey
            End Get
            Set(ByVal value As String)
                Me.TextKey = value
            End Set
        End Property


        Private m_ToolTip As System.Windows.Forms.ToolTip

        ''' <summary>Zeigt p_text als Tooltip der Beschriftung.</summary>
        Public Sub setToolTip(ByVal p_text As String)
            If m_ToolTip Is Nothing Then
                m_ToolTip = New System.Windows.Forms.ToolTip()
            End If
            m_ToolTip.SetToolTip(Me, p_text)
        End Sub


        ''' <summary>Der Zahlenwert, den die Beschriftung zeigt (gerechnet wird mit ihm als Zahl); leer, wenn sie keine Zahl zeigt (eine Beschriftung zeigt ihren übersetzten Text).</summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property nf As String
            Get
                Return If(IsNumeric(Me.Text), Me.Text, String.Empty)
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property TextLanguage As String

        ''' <summary>Der gezeigte Text (Wert) des Labels, wie Text.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ItemText As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ''' <summary>Der Schlüssel des Tooltips, wie die Designer ihn setzen: gehaltener Wert.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TooltipLanguage As String

    End Class

End Namespace
