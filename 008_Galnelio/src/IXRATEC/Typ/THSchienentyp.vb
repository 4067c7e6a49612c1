Namespace IXRATEC.Typ

    ''' <summary>
    ''' Die Bezeichnungen der IXRATEC-Schienentypen je Länge und die Artikelnummer ihres Stoßverbinders, nach denen
    ''' BasisGestellIXRATEC den Verbinder einer Schiene bestimmt; jeder Eintrag trägt seinen eigenen Namen.
    ''' </summary>
    Public NotInheritable Class THSchienentyp

        Public NotInheritable Class I_SCHIENE
            Public Const L3500_mm As String = "I_SCHIENE.L3500_mm"
            Public Const L4500_mm As String = "I_SCHIENE.L4500_mm"
        End Class

        Public NotInheritable Class ITT_PUR_SCHIENE
            Public Const L4520_mm As String = "ITT_PUR_SCHIENE.L4520_mm"
        End Class

        Public NotInheritable Class ITT_SCHIENE
            Public Const L4000_mm As String = "ITT_SCHIENE.L4000_mm"
            Public Const L4500_mm As String = "ITT_SCHIENE.L4500_mm"
            Public Const L5200_mm As String = "ITT_SCHIENE.L5200_mm"
        End Class

        Public NotInheritable Class ITT_SCHIENE_OPTIMIERT
            Public Const L3450_mm As String = "ITT_SCHIENE_OPTIMIERT.L3450_mm"
            Public Const L4500_mm As String = "ITT_SCHIENE_OPTIMIERT.L4500_mm"
        End Class

        Public NotInheritable Class I_STOSSVERBINDER
            Public Const TH_120_mm As String = "I_STOSSVERBINDER.TH_120_mm"
        End Class

    End Class

End Namespace
