Namespace Calnovia.Montagesysteme

    ''' <summary>
    ''' Artikelschlüssel der Kabelklips, die die Montagesysteme (AluGrid) unter Calnovia.Montagesysteme lesen;
    ''' jeder hält seinen eigenen Namen als Wert, wie die übrigen Schlüssel.
    ''' </summary>
    Public Module ArtikelnummernMontagesysteme
        Public Const c_ArtNrProklip_S_Kabelklip As String = "c_ArtNrProklip_S_Kabelklip"
        Public Const c_ArtNrProklip_U_Kabelklip As String = "c_ArtNrProklip_U_Kabelklip"
    End Module

End Namespace
