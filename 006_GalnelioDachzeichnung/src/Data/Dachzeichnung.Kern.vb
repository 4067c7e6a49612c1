Namespace Data

Partial Class Dachzeichnung

    ' Written from its caller (Projekt.2 hands it with the roof's ID to the conversion of an older file's combinations): the roof's module temperature, held as read; Nothing until set.
    Public Property ModulTemp As Object

    ''' <summary>Der Anteil des Dachs an den Modulen des Projekts (ModPVscout.18 zählt sie über alle Dächer): seine Modulzahl.</summary>
    Public Function getAnteilAnDachzeichnung() As Integer
        Return Me.getAnzahlModule()
    End Function

    ' Written from its caller (ModPVscout.14, the CAD export): the file the roof is exported to, held.
    Public Property CADExportPfad As String

    Public Sub Dach_setzeCADExportPfad(ByVal p_Pfad As String)
        Me.CADExportPfad = p_Pfad
    End Sub

End Class

End Namespace
