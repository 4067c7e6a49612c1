' Supplies the list view's fixed active back colour and fore colour through shared functions,
' without any stored state.
Namespace Style.Color
Public Class Listview

#Region "Properties"

    Public Shared Function getListViewAktiveBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    Public Shared Function getListViewForeColor() As System.Drawing.Color
        Return Drawing.Color.Black
    End Function

#End Region

End Class
End Namespace
