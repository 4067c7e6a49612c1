' Holds article numbers for mounting components as shared string fields, grouped into regions by
' product family, so other code can name a part by its field instead of repeating its number. The
' class cannot be instantiated or inherited, so every read goes through the type name; for
' example, Artikelnummern.Eco05_4m yields "618.040". The fields are shared variables, not
' constants, so any assignment changes the value every later reader sees for the rest of the
' process.
Namespace Calnovia.Artikel
    Public NotInheritable Class Artikelnummern

#Region " Traglastsystemkomponenten "
        ''' <summary>
        ''' Every value has three digits, a dot and three digits, and no value appears twice in the
        ''' class, so each number maps back to exactly one field.
        ''' </summary>
        Public Shared Eco05_Masszuschnitt As String = "618.000"
        ''' <summary>
        ''' Each of the four families in this region has a Masszuschnitt, a 4m and a 6m entry, all
        ''' under prefix 618.
        ''' </summary>
        Public Shared Eco05_4m As String = "618.040"
        Public Shared Eco05_6m As String = "618.060"

        Public Shared Solo05_Masszuschnitt As String = "618.010"
        Public Shared Solo05_4m As String = "618.140"
        Public Shared Solo05_6m As String = "618.160"

        Public Shared Profi05_Masszuschnitt As String = "618.020"
        Public Shared Profi05_4m As String = "618.240"
        Public Shared Profi05_6m As String = "618.260"

        Public Shared ProfiPlus05_Masszuschnitt As String = "618.030"
        Public Shared ProfiPlus05_4m As String = "618.340"
        Public Shared ProfiPlus05_6m As String = "618.360"
#End Region

#Region "Dachzeichnung "
        ''' <summary>
        ''' All six Falzklemme numbers start with 406, but they do not ascend in field order:
        ''' 406.600 is declared third.
        ''' </summary>
        Public Shared Falzklemme_Stehfalzdach As String = "406.700"
        Public Shared Falzklemme_Kalzip As String = "406.610"
        Public Shared Falzklemme_ZambelliRibRoof465 As String = "406.600"
        Public Shared Falzklemme_ZambelliRibRoof500 As String = "406.620"
        Public Shared Falzklemme_FischerKlipTec As String = "406.630"
        Public Shared Falzklemme_Domico As String = "406.640"
#End Region

#Region " Montagematerial Welldach "
        ''' <summary>
        ''' Numbers within the Welldachset groups are not consecutive. The KlickTop sets take
        ''' 436.050 to 436.070, while the plain 12x200 and 12x300 sets take 436.180 and 436.190, so
        ''' a number cannot be computed from the size.
        ''' </summary>
        Public Shared Welldachset_10x200_KlickTop As String = "436.050"
        Public Shared Welldachset_12x200_KlickTop As String = "436.060"
        Public Shared Welldachset_12x300_KlickTop As String = "436.070"

        Public Shared Welldachset_10x200 As String = "436.040"
        Public Shared Welldachset_12x200 As String = "436.180"
        Public Shared Welldachset_12x300 As String = "436.190"

        Public Shared Doppel_Welldachset_10x200 As String = "436.080"
        Public Shared Doppel_Welldachset_12x200 As String = "436.090"
        Public Shared Doppel_Welldachset_12x300 As String = "436.110"
#End Region


#Region " Montagematerial Pfanne/Moenchnonne "
        ''' <summary>
        ''' Fix200_Standard is 418.010 even though it is declared third, so value order in this
        ''' region does not follow field order.
        ''' </summary>
        Public Shared Fix200_KlickTop As String = "418.050"
        Public Shared Fix200_KlickTop_mitGummi As String = "418.080"
        Public Shared Fix200_Standard As String = "418.010"
        Public Shared Fix200_Standard_mitGummi As String = "418.040"

        Public Shared Stockschraubenset_10x200 As String = "418.020"
        Public Shared Stockschraubenset_12x200 As String = "418.110"
        Public Shared Stockschraubenset_12x300 As String = "418.120"

        ''' <summary>
        ''' Stockschraube_10x200 (418.130) and Stockschraubenset_10x200 (418.020) are different
        ''' entries, so choosing one over the other changes the article.
        ''' </summary>
        Public Shared Stockschraube_10x160 As String = "418.070"
        Public Shared Stockschraube_10x200 As String = "418.130"
        Public Shared Stockschraube_12x200 As String = "418.140"
        Public Shared Stockschraube_12x300 As String = "418.150"

        ''' <summary>
        ''' The four FixPlan numbers run from 418.160 to 418.190 in field order.
        ''' </summary>
        Public Shared FixPlan_12x200 As String = "418.160"
        Public Shared FixPlan_12x200_KlickTop As String = "418.170"
        Public Shared FixPlan_12x300 As String = "418.180"
        Public Shared FixPlan_12x300_KlickTop As String = "418.190"
