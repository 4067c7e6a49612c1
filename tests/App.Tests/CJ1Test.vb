Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issues 14-18, Welle 18 (cj1): das Dach, das die Seite "Spitzenleistung" zeichnet, ist das Dach des neuen Projekts (es hatte die
''' ID -1 neben dem leeren Projektdach, und seine Stückliste legte die Module unter Dach -1 ab, wo die Gestellliste (-1, -1) sie
''' ersetzte: CA1Test sieht die Modulzeile); die Dachauswahl legt neue Dächer und Kopien unter neuen Nummern an (NummerIntern).
''' </summary>
Public Class CJ1Test

    ''' <summary>
    ''' Das Flachdach der Seite (AM1Test.AufDemDach) ist das einzige Dach des Projekts, mit dessen Nummer; in der Dachauswahl gibt
    ''' "Dach anlegen" ein zweites Dach mit neuer Nummer, das gewählt ist, und Kopieren ein drittes (vorher bekam jedes die ID -1,
    ''' und das zweite scheiterte an der doppelten ID).
    ''' </summary>
    <Fact>
    Public Sub Daecher_der_Seite_und_der_Dachauswahl_haben_eigene_Nummern()
        AM1Test.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True, Sub(dialog)
                                                                       End Sub,
            Sub(hauptfenster, seite, dach)
                Dim l_Daecher = ModPVscout.g_projekt.Daecherliste
                Assert.Same(dach, l_Daecher.Single())
                Assert.NotEqual(-1, dach.ID)

                ' "Dach anlegen" und "Kopieren" der Dachauswahl (UserDachAuswahl.btnDachAnlegen_Click, copyRoof)
                Dim l_Neu = ModPVscout.neuesDachErstellen("Garage")
                Assert.Equal(2, l_Daecher.Count)
                Assert.Same(l_Neu, ModPVscout.getAktuellesDach())
                ModPVscout.kopiereDach(l_Neu)
                Assert.Equal(3, l_Daecher.Select(Function(d) d.ID).Where(Function(i) i <> -1).Distinct().Count())
            End Sub)
    End Sub

End Class
