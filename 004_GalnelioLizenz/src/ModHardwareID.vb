Imports System.Management

''' <summary>
''' Liest die drei Hardware-IDs des Rechners aus WMI; ein fehlender Wert ergibt einen leeren Text.
''' </summary>
Public Module ModHardwareID

    Public Function getProcessorID() As String
        Return getWmiWert("Win32_Processor", "ProcessorId")
    End Function

    Public Function getMotherboardSerialNumber() As String
        Return getWmiWert("Win32_BaseBoard", "SerialNumber")
    End Function

    Public Function getLogicalDiskVolumeSerialNumber() As String
        Return getWmiWert("Win32_LogicalDisk", "VolumeSerialNumber")
    End Function

    Private Function getWmiWert(ByVal p_Klasse As String, ByVal p_Eigenschaft As String) As String
        Try
            Using l_Suche As New ManagementObjectSearcher("SELECT " & p_Eigenschaft & " FROM " & p_Klasse)
                For Each l_Objekt As ManagementObject In l_Suche.Get()
                    Dim l_Wert As Object = l_Objekt(p_Eigenschaft)
                    If l_Wert IsNot Nothing Then Return l_Wert.ToString().Trim()
                Next
            End Using
        Catch ex As System.Exception
            ' Ohne WMI (z. B. unter Mono) gibt es keinen Wert.
        End Try
        Return String.Empty
    End Function

End Module
