Imports System.Net.NetworkInformation

''' <summary>
''' Hardware-IDs für den Aktivierungsassistenten.
''' </summary>
Public Class SW_HardwareFunctions

    Public Shared Function GetProcessorID() As String
        Return ModHardwareID.getProcessorID()
    End Function

    Public Shared Function GetMotherboardId() As String
        Return ModHardwareID.getMotherboardSerialNumber()
    End Function

    ''' <summary>
    ''' MAC-Adresse der ersten Netzwerkkarte, die keine Loopback-Schnittstelle ist; sonst ein leerer Text.
    ''' </summary>
    Public Shared Function GetMacAddress() As String
        For Each l_Karte As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If l_Karte.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                Dim l_Mac As String = l_Karte.GetPhysicalAddress().ToString()
                If Not String.IsNullOrEmpty(l_Mac) Then Return l_Mac
            End If
        Next
        Return String.Empty
    End Function

End Class
