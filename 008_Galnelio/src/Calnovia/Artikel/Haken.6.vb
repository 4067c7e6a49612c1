' Adds two nested enums to a partial Haken class derived from Galnelio.Artikel.Haken; the class
' declares no logic of its own here.
Imports Calnovia.Artikel.Module_Artikel
Imports Galnelio.Artikel


Namespace Calnovia.Artikel
Partial Public Class Haken
    Inherits Galnelio.Artikel.Haken


    ''' <summary>
    ''' NichtMoeglich is zero, so an unassigned field of this type reads as NichtMoeglich.
    ''' </summary>
    Public Enum KlickTopVarianten
        NichtMoeglich
        Integriert
        MitZubehoerWeitereArtikelnummer
        AlternativeArtikelnummer
    End Enum


    ''' <summary>
    ''' Standard is zero, so it is the default value.
    ''' </summary>
    Public Enum Variante
        Standard
        Rapid
        KlickTop
    End Enum


End Class
End Namespace
