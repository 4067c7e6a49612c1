' Part of a user control: its language refresh runs the base refresh and then passes the control
' to Dic.MultiLanguage.setSystemOption, and it answers the main-frame navigation interface with
' False for showMenuItemMehrereDaecher.
Namespace GUI.Auslegung
    Partial Class UserFilterWechselrichter
        Inherits Galnelio.UserControl

        Public Overrides Sub setLanguage()
            MyBase.setLanguage()
            Dim numberColumn As Integer = Int32.MinValue
            ' A Nothing selection collection counts as zero selected items.
            If Me.listWechselrichter.SelectedItems Is Nothing Then
                numberColumn = 0
            Else
                numberColumn = Me.listWechselrichter.SelectedItems.Count
            End If
            Dim ItemList As New List(Of String)
            If Me.listWechselrichter.Items IsNot Nothing Then
                ' Only checked items add their Text, in list order; an empty or Nothing item list
                ' leaves ItemList empty.
                For Each item As ListViewItem In Me.listWechselrichter.Items
                    If item.Checked Then
                        ItemList.Add(item.Text)
                    End If
                Next
            End If
            Call Dic.MultiLanguage.setSystemOption(Me)
        End Sub

        Public Overloads Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
            Return False
        End Function

    End Class
End Namespace
