Imports Xunit

''' <summary>
''' Die mitgelieferten Calnovia-Tabellen im Anwenderdatenordner: der Start liest sie (DatenbankenEinlesen) und kommt
''' durch, auch die Schienen (ihre Feldnamen waren keine XML-Namen, das Lesen lief ohne Ende; die Schiene schreibt und
''' liest sie nun unter den Namen ihrer Konstanten).
''' </summary>
Public Class CalnoviaDatenbankenStartTest

    <Fact>
    Public Sub Mitgelieferte_Tabellen_werden_gelesen()
        CalnoviaSchraegdachTest.MitCalnoviaTabellen(
            Sub()
                ' je Trägerprofil der Seite sein Schienentyp
                Assert.All(Calnovia.Typ.TraegerProfilArt.getTraegerProfilArten(), Sub(p) Assert.NotNull(p.getSchienentyp()))
                Assert.Single(ModDatenbankCalnovia.getDatabaseHakenCalnovia())
                Assert.Equal(6000.0, ModDatenbankCalnovia.getDatabaseSchieneCalnovia("41337").SchienenLaenge_mm)
            End Sub)
    End Sub

End Class
