Namespace Galnelio.Artikel

    Partial Public Class Wechselrichter

        ''' <summary>Die Anzahl kVA des Artikels, wie der Artikelexport (ModPVscout.14) sie schreibt: die AC-Nennleistung des Wechselrichters in kVA.</summary>
        Public Shared Function getAnzahlkVAWR(ByVal p_Wechselrichter As Wechselrichter) As Integer
            If p_Wechselrichter Is Nothing Then Return 0
            Return CInt(p_Wechselrichter.NennleistungAC / 1000D)
        End Function

        ''' <summary>Für ein Modul: seine Nennleistung in kW(p).</summary>
        Public Shared Function getAnzahlkVAWR(ByVal p_PVModul As PVModul) As Integer
            If p_PVModul Is Nothing Then Return 0
            Return CInt(p_PVModul.Pmpp_W / 1000D)
        End Function

    End Class

End Namespace
