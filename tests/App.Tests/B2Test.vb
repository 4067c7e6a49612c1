Imports System.Reflection
Imports Xunit

''' <summary>
''' Verbrauch (issue 11): die Lastgangvorlage eines Jahres, wie die Verbrauchsseite sie ablegt.
''' </summary>
Public Class B2Test

    ''' <summary>
    ''' Die Verbrauchsseite, wie die Navigation sie zeigt (ShowUserCtrl "Verbrauch"): ein Klick auf
    ''' ihren Vorlagen-Knopf (btnHelp_Vorlage_Lastgang_Click) legt die mitgelieferte Vorlage des
    ''' gewählten Jahres (2015, My.Resources.daten_lastprofil2015, im Format des Lastgangimports) in
    ''' den Ordner der Hilfedateien (den Programmordner); vorher kam UserVerbrauch.3 nicht in den Build,
    ''' der Knopf war nie angelegt.
    ''' </summary>
    <Fact>
    Public Sub Lastgangvorlage_des_gewaehlten_Jahres()
        ' im Programmordner, auch wo dessen Name ohne Trennzeichen endet (wie unter dem Testlauf)
        Dim l_Datei As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Galnelio.Sprache.Sprache.getText(67446) & "2015" & Galnelio.Sprache.Sprache.getText(209557))
        Using l_Start As New W18Start()
            Try
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Verbrauch", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                    l_Seite.uctrlVerbrauch_Jahr.Value = 2015
                    GetType(System.Windows.Forms.Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Seite.btnHelp_Vorlage_Lastgang, {EventArgs.Empty})
                End Using
                Dim l_Zeilen As String() = System.IO.File.ReadAllLines(l_Datei, System.Text.Encoding.Default)
                Assert.Equal("Profil;H0", l_Zeilen(0))
                Assert.StartsWith("01.01.2015;", l_Zeilen(3))
            Finally
                System.IO.File.Delete(l_Datei)
            End Try
        End Using
    End Sub

End Class
