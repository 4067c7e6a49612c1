''' <summary>
''' Anwender Control mit Start-Button für die Suche in einer Liste von Artikeln 
''' (abhängig von Programmteil).
''' Die für diese Liste auszuführende Suche muss in einem neuen Event des Controls 
''' ausgelöst werden.
''' </summary>
''' <remarks></remarks>
Partial Public Class UserpartArtikelsuche
    Inherits Galnelio.UserControl

#Region "Öffentliche Methoden"
    ''' <summary>
    ''' Gibt das aktuell vom Anwender eingegebene Suchobjekt zurück.
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function getSuchobjekt() As String
        Return Me.tb_Suchobjekt.Text

    End Function

    ''' <summary>
    ''' Gibt die in p_Artikelliste enthaltenen Artikel zurück, die mit dem Suchobjekt 
    ''' "in Verbindung stehen".
    ''' </summary>
    ''' <param name="p_Artikelliste">List(of Artikel)</param>
    ''' <returns>List(of Artikel)</returns>
    ''' <remarks></remarks>
    Public Function Suche(ByVal p_Artikelliste As List(Of Galnelio.Artikel.Artikel)) As List(Of Galnelio.Artikel.Artikel)
        Dim result As New List(Of Galnelio.Artikel.Artikel)
        ' Both sides are upper-cased so the match ignores case. The text is not trimmed, so a
        ' search of only spaces still filters.
        Dim strSuchobjekt As String = Me.getSuchobjekt().ToUpper()
        'Wenn der String zum Suchen leer ist, wird die gesamte Liste zurückgegeben
        If strSuchobjekt = String.Empty Then
            ' This returns the caller's own list, not a copy, so changes to the result also change
            ' the input.
            Return p_Artikelliste
        End If
        For Each objArtikel As Galnelio.Artikel.Artikel In p_Artikelliste
            'Alle Werte in verschiedenen Variablen speichern, in verschiedene Objekte 
            'vllt. unnötiger (Zeit gehts dann später los(KeinObjekt-NullexceptionCatch))
            Dim strObjektname As String = objArtikel.getBeschreibung1().ToUpper()
            Dim strObjektname2 As String = objArtikel.getBeschreibung2().ToUpper()
            Dim strObjektHersteller As String = objArtikel.Hersteller.ToUpper()
            Dim strObjektnummer As String = objArtikel.Artikelnummer.ToUpper()
            ' An article matches if the text occurs anywhere in any of the four fields.
            If strObjektname.Contains(strSuchobjekt) OrElse
               strObjektname2.Contains(strSuchobjekt) OrElse
               strObjektHersteller.Contains(strSuchobjekt) OrElse
               strObjektnummer.Contains(strSuchobjekt) Then

                result.Add(objArtikel)
            End If
        Next

        ' Matches keep the input order in a new list.
        Return result

    End Function
#End Region

End Class
