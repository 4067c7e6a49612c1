' Hands out the article numbers of a carrier profile's parts by reading each one off the given
' profile type, so callers ask this one class instead of the profile type's own members; nothing
' is cached, and each call reads the profile afresh.
Namespace Calnovia.Artikel
    ''' <summary>
    ''' Die Artikelnummern der Teile eines Trägerprofils, wie die Profilart sie führt (Stangen 4 m und
    ''' 6 m, Zuschnitt, Verbinder, Kunststoff-Endkappe, Einklickbaustein).
    ''' </summary>
    Public NotInheritable Class Artikelnummer

        ''' <summary>
        ''' The private constructor keeps the class from being instantiated; every member is shared.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Each getter dereferences its argument, so passing Nothing raises a
        ''' NullReferenceException rather than returning an empty number.
        ''' </summary>
        Public Shared Function getStange4m(ByVal p_TraegerProfilArt As Global.Calnovia.Typ.TraegerProfilArt) As String
            Return p_TraegerProfilArt.ArtikelNummerStange4m
        End Function

        Public Shared Function getStange6m(ByVal p_TraegerProfilArt As Global.Calnovia.Typ.TraegerProfilArt) As String
            Return p_TraegerProfilArt.ArtikelNummerStange6m
        End Function

        Public Shared Function getZuschnitt(ByVal p_TraegerProfilArt As Global.Calnovia.Typ.TraegerProfilArt) As String
            Return p_TraegerProfilArt.ArtikelNummerZuschnitt
        End Function

        Public Shared Function getVerbinder(ByVal p_TraegerProfilArt As Global.Calnovia.Typ.TraegerProfilArt) As String
            Return p_TraegerProfilArt.ArtikelNummerVerbinder
        End Function

        Public Shared Function getKunststoffEndkappe(ByVal p_TraegerProfilArt As Global.Calnovia.Typ.TraegerProfilArt) As String
            Return p_TraegerProfilArt.ArtikelNummerKunststoffEndkappe
        End Function

        ''' <summary>
        ''' Unlike the other getters, this one calls a method of the profile type instead of reading
        ''' a property.
        ''' </summary>
        Public Shared Function getM8VierkantmutterEinklickbaustein(ByVal p_TraegerProfilArt As Global.Calnovia.Typ.TraegerProfilArt) As String
            Return p_TraegerProfilArt.getArtikelNummerEinklickBausstein()
        End Function

    End Class
End Namespace
