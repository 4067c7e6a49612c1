' Checks that validation rejects a made-up code for a serial number and hardware values, and that
' offline activation with that code leaves a fresh, unique temporary path without a file.
Imports Galnelio.Lizenz
Imports Xunit

''' <summary>
''' Kein Aktivierungscode wird angenommen.
''' </summary>
Public Class LizenzTest

    <Fact>
    Public Sub IsValid_lehntCodeAb()
        Assert.False(Lizenz.isValid("ABCD-EFGH-IJKL", "SN-4711-0815", "CPU", "MB", "HDD"))
    End Sub

    <Fact>
    Public Sub OfflineAktivierung_mitCode_schreibtKeineLizenz()
        Dim l_Datei As String = NeueDatei(".lic")
        ModFrmAktivierungsAssistent.FrmAktivierungsAssistent_StartOfflineAktivierung(Nothing, EventArgs.Empty, l_Datei, "ABCD-EFGH-IJKL", "SN-4711-0815", "CPU", "MB", "HDD")
        Assert.False(IO.File.Exists(l_Datei))
    End Sub

End Class
