' Splits one rail length into stock rails and, when a cut profile is set, one final cut piece.
' Callers first fill the shared field schienenListe with the available stock rails and zuschnitt
' with the cut profile or Nothing. getSchienenzuschnitt then sorts schienenListe longest first and
' takes rails from it greedily. getSchienenzuschnittALVAVEL ignores this shared state and repeats
' the preferred rail until the length is covered.
Imports Galnelio.Interface.Statik


Namespace Calnovia.Gestellsystem

Public Class SchienenzuschnittCalnovia

    ''' <summary>
    ''' Profile for the final cut-to-length piece; Nothing turns cutting off, and
    ''' getSchienenzuschnitt overwrites its Laenge_m and returns this same object.
    ''' </summary>
    Public Shared zuschnitt As IProfil
    ''' <summary>
    ''' Stock rails; must be set before getSchienenzuschnitt, which reorders this list in place.
    ''' </summary>
    Public Shared schienenListe As List(Of IProfil)

    ''' <summary>
    ''' Kalkuliert den Schienenzuschnitt
    ''' </summary>
    ''' <param name="p_Schiene"></param>
    ''' <param name="p_nurStangenWare">Wenn true, wird kein Zuschnitt verwendet, sondern nur Schienen aus der Schienenliste</param>
    ''' <param name="p_minLaenge_m">Minimale Restlänge eines Zuschnitts bei vorgegebenen Schienenlängen</param>
    ''' <param name="p_BevorzugteSchiene">Gewünschte Schienenlänge bei nicht vorhandenem Zuschnitt</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchienenzuschnitt(ByVal p_Schiene As IProfil, ByVal p_nurStangenWare As Boolean, ByVal p_minLaenge_m As Double, ByVal p_BevorzugteSchiene As IProfil) As List(Of IProfil)

        ' Longest first lets the For Each try long rails before short ones, and makes index 0 the
        ' longest and the last index the shortest for the fallback scan.
        sortiereSchienenListe()

        Dim NenngroesseGeschlossen As Double
        Dim listeSchienen As New List(Of IProfil)
        NenngroesseGeschlossen = CDbl(p_Schiene.Laenge_m)
        ' A length of zero or less returns an empty list. Example with stock 4.0 and 2.0 m,
        ' minimum 0.3 m, a cut profile and 7.0 m: 4.0 is taken (7.0 − 4.3 > 0) leaving 3.0, then
        ' 2.0 (3.0 − 2.3 > 0) leaving 1.0, then no rail fits and a 1.0 m cut piece ends the list.
        While NenngroesseGeschlossen > 0
            Dim istSchieneHinzugefuegt As Boolean = False
            For Each Schiene As IProfil In schienenListe
                ' With a cut profile, a rail is only taken if more than p_minLaenge_m stays for
                ' the cut; the test is strict, so an exact fit is not taken, and the margin also
                ' applies when p_nurStangenWare is set.
                If Not zuschnitt Is Nothing AndAlso NenngroesseGeschlossen - (CDbl(Schiene.Laenge_m) + p_minLaenge_m) > 0 Then
                    listeSchienen.Add(Schiene)
                    NenngroesseGeschlossen -= CDbl(Schiene.Laenge_m)
                    istSchieneHinzugefuegt = True
                    Exit For

                ElseIf zuschnitt Is Nothing AndAlso NenngroesseGeschlossen - CDbl(Schiene.Laenge_m) > 0 Then
                    ' Without a cut profile no margin is kept, but a rest equal to a rail length
                    ' still fails here and is covered by the fallback scan.
                    listeSchienen.Add(Schiene)
                    NenngroesseGeschlossen -= CDbl(Schiene.Laenge_m)
                    istSchieneHinzugefuegt = True
                    Exit For
                End If
            Next
            If Not istSchieneHinzugefuegt Then

                ' In stock-only mode the rest is covered by a whole stock rail instead, e.g. the
                ' 1.0 m rest above becomes the 2.0 m rail.
                If Not zuschnitt Is Nothing AndAlso Not p_nurStangenWare Then
                    'Jetzt soll der Zuschnitt folgen

                    Dim clnz As IProfil
                    clnz = zuschnitt
                    clnz.Laenge_m = CDec(NenngroesseGeschlossen)
                    listeSchienen.Add(clnz)
                    NenngroesseGeschlossen = 0
                Else

                    ' Without cutting, the shortest stock rail that covers the rest is added,
                    ' scanning from the short end. If none covers it, the longest is added and the rest continues.
                    Dim index As Integer
                    If schienenListe.Count > 0 Then
                        For index = (schienenListe.Count - 1) To 0 Step -1
                            If NenngroesseGeschlossen <= CDbl(schienenListe(index).Laenge_m) Then
                                listeSchienen.Add(schienenListe(index))
                                Exit For
                            End If
                        Next

                        ' Only a For loop that ran to its end without Exit For leaves index at -1,
                        ' which signals that no rail covers the rest.
                        If index < 0 Then
                            listeSchienen.Add(schienenListe(0))
                            NenngroesseGeschlossen -= CDbl(schienenListe(0).Laenge_m)
                        Else
                            NenngroesseGeschlossen = 0
                        End If
                    Else
                        ' With no stock rails at all, the input rail itself is returned as the
                        ' single piece.
                        listeSchienen.Add(p_Schiene)
                        NenngroesseGeschlossen = 0 ' Not found

                    End If

                End If
            End If
        End While
        Return listeSchienen
    End Function

    ''' <summary>
    ''' Kalkuliert den Schienenzuschnitt zu den bevorzugten Schienen 
    ''' </summary>
    ''' <param name="p_Schiene"></param>
    ''' <param name="p_nurStangenWare"></param> 
    ''' <param name="p_minLaenge_m"></param> 
    ''' <param name="p_BevorzugteSchiene"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchienenzuschnittALVAVEL(ByVal p_Schiene As IProfil, ByVal p_nurStangenWare As Boolean, ByVal p_minLaenge_m As Double, ByVal p_BevorzugteSchiene As IProfil) As List(Of IProfil)

        Dim listeSchienenFilter As New List(Of IProfil)
        Dim anzahlSchienenStuecke As Integer

        ' E.g. 7.0 m with a 4.0 m preferred rail gives Ceiling(1.75) = 2 entries, both the same
        ' preferred object; a length of zero gives an empty list.
        anzahlSchienenStuecke = CInt(Math.Ceiling(p_Schiene.Laenge_m / p_BevorzugteSchiene.Laenge_m)) 'aufrunden der Schienenstuecke
        For index As Integer = 0 To anzahlSchienenStuecke - 1
            listeSchienenFilter.Add(p_BevorzugteSchiene)
        Next

        Return listeSchienenFilter

    End Function

    Private Shared Sub sortiereSchienenListe()

        If schienenListe.Count < 2 Then
            Exit Sub
        Else
            ' The pairwise swap leaves each position holding the longest of the rails after it, so
            ' the copy ends in descending Laenge_m order.
            Dim _ListGrößenVorPermutierung() As IProfil = schienenListe.ToArray

            For indexListeVorPermutierung As Integer = 0 To schienenListe.Count - 1
                For indexListePermutierung As Integer = indexListeVorPermutierung + 1 To schienenListe.Count - 1
                    If _ListGrößenVorPermutierung(indexListeVorPermutierung).Laenge_m < _ListGrößenVorPermutierung(indexListePermutierung).Laenge_m Then
                        Dim _speicher As IProfil = _ListGrößenVorPermutierung(indexListeVorPermutierung)
                        _ListGrößenVorPermutierung(indexListeVorPermutierung) = _ListGrößenVorPermutierung(indexListePermutierung)
                        _ListGrößenVorPermutierung(indexListePermutierung) = _speicher
                    End If
                Next
            Next

            ' The same list instance is refilled rather than replaced, so the list the caller set
            ' now holds the sorted order.
            schienenListe.Clear()
            For indexVorPermutierung As Integer = 0 To _ListGrößenVorPermutierung.Length - 1
                schienenListe.Add(_ListGrößenVorPermutierung(indexVorPermutierung))
            Next
        End If


    End Sub

End Class

End Namespace
