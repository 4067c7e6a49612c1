Namespace Galnelio.ERP

    Partial Public Class OrderData

        ''' <summary>Liest die Auftragsdaten aus der Datei, wie ModPVscout.readOrderDataQuavitecSharp.</summary>
        Public Shared Function Laden(ByVal p_Datei As String) As OrderData
            Return ModPVscout.readOrderDataQuavitecSharp(p_Datei)
        End Function

    End Class

End Namespace
