' Combo box that applies a house style: the constructor sets a default back color, and in the
' alternate design it also sets the font and colors. While the control is enabled, gaining or
' losing focus restores the default back color. The enabled-state handler detaches those focus
' handlers while the control is disabled. The shadowed color and font properties ignore
' assignment.
Namespace Galnelio.Controls
Public Class ComboBox
	Inherits System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.BackColor = Style.Color.ComboBox.getComboBoxDefaultBackColor
        ' In the alternate design, the back color set above is replaced by a fixed light gray, and
        ' the foreground ends up black.
        If ModStyleVerwaltung.PVscout20Design Then
            MyBase.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
            MyBase.ForeColor = Global.ModPVscout.c_FirmenEinstellungen.farbeinstellungen.RegKartenDefaultForeColor
            MyBase.ForeColor = Color.Black
            MyBase.BackColor = Color.FromArgb(245, 245, 245)
        End If
    End Sub

    Private Sub ComboBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Both focus handlers reset to the same default, so any other back color is lost on each
        ' focus change.
        If Me.Enabled Then
            MyBase.BackColor = Style.Color.ComboBox.getComboBoxDefaultBackColor
        End If
    End Sub

    Private Sub ComboBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        If Me.Enabled Then
            MyBase.BackColor = Style.Color.ComboBox.getComboBoxDefaultBackColor
        End If
    End Sub

    Private Sub ComboBox_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' While detached, a disabled control keeps whatever back color it has until it is enabled
        ' again.
        If Not Me.Enabled Then
            RemoveHandler Me.GotFocus, AddressOf ComboBox_GotFocus
            RemoveHandler Me.LostFocus, AddressOf ComboBox_LostFocus
        Else
            AddHandler Me.GotFocus, AddressOf ComboBox_GotFocus
            AddHandler Me.LostFocus, AddressOf ComboBox_LostFocus
        End If
    End Sub

    ''' <summary>
    ''' The setter discards the value, so assigning through a reference of this type leaves the
    ''' color unchanged.
    ''' </summary>
    Public Shadows Property Backcolor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    ''' <summary>
    ''' This is the public way to change the foreground here, since the Forecolor setter ignores its
    ''' value.
    ''' </summary>
    Public Sub setForecolor(ByVal p_color As Color)
        MyBase.ForeColor = p_color
    End Sub

    Public Shadows Property Forecolor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
        End Set
    End Property
    Public Shadows Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
        End Set
    End Property

    ''' <summary>
    ''' gibt alle Item als System.Object[]-Array zurück. Zum Sortieren
    ''' </summary>
    ''' <returns>Ein System.Object[]-Array mit allen Items des Controls.</returns>
    Protected Function getItems() As Object()
        Dim items_object As System.Collections.ArrayList
        items_object = New ArrayList()
        ' Items are copied in current list order, and an empty list yields an empty array.
        For i As Int32 = 0 To Me.Items.Count - 1
            items_object.Add(Me.Items.Item(i))
        Next
        getItems = items_object.ToArray(GetType(Object))
    End Function
End Class
End Namespace
