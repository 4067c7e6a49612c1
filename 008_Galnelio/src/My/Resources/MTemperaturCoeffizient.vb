Namespace My.Resources

    ''' <summary>
    ''' Temperaturkoeffizienten der PV-Module, wie die Moduldaten des PV-Forums sie angeben: "Wert|Einheit".
    ''' </summary>
    Friend NotInheritable Class MTemperaturCoeffizient

        ''' <summary>
        ''' Die Einheiten nach dem "|": Prozent je Grad (Unity) oder absolut je Grad.
        ''' </summary>
        Friend NotInheritable Class TkType
            Public Const Unity As String = "%/°C"
            Public Const UnityVolt As String = "V/°C"
            Public Const UnityMilliVolt As String = "mV/°C"
            Public Const UnityAmpere As String = "A/°C"
            Public Const UnityMilliAmpere As String = "mA/°C"
            Public Const UnityWatt As String = "W/°C"
            Public Const UnityMilliWatt As String = "mW/°C"
        End Class

    End Class

End Namespace
