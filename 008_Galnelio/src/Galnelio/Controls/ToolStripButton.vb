' A ToolStripButton whose caption comes from a language key: assigning TextKey stores the key and
' looks up the caption through Sprache.getText, and setLanguage repeats that lookup when called
' later. The constructor adds the button to UiCtrlSprache, and the Disposed handler removes it
' again.
Imports PVscout.Sprache

Namespace Galnelio.Controls

	''' <summary>
	''' A ToolStripButton which triggers language handling for components
	''' </summary>
	''' <remarks>Must be implemented if code is used inside a UserControl</remarks>
	Public Class ToolStripButton
		Inherits System.Windows.Forms.ToolStripButton
		Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage


#Region "handle language changes"
		Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
			MyBase.Text = Global.PVscout.Sprache.Sprache.getText(m_TextKey)
		End Sub

		Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
			Get
				Return m_TextKey
			End Get
			Set(ByVal value As String)
				m_TextKey = value

				' Looks up the text straight away, so the new key's caption shows without waiting
				' for the next setLanguage call.
				setLanguage()
			End Set
		End Property
		Private m_TextKey As String
#End Region


		Public Sub New()
			MyBase.New()

			If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
				Global.PVscout.Sprache.UiCtrlSprache.Add(Me)
			End If
		End Sub


		''' <summary>
		''' Assigned values are discarded, so the caption changes only through TextKey or
		''' setLanguage.
		''' </summary>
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
