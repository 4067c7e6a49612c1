Namespace Galnelio.Helper

    ''' <summary>
    ''' Pfade zusammensetzen, Ordner anlegen, kopieren und verschieben.
    ''' </summary>
    Public Module IO

        ''' <summary>
        ''' Setzt die Teile zu einem Pfad zusammen; leere Teile werden übergangen.
        ''' </summary>
        Public Function CombinePath(ByVal p_Teile As String()) As String
            Dim l_Pfad As String = String.Empty
            For Each l_Teil As String In p_Teile
                If String.IsNullOrEmpty(l_Teil) Then Continue For
                l_Pfad = If(l_Pfad.Length = 0, l_Teil, System.IO.Path.Combine(l_Pfad, l_Teil))
            Next
            Return l_Pfad
        End Function

        Public Function CombinePathAndFileName(ByVal p_Pfad As String, ByVal p_Dateiname As String) As String
            Return System.IO.Path.Combine(p_Pfad, p_Dateiname)
        End Function

        ''' <summary>
        ''' Setzt die Pfadteile (wie CombinePath) und den Dateinamen zu einem Dateipfad zusammen.
        ''' </summary>
        Public Function CombinePathAndFileName(ByVal p_Teile As String(), ByVal p_Dateiname As String) As String
            Return System.IO.Path.Combine(CombinePath(p_Teile), p_Dateiname)
        End Function

        ''' <summary>
        ''' Ob der Ordner besteht; mit p_Anlegen wird ein fehlender Ordner angelegt.
        ''' </summary>
        Public Function existsDirectory(ByVal p_Pfad As String, ByVal p_Anlegen As Boolean) As Boolean
            If System.IO.Directory.Exists(p_Pfad) Then Return True
            If Not p_Anlegen Then Return False
            System.IO.Directory.CreateDirectory(p_Pfad)
            Return True
        End Function

        ''' <summary>
        ''' Der Ordner der Hilfedateien, mit Trennzeichen am Ende (die Verbrauchsseite hängt den
        ''' Dateinamen der Lastgangvorlage direkt an): der Programmordner, wo auch die ReadMe liegt.
        ''' </summary>
        Public ReadOnly Property path_help_files As String
            Get
                Dim l_Ordner As String = AppDomain.CurrentDomain.BaseDirectory
                If l_Ordner.EndsWith(System.IO.Path.DirectorySeparatorChar) Then Return l_Ordner
                Return l_Ordner & System.IO.Path.DirectorySeparatorChar
            End Get
        End Property

        ''' <summary>
        ''' Legt den Inhalt p_Inhalt (eine Vorlage aus den Ressourcen, etwa eine Lastgangvorlage)
        ''' als Datei p_Ziel ab; eine Datei dort wird ersetzt. Geschrieben in der Codepage des
        ''' Systems, wie die Lastgang-Importvorlage der Verbrauchsseite (UserVerbrauch.5).
        ''' </summary>
        Public Sub DowndloadFile(ByVal p_Ziel As String, ByVal p_Inhalt As String)
            System.IO.File.WriteAllText(p_Ziel, p_Inhalt, System.Text.Encoding.Default)
        End Sub

        ''' <summary>
        ''' Verschiebt eine Datei; eine Datei am Ziel wird ersetzt.
        ''' </summary>
        Public Sub moveFile(ByVal p_Quelle As String, ByVal p_Ziel As String)
            Dim l_Ordner As String = System.IO.Path.GetDirectoryName(p_Ziel)
            If Not String.IsNullOrEmpty(l_Ordner) Then System.IO.Directory.CreateDirectory(l_Ordner)
            If System.IO.File.Exists(p_Ziel) Then System.IO.File.Delete(p_Ziel)
            System.IO.File.Move(p_Quelle, p_Ziel)
        End Sub

        ''' <summary>
        ''' Kopiert den Ordner mit seinen Unterordnern. Eine vorhandene Zieldatei wird nur mit
        ''' p_Ueberschreiben ersetzt, und dann nur, wenn p_Vollstaendig gesetzt oder die Quelle
        ''' neuer ist. p_Filter wählt die Dateien (leer: alle).
        ''' </summary>
        Public Sub copyDirectory(ByVal p_Quelle As String, ByVal p_Ziel As String, ByVal p_Ueberschreiben As Boolean, ByVal p_Vollstaendig As Boolean,
                                 ByVal p_Fortschritt As Object, ByVal p_Parameter As Object, ByVal p_Filter As String)
            If Not System.IO.Directory.Exists(p_Quelle) Then Exit Sub
            System.IO.Directory.CreateDirectory(p_Ziel)
            For Each l_Datei As String In System.IO.Directory.GetFiles(p_Quelle, If(String.IsNullOrEmpty(p_Filter), "*", p_Filter))
                Dim l_Ziel As String = System.IO.Path.Combine(p_Ziel, System.IO.Path.GetFileName(l_Datei))
                If System.IO.File.Exists(l_Ziel) Then
                    If Not p_Ueberschreiben Then Continue For
                    If Not p_Vollstaendig AndAlso System.IO.File.GetLastWriteTime(l_Datei) <= System.IO.File.GetLastWriteTime(l_Ziel) Then Continue For
                End If
                System.IO.File.Copy(l_Datei, l_Ziel, True)
            Next
            For Each l_Ordner As String In System.IO.Directory.GetDirectories(p_Quelle)
                copyDirectory(l_Ordner, System.IO.Path.Combine(p_Ziel, System.IO.Path.GetFileName(l_Ordner)), p_Ueberschreiben, p_Vollstaendig, p_Fortschritt, p_Parameter, p_Filter)
            Next
        End Sub

        ''' <summary>
        ''' Verschiebt den Inhalt des Ordners in den Zielordner und entfernt den leeren Quellordner.
        ''' </summary>
        Public Sub moveDirectory(ByVal p_Quelle As String, ByVal p_Ziel As String, ByVal p_Ueberschreiben As Boolean, ByVal p_Titel As String,
                                 ByVal p_Fortschritt As Object, ByVal p_Parameter As Object)
            If Not System.IO.Directory.Exists(p_Quelle) Then Exit Sub
            copyDirectory(p_Quelle, p_Ziel, p_Ueberschreiben, True, p_Fortschritt, p_Parameter, "")
            System.IO.Directory.Delete(p_Quelle, True)
        End Sub

        ''' <summary>
        ''' Löscht den Ordner, wenn er (mit p_Rekursiv: nach dem Löschen seiner leeren Unterordner)
        ''' leer ist.
        ''' </summary>
        Public Sub deleteEmptyDirectory(ByVal p_Pfad As String, ByVal p_Rekursiv As Boolean)
            If Not System.IO.Directory.Exists(p_Pfad) Then Exit Sub
            If p_Rekursiv Then
                For Each l_Ordner As String In System.IO.Directory.GetDirectories(p_Pfad)
                    deleteEmptyDirectory(l_Ordner, True)
                Next
            End If
            If System.IO.Directory.GetFileSystemEntries(p_Pfad).Length = 0 Then System.IO.Directory.Delete(p_Pfad)
        End Sub

    End Module

End Namespace
