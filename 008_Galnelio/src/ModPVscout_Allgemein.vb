' The general design helpers that ModPVscout.44 calls under the name ModPVScoutAllgemein.

Namespace Projekterstellung

    Public Module ModPVScoutAllgemein

        Public Class ArtikelListen

            ' Before a design runs, the inverter and PV module lists are read once
            ' (the databases keep them), so that the design's threads find them loaded.
            Public Shared Sub WarmListUp_WR_und_PVM(ByVal p_Projekt As Projekt)
                ModPVscout.getWechselrichterDatabase()
                ModPVscout.getPVModulDatabase()
            End Sub

        End Class

    End Module

End Namespace

Namespace Galnelio.Auslegung

    Public Module ModPVScoutAllgemein

        ' The sorted combinations after single outliers were taken out. No rule
        ' for an outlier is given anywhere, so every combination stays, in its order.
        Public Function vereinzelneVorkommnisseRuasnehmen(ByVal p_Kombinationen As Galnelio.Auslegung.Kombination.DataList) As Galnelio.Auslegung.Kombination.DataList
            Return p_Kombinationen
        End Function

    End Module

End Namespace
