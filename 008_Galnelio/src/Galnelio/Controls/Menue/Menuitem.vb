' Gives a menu item whose caption is looked up from a text key, both when the key is set and when
' setLanguage is called again. On construction the item adds itself to a shared list of
' language-aware controls and takes itself out when it is disposed.
Imports Galnelio.Wartung

Namespace Galnelio.Controls.Menue


    Partial Public Class MenuItem
        Inherits System.Windows.Forms.MenuItem
        Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

        Private m_textKey As String

        ''' <summary>
        ''' Re-reads the caption for the stored key, so the displayed text follows the current
        ''' language.
        ''' </summary>
        Public Sub setLanguage() Implements Sprache.IControlMultiLanguage.setLanguage, Language.IControlMultiLanguage.setLanguage
            MyBase.Text = Global.PVscout.Sprache.Sprache.getText(TextKey)
        End Sub

        Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
            Get
                Return Me.m_textKey
            End Get
            Set(ByVal value As String)
                ' Setting the key updates the caption at once, without waiting for setLanguage.
                Me.m_textKey = value
                MyBase.Text = Global.PVscout.Sprache.Sprache.getText(Me.m_textKey)
            End Set
        End Property

#Region " Windows Form Designer generated code "

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            AddHandler MyBase.Disposed, AddressOf Me.UserControlDisposed

            '5087: Sprachanpassung
            If TypeOf Me Is Language.IControlMultiLanguage Then
                Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
            End If

            DebuggerControls.setDebug(Me)
        End Sub

        ''' <summary>
        ''' Takes the item out of the shared list on disposal, so later language updates no longer
        ''' reach it.
        ''' </summary>
        Private Sub UserControlDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
            If TypeOf Me Is Language.IControlMultiLanguage Then
                Global.PVscout.Sprache.UiCtrlSprache.Remove(DirectCast(Me, Sprache.IControlMultiLanguage))
            End If
        End Sub

#End Region

    End Class


End Namespace
