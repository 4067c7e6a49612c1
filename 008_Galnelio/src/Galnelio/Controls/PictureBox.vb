' Extends the Windows Forms picture box with a tooltip chosen by text number. Setting
' ToolTipTextNummer stores the number, looks up its text through Sprache.getText and passes the
' control and that text to ModPVscout.SetToolTip.
Namespace Galnelio.Controls
Partial Public Class PictureBox
    Inherits System.Windows.Forms.PictureBox

    Private m_ToolTipTextNummer As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' TextNummer des InfoTipps / QuickTip
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Description("TextNummer des InfoTipps / QuickTip")> _
    <System.ComponentModel.DefaultValue(GetType(Object), Nothing)> _
    <System.ComponentModel.Category("Galnelio")> _
    Public Property ToolTipTextNummer() As String
        Get
            Return m_ToolTipTextNummer
        End Get
        Set(ByVal value As String)
            ' A null or empty number is ignored, so the previous number and tooltip stay in place.
            If String.IsNullOrEmpty(value) Then Return
            m_ToolTipTextNummer = value
            Global.ModPVscout.SetToolTip(Me, Global.PVscout.Sprache.Sprache.getText(value))
        End Set
    End Property

End Class
End Namespace
