''' <summary>
''' Abfragen zum Betriebssystem.
''' </summary>
Public Module modSystem

    ''' <summary>
    ''' True auf einem Windows ab Version 6 (Vista), für dessen Fensterrahmen das Layout des
    ''' Hauptfensters bemessen ist; sonst False.
    ''' </summary>
    Public Function IstOSVersionGueltig() As Boolean
        Return Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6
    End Function

End Module
