Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Internet-Update (issue 21): der Dialog, den Hilfe > Internetupdate öffnet (ModPVscout.24 performUpdate),
''' mit den Steuerelementen seines Designers (Kästchen, Start, Fortschritt, Protokoll) und den Arbeiten
''' im Hintergrund, die Start anwirft.
''' </summary>
Public Class H1Test

    Private Shared Function neuerDialog() As FrmInternetUpdate
        ' wie performUpdate ihn anlegt: Programm-, Datenbank- und Standortupdate angeboten
        Return New FrmInternetUpdate(Nothing, "", Nothing, "", "", "", True, "", True, True, "")
    End Function

    Private Shared Sub warteBisLaufEndet(ByVal p_Dialog As FrmInternetUpdate)
        Dim ende As Date = Date.Now.AddSeconds(30)
        While p_Dialog.DialogResult <> DialogResult.Cancel AndAlso Date.Now < ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Nach Updates sehen (Datenbanken): erst das angehakte Kästchen gibt Start frei; der Lauf endet ohne
    ''' Fehler mit "keine Änderungen" im Protokoll, voller Fortschrittsanzeige, und der Dialog gibt Abbrechen.
    ''' </summary>
    <Fact>
    Public Sub Datenbanklauf_meldet_keine_Aenderungen()
        Using l_Start As New W18Start(), dlg As FrmInternetUpdate = neuerDialog()
            dlg.Show()
            Assert.False(dlg.cCmdStart.Enabled)
            dlg.cChkCatalog.Checked = True
            Assert.True(dlg.cCmdStart.Enabled)

            dlg.cCmdStart.PerformClick()
            warteBisLaufEndet(dlg)

            Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
            Assert.Contains("NOCHANGES", dlg.cRTbExt.Text)
            Assert.Equal(100, dlg.cPbCatalog.Value)
        End Using
    End Sub

    ''' <summary>
    ''' Solange eine Arbeit läuft (das Programmupdate wartet zuerst eine Sekunde), lässt sich der Dialog
    ''' nicht schließen; nach dem Lauf schon.
    ''' </summary>
    <Fact>
    Public Sub Schliessen_waehrend_des_Laufs_abgelehnt()
        Using l_Start As New W18Start(), dlg As FrmInternetUpdate = neuerDialog()
            dlg.Show()
            dlg.cChkProgram.Checked = True
            dlg.cCmdStart.PerformClick()

            dlg.Close()
            Assert.True(dlg.Visible)

            warteBisLaufEndet(dlg)
            dlg.Close()
            Assert.False(dlg.Visible)
        End Using
    End Sub

End Class
