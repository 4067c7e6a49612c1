' Gives a picture box language-dependent tooltips for the multi-language handling. The
' ToolTipTextNummer setter, the ToolTipText setter and setLanguage all end in setToolTip, which
' hands the control and the text to ModPVscout.SetToolTipConfig. The number-based paths resolve
' the stored number through Sprache.getText, so calling setLanguage after a language switch
' rebuilds the tooltip from ToolTipTextNummer. That also replaces any literal text set through
' ToolTipText.
Namespace Galnelio.Controls
Partial Public Class PictureBoxLanguage
    Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

    Private m_ToolTipTextNummer As String

    Public Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
        Me.setToolTip(Global.PVscout.Sprache.Sprache.getText(Me.ToolTipTextNummer))
    End Sub

    ''' <summary>
    ''' Always returns an empty string and discards assigned values; the tooltip key is kept in
    ''' ToolTipTextNummer instead.
    ''' </summary>
    Public Property TextKey() As String Implements Galnelio.Language.IControl.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    ''' <summary>
    ''' TextNummer des InfoTipps / QuickTip
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Galnelio")> _
    <System.ComponentModel.Description("TextNummer des InfoTipps / QuickTip")> _
    <System.ComponentModel.DefaultValue(GetType(String), "")> _
    Public Property ToolTipTextNummer() As String
        Get
            Return m_ToolTipTextNummer
        End Get
        Set(ByVal value As String)
            ' Unlike the plain PictureBox, a null or empty number is stored here and still passed
            ' to getText.
            m_ToolTipTextNummer = value
            Me.setToolTip(Global.PVscout.Sprache.Sprache.getText(value))
        End Set
    End Property

    ''' <summary>
    ''' Every tooltip path in this class goes through this method, so a derived control can override
    ''' it to change where tooltip text is applied.
    ''' </summary>
    Public Overridable Overloads Sub setToolTip(ByVal p_str As String)
        Global.ModPVscout.SetToolTipConfig(Me, p_str)
    End Sub

    ''' <summary>
    ''' Behandlung des Disposed-Eventes um das Control aus der Mehrsprachigkeit zu entfernen
    ''' </summary>
    Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(CType(Me, Galnelio.Language.IControlMultiLanguage))
        End If
    End Sub

    Private m_ToolTipText As String

    ''' <summary>Der Tooltip-Text; ein gesetzter Text wird als Tooltip gezeigt (setToolTip).</summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property ToolTipText As String
        Get
            Return m_ToolTipText
        End Get
        Set(ByVal value As String)
            m_ToolTipText = value
            ' Empty text is stored but does not clear or replace the tooltip that is currently
            ' shown.
            If Not String.IsNullOrEmpty(value) Then Me.setToolTip(value)
        End Set
    End Property

End Class
End Namespace
