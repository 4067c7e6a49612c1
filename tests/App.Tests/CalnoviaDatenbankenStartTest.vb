Imports Xunit

''' <summary>
''' Die mitgelieferten Calnovia-Tabellen im Anwenderdatenordner: der Start liest sie (DatenbankenEinlesen) und kommt
''' durch; Schienen liefert Calnovia keine mit (ihre Feldnamen sind keine XML-Namen, das Lesen lief ohne Ende).
''' </summary>
Public Class CalnoviaDatenbankenStartTest

    <Fact>
    Public Sub Mitgelieferte_Tabellen_werden_gelesen()
        CalnoviaSchraegdachTest.MitCalnoviaTabellen(
            Sub()
                Assert.Single(ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp())
                Assert.Single(ModDatenbankCalnovia.getDatabaseHakenCalnovia())
                Assert.Empty(ModDatenbankCalnovia.getDatabaseSchieneCalnovia())
            End Sub)
    End Sub

End Class
