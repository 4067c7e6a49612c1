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

                ' "Dach anlegen" und "Kopieren" in der Dachauswahl
                hauptfenster.ShowUserCtrl("userDachAuswahl1", False)
                Dim l_Auswahl = DirectCast(hauptfenster.AktivesModul, UserDachAuswahl)
                l_Auswahl.tbDachname.TextKeyValue = "Garage"
                ' die Nachfrage (das Projekt hat eine Auslegung): Ja
                Using l_Nachfrage As New Timer With {.Interval = 200}
                    AddHandler l_Nachfrage.Tick, Sub()
                                                     For Each l_Knopf In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot hauptfenster).SelectMany(Function(f) f.Controls.OfType(Of Button)()).Where(Function(b) b.Text = "Yes").ToList()
                                                         l_Knopf.PerformClick()
                                                     Next
                                                 End Sub
                    l_Nachfrage.Start()
                    l_Auswahl.btnDachAnlegen.PerformClick()
                    Dim l_Neu = l_Daecher.getDachzeichnung("Garage")
                    Assert.Equal(2, l_Daecher.Count)
                    Assert.Same(l_Neu, ModPVscout.getAktuellesDach())
                    Dim l_Element = l_Auswahl.flpDachauswahl.Controls.OfType(Of UserDachAuswahlelement)().Single(Function(e) e.roof Is l_Neu)
                    GetType(UserDachAuswahlelement).GetMethod("btnCopy_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Element, New Object() {Nothing, EventArgs.Empty})
                End Using
                Assert.Equal(3, l_Daecher.Select(Function(d) d.ID).Where(Function(i) i <> -1).Distinct().Count())
            End Sub)
    End Sub

End Class
