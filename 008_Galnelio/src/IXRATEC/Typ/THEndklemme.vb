Namespace IXRATEC.Typ

    ''' <summary>
    ''' Die Artikelnummern der Endklemmen, die BasisGestellIXRATEC nach Klemmenhöhe und Rahmen wählt; jede trägt ihren eigenen Namen.
    ''' </summary>
    Public NotInheritable Class THEndklemme

        Public Const ETX_25_mm As String = "ETX_25_mm"
        Public Const ETX_35_mm As String = "ETX_35_mm"
        Public Const ETZ_25_mm As String = "ETZ_25_mm"
        Public Const ETZ_35_mm As String = "ETZ_35_mm"

    End Class

End Namespace
