Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Schlüssel, die die Gestellsysteme lesen: XML-Namen der Schienentypen (Lanvotra, Dachzeichnung),
    ''' Schienentyp- und Artikellisten-Schlüssel (Lanvotra zweilagig). Schlüssel tragen ihren eigenen Namen.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property Type() As String
            Get
                Return ResourceManager.GetString("Type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ModulTraegerschienentyp() As String
            Get
                Return ResourceManager.GetString("ModulTraegerschienentyp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GrundTraegerschienentyp() As String
            Get
                Return ResourceManager.GetString("GrundTraegerschienentyp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Klemmensystem() As String
            Get
                Return ResourceManager.GetString("Klemmensystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ID() As String
            Get
                Return ResourceManager.GetString("ID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Schienentyp_UNP_40x40_Z4() As String
            Get
                Return ResourceManager.GetString("Schienentyp_UNP_40x40_Z4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Schienentyp_UNP_40_Trapez() As String
            Get
                Return ResourceManager.GetString("Schienentyp_UNP_40_Trapez", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVscout_ArtikelListe_Haltewinkel2_40x40_Ge() As String
            Get
                Return ResourceManager.GetString("PVscout_ArtikelListe_Haltewinkel2_40x40_Ge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVscout_ArtikelListe_Haltewinkel_40x40_3mm_Ge() As String
            Get
                Return ResourceManager.GetString("PVscout_ArtikelListe_Haltewinkel_40x40_3mm_Ge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVscout_ArtikelListe_Laenge_40_Trapez_Ge() As String
            Get
                Return ResourceManager.GetString("PVscout_ArtikelListe_Laenge_40_Trapez_Ge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVscout_ArtikelListe_Schrauben_M12_Verbinder_Ge() As String
            Get
                Return ResourceManager.GetString("PVscout_ArtikelListe_Schrauben_M12_Verbinder_Ge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVscout_ArtikelListe_Schrauben_M6x25_Schienenstueck_Ge() As String
            Get
                Return ResourceManager.GetString("PVscout_ArtikelListe_Schrauben_M6x25_Schienenstueck_Ge", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
