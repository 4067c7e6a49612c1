Imports Xunit

''' <summary>
''' Renvotro zweilagig auf dem Pultdach der Seite "Spitzenleistung", wie auf dem Bildschirm.
''' </summary>
Public Class RenvotroZweilagigTest

    ''' <summary>
    ''' Im Schritt "Dachhaken" Renvotro und auf seinem Bildschirm Zweilagig gewählt, OK, Füllen, "Statik berechnen":
    ''' das zweilagige Klemmsystem nimmt seinen Grundschienentyp aus der Grundprofil-Liste (wie die Modulträgerschiene), und
    ''' die Felder legen ihre Schienen (die Statik warf ohne Grundschienentyp eine NullReferenceException).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_zweilagig_gewaehlt_legt_Schienen()
        RenvotroTest.MitTabellen("Renvotro", Sub()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
                                        End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(False,
                Sub(dialog)
                    Dim b = dialog.Controls.OfType(Of Renvotro.GUI.UserGestellsystem)().Single()
                    b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_ZWEILAGIG
                End Sub,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim l_System = Assert.IsType(Of Renvotro.Gestellsystem.ZweilagigesKlemmsystem)(dach.Gestellsystem)
                    Assert.NotNull(l_System.GrundTraegerschienentyp)
                    Assert.Same(l_System.ModulTraegerschienentyp, l_System.GrundTraegerschienentyp)
                    Assert.NotEmpty(seite.Roof1.RoofElemente1.ListeSchienen)
                End Sub))
    End Sub

End Class
