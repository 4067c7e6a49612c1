Namespace Galnelio.Kontakt

    Partial Public Class Anwenderdaten

        ''' <summary>
        ''' Geschrieben nach dem Aufrufer (FrmMain.11: die Adresse der Firmeneinstellungen wird geladen):
        ''' die Daten des Anwenders, wie sie in ihrer Datei stehen (so liest ModPVscout.getAnwenderdaten sie
        ''' ohne Projekt), werden in diese übernommen (CopyTo).
        ''' </summary>
        Public Sub Laden()
            Dim l_Daten As New Anwenderdaten
            Galnelio.Helper.XML.Serialisation(Of Anwenderdaten).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), l_Daten, Galnelio.Helper.XML.enumSerialisationType.Verschluesselt, False)
            If l_Daten IsNot Nothing Then l_Daten.CopyTo(Me, False)
        End Sub

    End Class

End Namespace