#End Region


#Region " Optimierung/Biberschwanz "
        Public Shared SingleFixVSolo As String = "420.010"
        Public Shared SingleFixVProfi As String = "420.020"
        Public Shared SingleFixVSoloMontageKit As String = "420.030"
        Public Shared SingleFixH As String = "420.050"


        Public Shared BiberschwanzEinfach As String = "519.010"
        Public Shared BiberschwanzUniversal As String = "519.020"
        Public Shared BiberschwanzEinfachMitPlatteVerz As String = "519.060"
        ''' <summary>
        ''' The Cu entry, 519.050, is numerically below the Verz entry, 519.060, even though Verz is
        ''' declared first.
        ''' </summary>
        Public Shared BiberschwanzEinfachMitPlatteCu As String = "519.050"
        Public Shared BiberschwanzUniversalMitPlatteVerz As String = "519.070"
        Public Shared BiberschwanzUniversalMitPlatteCu As String = "519.080"

#End Region


#Region " Optimierung/Bitumen "
        Public Shared Bitumen As String = "512.010"
        Public Shared BitumenKlickTop As String = "512.050"

#End Region


#Region " Optimierung/Eco "
        ''' <summary>
        ''' Eco entries here use prefix 616, but EcoVKlickTop is declared in the va-max region as
        ''' 665.011, so scanning this region will not find it.
        ''' </summary>
        Public Shared EcoG As String = "616.010"
        Public Shared EcoV As String = "616.020"
        Public Shared EcoS135 As String = "616.030"
        Public Shared EcoS135KlickTop As String = "616.110"
        Public Shared EcoS165 As String = "616.040"
        Public Shared EcoS195 As String = "616.050"
        Public Shared EcoSv As String = "616.090"
        Public Shared EcoSvKlickTop As String = "616.120"
        Public Shared EcoS135Rechts As String = "616.060"
        Public Shared EcoS13535 As String = "616.260"
        Public Shared EcoS135130 As String = "616.280"
#End Region

#Region " Optimierung/Moenchnonnen "
        Public Shared MoenchNonnePfette As String = "515.010"
        Public Shared MoenchNonneSparren As String = "515.020"
#End Region


#Region " Optimierung/Rapid "
        Public Shared Rapid245 As String = "509.020"
        ''' <summary>
        ''' Rapid245V is 509.120 and Rapid245 is 509.020, so a V variant is not the next number
        ''' after its base entry.
        ''' </summary>
        Public Shared Rapid245V As String = "509.120"
        Public Shared Rapid235 As String = "509.030"
        Public Shared Rapid255 As String = "509.250"
        Public Shared Rapid2Universal As String = "509.270"
        Public Shared Rapid2Max As String = "509.310"
        Public Shared Rapid2MaxV As String = "509.320"
#End Region


#Region " Optimierung/Schiefer Prefa "
        Public Shared SchieferPrefa As String = "419.060"
        Public Shared SchieferPrefaV As String = "419.070"
#End Region


#Region " Optimierung/System P "
        Public Shared SystemPP As String = "419.050"
#End Region


#Region " Optimierung/Tegalit "
        Public Shared Tegalit As String = "514.030"
        Public Shared TegalitKlickTop As String = "514.090"
#End Region

#Region " Universal "
        ''' <summary>
        ''' Universal and UniversalKlickTop share no prefix. The KlickTop value, 618.830, falls
        ''' under the same 618 prefix as the Traglastsystem fields.
        ''' </summary>
        Public Shared Universal As String = "407.450"
        Public Shared UniversalKlickTop As String = "618.830"
#End Region

#Region " va-max "
        Public Shared VaMax As String = "665.010"
        Public Shared VaMaxKlickTop As String = "665.080"
        Public Shared VaMaxV As String = "665.070"
        Public Shared VaMaxVKlickTop As String = "665.100"
        ''' <summary>
        ''' EcoVKlickTop (665.011) differs from VaMax (665.010) only in its last digit, so choosing
        ''' the wrong field still returns a well-formed number.
        ''' </summary>
        Public Shared EcoVKlickTop As String = "665.011"
#End Region

        ''' <summary>
        ''' The private constructor, together with NotInheritable, means no instance can ever be
        ''' created; since every member is Shared, an instance would add nothing.
        ''' </summary>
        Private Sub New()
        End Sub

    End Class
End Namespace
