Imports Galnelio

Partial Public Class FrmMain

    ''' <summary>
    ''' Höchstzahl der Einträge im Projektverlauf.
    ''' </summary>
    Public Function getMaxAnzahlProjektverlauf() As Integer
        Return ProjektverlaufListe.CountItemsMax
    End Function

    ''' <summary>
    ''' Ob der Projektverlauf angezeigt wird.
    ''' </summary>
    Public Function isProjektverlaufAnzeigen() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Leert das Menü der zuletzt geöffneten Projekte.
    ''' </summary>
    Public Sub leereProjektverlaufMenue()
        mIDateiProjektVerlauf.DropDownItems.Clear()
    End Sub

    ''' <summary>
    ''' Der Name der Projektdatei ohne Ordner, z.B. "Anlage.pvs" aus "C:\Projekte\Anlage.pvs".
    ''' </summary>
    Public Function getProjektdateiname(ByVal p_Datei As String) As String
        If String.IsNullOrEmpty(p_Datei) Then Return String.Empty
        Dim teile As String() = p_Datei.Split("\"c, "/"c)
        Return teile(teile.Length - 1)
    End Function

End Class
