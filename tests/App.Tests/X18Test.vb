Imports Xunit

''' <summary>
''' Das Hauptfenster im laufenden Programm, wie der Anwender Warenkorb und Stückliste erreicht.
''' </summary>
Public Class X18Test

    ''' <summary>
    ''' Die Registerkarten der Schritte bringen sich beim Zeichnen nach vorn; der Inhaltsbereich
    ''' (Unternavigation und Seiten) liegt trotzdem unter ihnen und nicht verdeckt hinter ihnen
    ''' (vorher dockte er vor ihnen und begann an ihrer Oberkante).
    ''' </summary>
    <Fact>
    Public Sub InhaltsbereichBeginntUnterDenRegisterkarten()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.Show()
                l_Hauptfenster.Size = New System.Drawing.Size(1270, 1000)
                System.Windows.Forms.Application.DoEvents()

                Dim l_Karten As System.Drawing.Rectangle = l_Hauptfenster.navRegisterkarten.RectangleToScreen(l_Hauptfenster.navRegisterkarten.ClientRectangle)
                Dim l_Unternavigation As System.Drawing.Rectangle = l_Hauptfenster.navUserSubNavContainer.RectangleToScreen(l_Hauptfenster.navUserSubNavContainer.ClientRectangle)
                Assert.True(l_Karten.Height > 0)
                Assert.Equal(l_Karten.Bottom, l_Unternavigation.Top)
            End Using
        End Using
    End Sub

End Class
