Namespace Global.Galnelio.Sprache

    ''' <summary>
    ''' Hält die Bilder der Modulansichten, Schlüssel "Modul" &amp; Zellenmaterial &amp; Zellen &amp; ".png".
    ''' Ein fehlendes Bild liefert Nothing.
    ''' </summary>
    Public Class frmResources
        Public Shared ReadOnly imagelist1Editor As New ImageList()
    End Class

End Namespace
