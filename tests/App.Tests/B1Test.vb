Imports Xunit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ

''' <summary>
''' Der Kreditkonditionen-Editor, wie die Wirtschaftlichkeitsseite ihn öffnet (buKrediteVerwalten_Click:
''' das Hauptfenster als Besitzer, die Liste der Konditionen, die er bearbeitet).
''' </summary>
Public Class B1Test

    Private Shared Sub klicke(ByVal p_Editor As FrmKreditkonditionen, ByVal p_Knopf As String)
        DirectCast(p_Editor.Controls.Find(p_Knopf, True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
    End Sub

    ''' <summary>
    ''' Eine neue Kondition mit einer Variante, mit OK bestätigt, steht in Datenbank_Kreditkonditionen.dat;
    ''' ein Editor, der die Liste selbst liest, zeigt sie mit ihren Werten, und sein OK schreibt sie
    ''' unverändert zurück (die Zeile einer gelesenen Variante hat dieselben Spalten wie eine neue:
    ''' Darlehenssumme, Auszahlung, Nominalzins, Laufzeit).
    ''' </summary>
    <Fact>
    Public Sub KreditkonditionImEditorGespeichertUndGelesen()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "b1_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New W18Start()
                ModPVscout.g_projekt = New Projekt()
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabase())
                    Dim l_Datei As String = IO.Path.Combine(ModPfadangaben.getPfadDatabase(), "Datenbank_Kreditkonditionen.dat")

                    Using l_Editor As New FrmKreditkonditionen(l_Hauptfenster, New List(Of Kreditkondition), New List(Of Variante), New List(Of Kreditkondition))
                        l_Editor.Show()
                        l_Editor.cboKonditionen.Text = "KfW 270"
                        l_Editor.tbBindungsdauer.Value = 10
                        l_Editor.cboTypKredit.SelectedIndex = 1
                        l_Editor.cboTilgungsfrequenz.SelectedIndex = 1
                        klicke(l_Editor, "ButtonLanguage1")
                        Dim l_Zeile = l_Editor.Panel1.Controls
                        l_Zeile(0).Text = "20 Jahre"
                        DirectCast(l_Zeile(2), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = "4"
                        DirectCast(l_Zeile(4), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = "98"
                        DirectCast(l_Zeile(6), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = "50000"
                        DirectCast(l_Zeile(7), Galnelio.Controls.NumericUpDown).Value = 20
                        klicke(l_Editor, "buFrmBaseOk")
                        Assert.False(l_Editor.Visible)
                    End Using
                    Assert.True(IO.File.Exists(l_Datei))

                    Using l_Editor As New FrmKreditkonditionen(l_Hauptfenster, New List(Of Kreditkondition), New List(Of Variante), Nothing)
                        l_Editor.Show()
                        Assert.Equal("KfW 270", l_Editor.cboKonditionen.Text)
                        Assert.Equal("50000", DirectCast(l_Editor.Panel1.Controls(6), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text)
                        klicke(l_Editor, "buFrmBaseOk")
                    End Using

                    Dim l_Gelesen As List(Of Kreditkondition) = Nothing
                    ModPVscout.g_SerializerDatenbanken.startDeSerialize(Of List(Of Kreditkondition))(l_Datei, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.binaer)
                    Dim l_Kondition As Kreditkondition = l_Gelesen.Single()
                    Assert.Equal("KfW 270", l_Kondition.Bezeichnung)
                    Assert.Equal(10, l_Kondition.Bindungsdauer)
                    Assert.Equal(Typ.Tilgungsart.Rate, l_Kondition.Tilgungsart)
                    Assert.Equal(Typ.Tilgungsfrequenz.Vierteljaehrlich, l_Kondition.Tilgungsfrequenz)
                    Dim l_Variante As Variante = l_Kondition.VariantenListe.Single()
                    Assert.Equal("20 Jahre", l_Variante.Name)
                    Assert.Equal(4D, l_Variante.Nominalzins)
                    Assert.Equal(98D, l_Variante.Auszahlung)
                    Assert.Equal(50000D, l_Variante.Darlehenssumme)
                    Assert.Equal(20, l_Variante.Laufzeit)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

End Class
