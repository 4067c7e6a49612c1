Imports System.Linq
Imports System.Reflection
Imports Galnelio.Controls.Navigation
Imports Xunit

''' <summary>
''' Die manuelle Lasteingabe der Standortmaske im Hauptfenster, wie der Start es baut.
''' </summary>
Public Class StandortLastenTest
    ''' <summary>
    ''' Die abgelehnte Navigation meldet sich mit dem Systemton (FrmMain.allowToNavigate). Dieser Rechner
    ''' hat keine Soundkarte: ALSA scheitert dann bei jedem Ton an seiner Konfiguration, und der Testlauf
    ''' brach gelegentlich danach mit "double free or corruption" ab. Ein Null-Gerät als Vorgabe nimmt
    ''' den Ton an.
    ''' </summary>
    Public Sub New()
        Dim l_Konfiguration As String = IO.Path.Combine(IO.Path.GetTempPath(), "alsa-null.conf")
        IO.File.WriteAllText(l_Konfiguration, "pcm.!default { type null }" & vbLf)
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", l_Konfiguration)
    End Sub

    Private Shared Function klickeSchritt(ByVal p_Hauptfenster As FrmMain, ByVal p_Name As String) As UserSubNavItem
        p_Hauptfenster.navRegisterkarten.Tabs.setAktive("Q07Anl")
        System.Windows.Forms.Application.DoEvents()
        Dim schritt = p_Hauptfenster.navUserSubNavContainer.SelectedGroup.ItemList.Single(Function(i) i.userControlName = p_Name)
        GetType(UserSubNavItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(schritt, {EventArgs.Empty})
        Return schritt
    End Function

    Private Shared Sub mitStandortmaske(ByVal p_Pruefung As Action(Of FrmMain, UserStandort), Optional ByVal p_Projekt As Projekt = Nothing)
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = If(p_Projekt, New Projekt())
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                hauptfenster.initialisieren()
                hauptfenster.Show()
                klickeSchritt(hauptfenster, "Standort")
                Dim seite = Assert.IsType(Of UserStandort)(hauptfenster.m_userFrame.SelectedElement)
                p_Pruefung(hauptfenster, seite)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Schneelast am Boden und Windgeschwindigkeit, von Hand eingegeben, stehen nach dem Verlassen
    ''' der Maske im Projekt, und die Statik rechnet mit ihnen (vorher erreichte die Eingabe das
    ''' Projekt nie, und SaveMe gab die Schneelast als Wind weiter).
    ''' </summary>
    <Fact>
    Public Sub Manuelle_Lasten_erreichen_Projekt_und_Statik()
        mitStandortmaske(
            Sub(hauptfenster, seite)
                seite.cbx_manuelleLasteingabe.Checked = True
                ' das Ankreuzen zeigt die Felder (vorher lag keines auf der Maske)
                Assert.True(seite.grpSWManuell.Visible)
                seite.labSchneelastAmBoden.txtValue.Text = CStr(1.5D)
                seite.labWindgeschwindigkeit.txtValue.Text = CStr(28D)
                klickeSchritt(hauptfenster, "Projektdaten")

                Assert.IsNotType(Of UserStandort)(hauptfenster.m_userFrame.SelectedElement)
                Assert.True(ModPVscout.g_projekt.LasteingabeManuell)
                Assert.Equal(1.5D, ModPVscout.g_projekt.SchneelastAmBoden_Manuell)
                Assert.Equal(28D, ModPVscout.g_projekt.Windgeschwindigkeit_Manuell)
                Dim lasten = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, Nothing)
                Assert.Equal(1.5D, lasten.Item1)
                Assert.Equal(0.49D, lasten.Item2)
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein Projekt mit von Hand eingegebenen Lasten öffnet die Maske angekreuzt mit seinen Werten,
    ''' und das Verlassen lässt sie, wie sie sind.
    ''' </summary>
    <Fact>
    Public Sub Eingegebene_Lasten_des_Projekts_stehen_auf_der_Maske()
        Dim projekt As New Projekt() With {.LasteingabeManuell = True, .SchneelastAmBoden_Manuell = 2.25D, .Windgeschwindigkeit_Manuell = 25D}
        mitStandortmaske(
            Sub(hauptfenster, seite)
                Assert.True(seite.grpSWManuell.Visible)
                Assert.Equal(2.25, seite.labSchneelastAmBoden.getValueAsDouble())
                klickeSchritt(hauptfenster, "Projektdaten")
                Assert.True(projekt.LasteingabeManuell)
                Assert.Equal(2.25D, projekt.SchneelastAmBoden_Manuell)
                Assert.Equal(25D, projekt.Windgeschwindigkeit_Manuell)
            End Sub, projekt)
    End Sub

    ''' <summary>
    ''' Ist die manuelle Lasteingabe angekreuzt und die Schneelast leer, bleibt die Maske stehen und
    ''' das leere Feld wird rot (die Prüfung las Felder, die nicht auf der Maske lagen).
    ''' </summary>
    <Fact>
    Public Sub Leere_manuelle_Schneelast_haelt_die_Maske()
        mitStandortmaske(
            Sub(hauptfenster, seite)
                seite.cbx_manuelleLasteingabe.Checked = True
                seite.labWindgeschwindigkeit.txtValue.Text = CStr(28D)
                klickeSchritt(hauptfenster, "Projektdaten")

                Assert.Same(seite, hauptfenster.m_userFrame.SelectedElement)
                Assert.Equal(System.Drawing.Color.Red, seite.labSchneelastAmBoden.txtValue.BackColor)
                Assert.False(ModPVscout.g_projekt.LasteingabeManuell)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Lasten eines Projekts, das nicht das offene ist, kommen aus diesem Projekt (vorher las
    ''' Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2 die Werte des offenen Projekts g_projekt).
    ''' </summary>
    <Fact>
    Public Sub Lasten_kommen_aus_dem_uebergebenen_Projekt()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt() With {.LasteingabeManuell = True, .SchneelastAmBoden_Manuell = 1.5D, .Windgeschwindigkeit_Manuell = 28D}
            Dim projekt As New Projekt() With {.LasteingabeManuell = True, .SchneelastAmBoden_Manuell = 2.25D, .Windgeschwindigkeit_Manuell = 25D}
            Dim lasten = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(projekt, Nothing)
            Assert.Equal(2.25D, lasten.Item1)
            Assert.Equal(projekt.Winddruck_aus_Windgeschwindigkeit_manuell, lasten.Item2)
        End Using
    End Sub

End Class
