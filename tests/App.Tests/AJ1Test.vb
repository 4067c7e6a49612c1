Imports System.Drawing
Imports Galnelio.Dachzeichnung
Imports Xunit

''' <summary>
''' Issues 12/13, Welle 16 (aj1): nach "Statik berechnen" der Menüleiste (wie X1Test) steht die Zeichnung in der
''' Gestellsystemebene (UserDachZeichnung.StatikAnpassen; RoofElemente.DachModus fragt die Erlaubnis des Dachs,
''' AllowNavigatToGSysAnsicht, die die Seite setzt), und ihre Zeichenroutine malt die gelegten Schienen des Systems
''' (Montageschienen des Rahmensystems MelvaTo_OneFitsAll).
''' </summary>
Public Class AJ1Test

    <Fact>
    Public Sub StatikBerechnen_ZeigtDieSchienenInDerGestellsystemebene()
        X1Test.StatikAufSatteldach(
            Sub(hauptfenster, seite)
                Dim dach = seite.Roof1.RoofElemente
                Assert.Equal(enumDachModus.GestellsystemEbene, dach.DachModus)

                ' die Schienen (punktierter schwarzer Rand) in einem Bild, wie UpdateRoofElemente sie malt
                Using bild As New Bitmap(900, 700), g = Graphics.FromImage(bild)
                    g.Clear(Color.White)
                    dach.DrawSchienen(g)
                    Dim schwarz = 0
                    For x = 0 To bild.Width - 1
                        If bild.GetPixel(x, dach.ListeSchienen(0).Top).ToArgb() = Color.Black.ToArgb() Then schwarz += 1
                    Next
                    Assert.True(schwarz > 50)
                End Using
            End Sub)
    End Sub

End Class
