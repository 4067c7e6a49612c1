Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

    ''' <summary>
    ''' Die Schrift der Listen des Dialogs: die Listenschrift des Programmstils.
    ''' </summary>
    Private Function getFontListView() As System.Drawing.Font
        Return CType(Style.Font.ListView.getListViewFont(), System.Drawing.Font)
    End Function

End Class
