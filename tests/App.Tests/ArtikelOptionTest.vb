' Writes an ArtikelOption into a fresh temporary folder through Serialisation and reads it back,
' checking that version, type and the ATTIKA decision survive the round trip while the unset
' Sichtbereich stays Nothing.
Imports Obrotor.Ballastberechnung
Imports Xunit

Public Class ArtikelOptionTest

    ' Die Artikeloptionen werden wie in modDatenbankObrotor gespeichert und wieder gelesen.
    <Fact>
    Public Sub ArtikelOption_GespeichertUndGelesen()
        ' A new Guid in the folder name keeps repeated runs from reading each other's files.
        Dim l_pfad As String = IO.Path.Combine(IO.Path.GetTempPath(), "htb_" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(l_pfad)
        Dim l_option As New ArtikelOption()
        l_option.Version = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14
        l_option.Typ = ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION13_zweiteilig
        l_option.IstVorgabeErzwingenATTIKA = Galnelio.Typ.Entscheidung.JA

        ' The Copy of the option is what gets written, and startSerialize must report success.
        Assert.True(Galnelio.Helper.XML.Serialisation(Of ArtikelOption).startSerialize(l_pfad, l_option.Copy))
        Dim l_gelesen As ArtikelOption = Nothing
        Galnelio.Helper.XML.Serialisation(Of ArtikelOption).startDeSerialize(l_pfad, l_gelesen)

        Assert.True(ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14 = l_gelesen.Version)
        Assert.True(ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION13_zweiteilig = l_gelesen.Typ)
        ' Sichtbereich was never set before writing, so it must come back as Nothing.
        Assert.Null(l_gelesen.Sichtbereich)
        Assert.True(Galnelio.Typ.Entscheidung.JA = l_gelesen.IstVorgabeErzwingenATTIKA)
        IO.Directory.Delete(l_pfad, True)
    End Sub

End Class
