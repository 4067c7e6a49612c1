Imports System.Collections
Imports System.Reflection
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Die Auslegung, wie der Anwender sie startet: Planen > WR Anpassung (UserFilterWechselrichter, die
''' mitgelieferten Wechselrichter angehakt), Knopf Start, über das Hauptfenster an ModPVscout.38
''' (g_dlgMain_eventUserFilterWechselrichterStartBerechnungDerKominationen) und den Hintergrundprozess
''' (ModPVscout.44 auslegungsBackgroundWorker_DoWork), für ein Projekt mit einem Dach, auf dem 20
''' Module zu 400 W liegen. Die fünf Kombinationen rechnet WechselrichterAuslegungTest von Hand nach.
''' </summary>
Public Class X17Test

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    Friend Shared Function finde(Of T As System.Windows.Forms.Control)(ByVal p_Control As System.Windows.Forms.Control) As T
        For Each c As System.Windows.Forms.Control In p_Control.Controls
            If TypeOf c Is T Then Return CType(c, T)
            Dim gefunden As T = finde(Of T)(c)
            If gefunden IsNot Nothing Then Return gefunden
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub Auslegung_fuer_ein_Dach_mit_20_Modulen()
        Dim ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "X17Test_" & Guid.NewGuid().ToString("N"))
        Dim vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim feld As FieldInfo = GetType(ModPVscout).GetField("m_neueKombis", c_Flags)
        Dim arbeiter As PropertyInfo = GetType(ModPVscout).GetProperty("m_auslegungsBackgroundWorker", c_Flags)
        Dim arbeiterVorher As Object = arbeiter.GetValue(Nothing)
        Using l_Start As New W18Start()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(datenbank)
                Dim quelle As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
                Do Until System.IO.File.Exists(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Wechselrichter.dat"))
                    quelle = quelle.Parent
                Loop
                System.IO.File.Copy(System.IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Wechselrichter.dat"), datenbank & "Datenbank_Wechselrichter.dat")
                ModPVscout.reloadWRDatenbank()

                Dim modul As New Galnelio.Artikel.PVModul()
                modul.Artikelnummer = "PV-400"
                modul.Pmpp_W = 400D
                modul.Uoc_V = 37D
                modul.Umpp_V = 31D
                modul.Isc_A = 13.7D
                modul.Impp_A = 12.9D
                modul.TK_Uoc_VproK = -0.0999D
                modul.TK_Isc_AproK = 0.00685D
                modul.UmaxSystem_V = 1000D

                ModPVscout.g_projekt = New Projekt()
                Dim dach As New Global.PVscout.Dachzeichnung.DatenDachzeichnung()
                dach.ID = 0
                dach.PVModul = modul
                dach.Ausrichtung_grad = 180
                dach.DachNeigung_grad = 30
                For i As Integer = 1 To 20
                    dach.ListePVModule.Add(New Galnelio.Dachzeichnung.Data.PVModul())
                Next
                Dim daecher As New DaecherListe()
                daecher.Add(dach)
                ModPVscout.g_projekt.Daecherliste = daecher

                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                    Dim seite As GUI.Auslegung.UserFilterWechselrichter = finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    ' setAktiv füllt die Liste so, liest aber vorher den Standort des Projekts, den ein
                    ' neues Projekt ohne mitgelieferte Standorte nicht hat
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("setWechselrichterListe", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(seite, New Object() {ModPVscout.getWechselrichterDatabase().ToArray()})
                    Dim wrListe As IEnumerable = CType(GetType(GUI.Auslegung.UserFilterWechselrichter).GetField("m_ListeWR", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(seite), IEnumerable)
                    Dim anzahl As Integer = 0
                    For Each item As System.Windows.Forms.ListViewItem In wrListe
                        If item.Checked Then anzahl += 1
                    Next
                    Assert.Equal(3, anzahl)
                    Dim knopf As Object = GetType(GUI.Auslegung.UserFilterWechselrichter).GetProperty("buAuslegungStarten", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(seite)
                    GetType(GUI.Auslegung.UserFilterWechselrichter).GetMethod("buAuslegungStarten_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite, New Object() {knopf, EventArgs.Empty})
                    Dim worker As System.ComponentModel.BackgroundWorker = CType(arbeiter.GetValue(Nothing), System.ComponentModel.BackgroundWorker)
                    Dim ende As Date = Date.Now.AddSeconds(60)
                    Do While worker.IsBusy AndAlso Date.Now < ende
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(50)
                    Loop
                    For i As Integer = 1 To 20
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(20)
                    Next
                    Dim kombis As Kombination.DataList = CType(feld.GetValue(Nothing), Kombination.DataList)
                    Assert.NotNull(kombis)
                    Assert.Equal(5, kombis.getKombinationen().Count)
                    Assert.Equal(5, ModPVscout.g_projekt.KombinationListe.getKombinationen().Count)
                End Using
            Finally
                feld.SetValue(Nothing, Nothing)
                arbeiter.SetValue(Nothing, arbeiterVorher)
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorher)
                ModPVscout.reloadWRDatenbank()
                If System.IO.Directory.Exists(ordner) Then System.IO.Directory.Delete(ordner, True)
            End Try
        End Using
    End Sub

End Class
