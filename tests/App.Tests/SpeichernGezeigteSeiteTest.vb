Imports System.Reflection
Imports Galnelio.Helper.XML
Imports Xunit

''' <summary>
''' Datei > Speichern (FrmMain.mIDateiProjektSpeichern_Click, SaveProject mit saveMainFrame): die Seite, die gezeigt
''' wird, gibt ihre Werte ans Projekt, wie beim Verlassen; eine verlassene (geleerte) Seite speichert nicht.
''' </summary>
Public Class SpeichernGezeigteSeiteTest

    ''' <summary>
    ''' 50° N, 10° O und UTC+1 auf der gezeigten Standortseite eingetragen und gespeichert: die Datei hält sie (vorher
    ''' 0 / 0 / 0, gespeichert wurde die erste Seite des Inhaltsbereichs, und SaveMe schrieb keine Koordinaten).
    ''' </summary>
    <Fact>
    Public Sub Koordinaten_der_gezeigten_Standortseite_in_der_Datei()
        Dim l_Projekt As Projekt = speichereNach(Sub(p_Hauptfenster)
                                                     p_Hauptfenster.ShowUserCtrl("Standort", False)
                                                     Dim l_Seite = Assert.IsType(Of UserStandort)(p_Hauptfenster.m_userFrame.SelectedElement)
                                                     l_Seite.labBreitengrad.schreibeValue("50")
                                                     l_Seite.labLaengengrad.schreibeValue("10")
                                                     l_Seite.labZeitzone.schreibeValue("1")
                                                 End Sub, Nothing)
        Assert.Equal({50.0F, 10.0F}, {l_Projekt.Standort.GeoBreite_grad, l_Projekt.Standort.GeoLaenge_grad})
        Assert.Equal(1, l_Projekt.Standort.ZeitZone)
    End Sub

    ''' <summary>
    ''' Die Wirtschaftlichkeitsseite gezeigt und zur Übersicht verlassen (setDeaktiv leert ihre Kredite), dann gespeichert: kein
    ''' Fehler im Protokoll (vorher speicherte die zuletzt gezeigte Seite, die speichern kann: eine NullReferenceException aus
    ''' ihrem SaveMe), und die Datei steht, wo sie gewählt ist (vorher setzte das Verlassen, setName, den Dateinamen ohne Pfad).
    ''' </summary>
    <Fact>
    Public Sub Verlassene_Wirtschaftlichkeitsseite_speichert_ohne_Fehler()
        Dim l_Protokoll As New IO.StringWriter()
        speichereNach(Sub(p_Hauptfenster)
                          p_Hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                          p_Hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                      End Sub, l_Protokoll)
        Assert.DoesNotContain("Save GUI Data", l_Protokoll.ToString())
    End Sub

    ''' <summary>
    ''' Ein neues Projekt mit dem Vorgabestandort im gezeigten Hauptfenster; p_Schritte, dann Datei > Speichern in eine
    ''' Datei (mit p_Protokoll auf der Konsole mitgeschrieben); das Projekt, wie es aus der Datei gelesen wird.
    ''' </summary>
    Private Shared Function speichereNach(ByVal p_Schritte As Action(Of FrmMain), ByVal p_Protokoll As IO.TextWriter) As Projekt
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Gezeigt_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim l_Konsole As IO.TextWriter = Console.Out
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                GetType(ModPVscout).GetMethod("setDefaultStandort", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
                ModPVscout.g_projekt.WirtProjekt = WirtschaftlichkeitsseitenTest.zehnKWp()
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                ModPVscout.g_projekt.ProjektdateiNameMitPfad = l_Datei
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.Show()
                    p_Schritte(l_Hauptfenster)
                    If p_Protokoll IsNot Nothing Then Console.SetOut(p_Protokoll)
                    GetType(FrmMain).GetMethod("mIDateiProjektSpeichern_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Hauptfenster, {l_Hauptfenster, EventArgs.Empty})
                    Console.SetOut(l_Konsole)
                End Using
                Assert.True(IO.File.Exists(l_Datei))
                Dim l_Gelesen As Projekt = Nothing
                Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, enumSerialisationType.verschluesselt, False)
                Return l_Gelesen
            Finally
                Console.SetOut(l_Konsole)
                IO.File.Delete(l_Datei)
            End Try
        End Using
    End Function

End Class
