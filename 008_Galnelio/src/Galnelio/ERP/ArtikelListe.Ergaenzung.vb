Namespace Galnelio.ERP

Partial Public Class ArtikelListe

    ''' <summary>
    ''' Setzt die übergebenen Artikel in die Liste: ein Artikel mit derselben Artikelnummer wird ersetzt,
    ''' die übrigen kommen hinzu (FrmInternetUpdate.5, Export der geänderten Artikel).
    ''' </summary>
    Public Sub updateArtikels(ByVal p_Artikel As List(Of ArtikelItem))
        Dim liste As New List(Of ArtikelItem)
        If Me.Artikel IsNot Nothing Then liste.AddRange(Me.Artikel)
        For Each neu As ArtikelItem In p_Artikel
            Dim index As Integer = liste.FindIndex(Function(a) a IsNot Nothing AndAlso a.MelvaToArtikelnummer = neu.MelvaToArtikelnummer)
            If index >= 0 Then
                liste(index) = neu
            Else
                liste.Add(neu)
            End If
        Next
        Me.Artikel = liste.ToArray()
    End Sub

End Class

End Namespace
