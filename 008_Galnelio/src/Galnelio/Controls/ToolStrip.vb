Imports PVscout.Sprache


Namespace Galnelio.Controls

	''' <summary>
	''' A ToolStrip which triggers language handling for components
	''' </summary>
	''' <remarks>Must be implemented if code is used inside a UserControl</remarks>
	Public Class ToolStrip
		Inherits System.Windows.Forms.ToolStrip
		Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage


#Region "handle language changes"
		Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
			'set language of all components
			Dim item As ToolStripItem

			If Me.Items Is Nothing OrElse Me.Items.Count <= 0 Then
				Return
			End If

			'UserControls and Components
			For Each item In Me.Items
				' Only items implementing Galnelio.Language.IControlMultiLanguage are refreshed;
				' other items keep their current text.
				If TypeOf item Is Galnelio.Language.IControlMultiLanguage Then DirectCast(item, Galnelio.Language.IControlMultiLanguage).setLanguage()
			Next
		End Sub


		'is just used to be able to load components from the toolstrip
		Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey 'for correct language assignment
			Get
				' The strip has no caption key of its own; the getter always returns empty and the
				' setter discards the value.
				Return String.Empty
			End Get
			Set(ByVal value As String)
			End Set
		End Property

#End Region


		Public Sub New()
			MyBase.New()

			If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
				' Registration lets the language service reach this strip; the Disposed handler
				' removes it again.
				Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
			End If
		End Sub


		Public Overloads Property Text() As String
			Get
				Return MyBase.Text
			End Get
			Set(ByVal value As String)
			End Set
		End Property


		Private Sub UserControlDisposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
			If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
		End Sub
	End Class
End Namespace
