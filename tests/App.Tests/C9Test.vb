Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Verbrauch (issue 11): der Jahresverbrauch der Verbrauchsseite, wie UserVerbrauch.4 ihn beim
''' Verlassen des Felds behandelt (vorher nicht im Build, das Feld hatte keinen Handler).
''' </summary>
Public Class C9Test

    ''' <summary>
    ''' Die Verbrauchsseite, wie die Navigation sie zeigt (ShowUserCtrl "Verbrauch"): ein neuer
    ''' Jahresverbrauch, beim Verlassen des Felds bestätigt (Ergebnisse zurücksetzen: Ja), markiert
    ''' das Projekt als geändert und geht beim Verlassen der Seite ans Projekt; abgelehnt (Nein)
    ''' steht der vorige Wert wieder im Feld.
    ''' </summary>
    <Theory>
    <InlineData(True, 5200.0)>
    <InlineData(False, 4000.0)>
    Public Sub Neuer_Jahresverbrauch_beim_Verlassen_des_Felds(p_Ja As Boolean, p_Erwartet As Double)
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 4000D
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("Verbrauch", False)
                Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                ModPVscout.g_projekt.Geaendert = False
                l_Seite.tbGesamtverbauchJahr.setValue(5200D)
                ' die Frage, ob die Ergebnisse zurückgesetzt werden (Knöpfe: Nein, Ja), beantworten
                Dim l_Timer As New Timer With {.Interval = 200}
                AddHandler l_Timer.Tick, Sub()
                                             Dim l_Frage = Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox)().FirstOrDefault()
                                             If l_Frage Is Nothing Then Return
                                             l_Timer.Stop()
                                             Dim l_Knoepfe = alleKnoepfe(l_Frage)
                                             l_Knoepfe(If(p_Ja, l_Knoepfe.Count - 1, 0)).PerformClick()
                                         End Sub
                l_Timer.Start()
                GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Seite.tbGesamtverbauchJahr.Controls.Find("txtValue", True)(0), {EventArgs.Empty})
                l_Timer.Dispose()
                Assert.True(ModPVscout.g_projekt.Geaendert)
                l_Seite.setDeaktiv()
                Assert.Equal(CDec(p_Erwartet), ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)
            End Using
        End Using
    End Sub

    Private Shared Function alleKnoepfe(ByVal p_Ctrl As Control) As List(Of Button)
        Dim l_Liste As New List(Of Button)
        For Each l_Ctrl As Control In p_Ctrl.Controls
            If TypeOf l_Ctrl Is Button Then l_Liste.Add(DirectCast(l_Ctrl, Button))
            l_Liste.AddRange(alleKnoepfe(l_Ctrl))
        Next
        Return l_Liste
    End Function

End Class
