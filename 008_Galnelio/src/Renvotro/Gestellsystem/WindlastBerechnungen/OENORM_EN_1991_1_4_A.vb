' Computes a gust pressure in kN/m² for a site from its terrain category, its altitude, the roof
' height, the return period and a site ID that is looked up in an internal table.
' Boenstaudruck_kNproqm is the entry point. It picks one of two paths: one uses the tabulated
' pressure of the site (A1), the other interpolates a pressure from the entered altitude (A2).
' Both paths raise the roof height to a minimum height for the terrain category. They then
' multiply the base pressure by a coefficient for the category and a power of height/10. Nothing
' is cached, so every read recomputes from the current property values. The shared
' getGelaendekategorieValue maps an external terrain category enum to the integer used here.
Namespace Renvotro.Gestellsystem.WindlastBerechnungen
    Class OENORM_EN_1991_1_4_A

#Region " Klasseninterne Hilfsklasse "
        ''' <summary>
        ''' One row of the site table. The pressure values are derived on each read from the stored
        ''' speed and altitude. The place name is accepted by the constructor but not stored.
        ''' </summary>
        Private Class StandorteBasiswindgeschwindigkeit
            Public Sub New(p_StandortID As String, p_Ort As String, p_Basiswindgeschwindigkeit_ms As Double, p_Seehoehe_m As Double)
                StandortID = p_StandortID
                Me.Basiswindgeschwindigkeit_ms = p_Basiswindgeschwindigkeit_ms
                Me.Seehoehe_m = p_Seehoehe_m
            End Sub

            Public Property StandortID As String
            Public Property Basiswindgeschwindigkeit_ms As Double
            Public Property Seehoehe_m As Double

            ''' <summary>
            ''' 0.625·v² gives N/m², and dividing by 1000 gives kN/m². The result is rounded to two
            ''' decimals before any altitude factor is applied. Example: 25.1 m/s gives
            ''' 0.625·630.01/1000 = 0.394, which rounds to 0.39.
            ''' </summary>
            Public ReadOnly Property Basiswindgeschwindigkeitsdruck_kNqm As Double
                Get
                    Return Math.Round((0.625 * Math.Pow(Me.Basiswindgeschwindigkeit_ms, 2.0) / 1000.0), 2)
                End Get
            End Property

            ''' <summary>
            ''' Scales the rounded pressure by a factor that falls linearly between fixed altitude
            ''' breakpoints: 1.0 at 0 m, 0.95 at 500 m, 0.91 at 1000 m, 0.82 at 2000 m, 0.74 at 3000
            ''' m and 0.70 at 3500 m. Example: 27.1 m/s at 573 m gives a rounded 0.46, and
            ''' 0.46·(0.95 − 0.04·73/500) = 0.46·0.944 ≈ 0.434. A negative altitude lands in the
            ''' first branch and gives a factor above 1.
            ''' </summary>
            Public ReadOnly Property Basiswindgeschwindigkeitsdruck_qbHs_kNqm As Double
                Get
                    If (Me.Seehoehe_m <= 500) Then
                        Return (1.0 - (1.0 - 0.95) * (Me.Seehoehe_m / 500.0)) * Me.Basiswindgeschwindigkeitsdruck_kNqm
                    End If

                    If (Me.Seehoehe_m > 500 AndAlso Me.Seehoehe_m <= 1000) Then
                        Return (0.95 - (0.95 - 0.91) * ((Me.Seehoehe_m - 500.0) / (1000.0 - 500.0))) * Me.Basiswindgeschwindigkeitsdruck_kNqm
                    End If

                    If (Me.Seehoehe_m > 1000 AndAlso Me.Seehoehe_m <= 2000) Then
                        Return (0.91 - (0.91 - 0.82) * ((Me.Seehoehe_m - 1000.0) / (2000.0 - 1000.0))) * Me.Basiswindgeschwindigkeitsdruck_kNqm
                    End If

                    If (Me.Seehoehe_m > 2000 AndAlso Me.Seehoehe_m <= 3000) Then
                        Return (0.82 - (0.82 - 0.74) * ((Me.Seehoehe_m - 2000.0) / (3000.0 - 2000.0))) * Me.Basiswindgeschwindigkeitsdruck_kNqm
                    End If

                    If (Me.Seehoehe_m > 3000 AndAlso Me.Seehoehe_m <= 3500) Then
                        Return (0.74 - (0.74 - 0.7) * ((Me.Seehoehe_m - 3000.0) / (3500.0 - 3000.0))) * Me.Basiswindgeschwindigkeitsdruck_kNqm
                    End If

                    ' Altitudes above 3500 m keep the 3000–3500 m slope, so the factor goes on
                    ' falling. For example, 4000 m gives 0.74 − 0.04·2 = 0.66.
                    Return (0.74 - (0.74 - 0.7) * ((Me.Seehoehe_m - 3000.0) / (3500.0 - 3000.0))) * Me.Basiswindgeschwindigkeitsdruck_kNqm

                End Get
            End Property
        End Class

#End Region
#Region " Fields (private)"

        ''' <summary>
        ''' contains a list of all basic windspeeds
        ''' </summary>
        Private StandorteBasiswindgeschwindigkeiten As New List(Of StandorteBasiswindgeschwindigkeit)(
             {New StandorteBasiswindgeschwindigkeit("482316", "Kitzbüchl", 25.1, 436), _
              New StandorteBasiswindgeschwindigkeit("482342", "Innsbruc", 17.6, 448), _
              New StandorteBasiswindgeschwindigkeit("482376", "Vienna", 1, 1), _
              New StandorteBasiswindgeschwindigkeit("482460", "Mariapfa", 20.4, 369), _
              New StandorteBasiswindgeschwindigkeit("482496", "Stangala", 27.1, 573), _
              New StandorteBasiswindgeschwindigkeit("482532", "Oehringe", 27, 151), _
              New StandorteBasiswindgeschwindigkeit("473784", "Berlin", 24.6, 196), _
              New StandorteBasiswindgeschwindigkeit("482604", "Kufstein", 27.4, 260), _
              New StandorteBasiswindgeschwindigkeit("482644", "Salzburg", 24.3, 585), _
              New StandorteBasiswindgeschwindigkeit("482682", "Wenigzell", 20.4, 547), _
              New StandorteBasiswindgeschwindigkeit("482714", "Seeboden", 21.8, 740), _
              New StandorteBasiswindgeschwindigkeit("482778", "Linz", 17.6, 535), _
              New StandorteBasiswindgeschwindigkeit("482814", "Michelbac", 25.2, 277), _
              New StandorteBasiswindgeschwindigkeit("482866", "Liezen", 21.5, 467), _
              New StandorteBasiswindgeschwindigkeit("482902", "Graz", 24.4, 424), _
              New StandorteBasiswindgeschwindigkeit("482946", "Villach", 25.8, 452), _
              New StandorteBasiswindgeschwindigkeit("302862", "Heiligen", 24.3, 761), _
              New StandorteBasiswindgeschwindigkeit("302910", "Patschkau", 25.1, 505), _
              New StandorteBasiswindgeschwindigkeit("482984", "Klagenfur", 23.6, 225), _
              New StandorteBasiswindgeschwindigkeit("483018", "Innsbruck", 24.3, 309), _
              New StandorteBasiswindgeschwindigkeit("483066", "Obervell", 28.8, 317), _
              New StandorteBasiswindgeschwindigkeit("483106", "Mödring", 24, 550), _
              New StandorteBasiswindgeschwindigkeit("483154", "Bludenz", 24.4, 487), _
              New StandorteBasiswindgeschwindigkeit("483190", "Amstette", 23.1, 744), _
              New StandorteBasiswindgeschwindigkeit("483234", "Radstadt", 23.6, 549), _
              New StandorteBasiswindgeschwindigkeit("483276", "Traweng", 24.4, 429), _
              New StandorteBasiswindgeschwindigkeit("483318", "Wien", 20.4, 814), _
              New StandorteBasiswindgeschwindigkeit("483356", "Oberwart", 22.4, 241), _
              New StandorteBasiswindgeschwindigkeit("483398", "Seewaldhü", 23.1, 230), _
              New StandorteBasiswindgeschwindigkeit("483450", "Feldkirch", 24.3, 495), _
              New StandorteBasiswindgeschwindigkeit("483492", "Zeltweg", 24.3, 232), _
              New StandorteBasiswindgeschwindigkeit("483534", "Retz", 24.4, 218), _
              New StandorteBasiswindgeschwindigkeit("483582", "Salzburg", 23.8, 324), _
              New StandorteBasiswindgeschwindigkeit("483628", "Eisenerz", 26.6, 1000), _
              New StandorteBasiswindgeschwindigkeit("483672", "Einöd Ka", 23.6, 529), _
              New StandorteBasiswindgeschwindigkeit("483720", "Rax", 26.7, 265), _
              New StandorteBasiswindgeschwindigkeit("483758", "St. Koloman", 20.2, 657), _
              New StandorteBasiswindgeschwindigkeit("483804", "Bad Gleichenberg", 21.5, 380), _
              New StandorteBasiswindgeschwindigkeit("483854", "Dachstein", 20.4, 734), _
              New StandorteBasiswindgeschwindigkeit("483900", "Jungfraujoch", 22.5, 868), _
              New StandorteBasiswindgeschwindigkeit("483940", "Annaberg", 21.4, 566), _
              New StandorteBasiswindgeschwindigkeit("483988", "Wolfsberg", 23.1, 779), _
              New StandorteBasiswindgeschwindigkeit("484020", "Trohaj", 22.1, 585), _
              New StandorteBasiswindgeschwindigkeit("484052", "Warmbad V", 23.9, 482), _
              New StandorteBasiswindgeschwindigkeit("484098", "Fohnsdorf", 22.2, 580), _
              New StandorteBasiswindgeschwindigkeit("484138", "Feistritt", 23.1, 647), _
              New StandorteBasiswindgeschwindigkeit("484178", "Gaaden", 24.6, 310), _
              New StandorteBasiswindgeschwindigkeit("484208", "Neustift", 24.3, 639), _
              New StandorteBasiswindgeschwindigkeit("484242", "Saentis", 27, 1649), _
              New StandorteBasiswindgeschwindigkeit("484282", "Neudorf", 1, 1), _
              New StandorteBasiswindgeschwindigkeit("484352", "Ebensee", 20.2, 1024), _
              New StandorteBasiswindgeschwindigkeit("484382", "Handalm", 23.1, 763), _
              New StandorteBasiswindgeschwindigkeit("484428", "Grimming", 24.1, 1288), _
              New StandorteBasiswindgeschwindigkeit("484476", "Gustawsbe", 18, 706), _
              New StandorteBasiswindgeschwindigkeit("484512", "Sonnbli", 23.2, 1193), _
              New StandorteBasiswindgeschwindigkeit("484550", "Zugspitze", 26.3, 1530), _
              New StandorteBasiswindgeschwindigkeit("484580", "Spital am Pyhrn", 18, 556), _
              New StandorteBasiswindgeschwindigkeit("484626", "Rigi", 24.6, 813), _
              New StandorteBasiswindgeschwindigkeit("484664", "Schmittenhoehe", 27.6, 1910), _
              New StandorteBasiswindgeschwindigkeit("484700", "Hofsjökull", 25.1, 835), _
              New StandorteBasiswindgeschwindigkeit("484734", "Schöcklberg", 26.4, 1780), _
              New StandorteBasiswindgeschwindigkeit("484774", "Malchen", 23.2, 459), _
              New StandorteBasiswindgeschwindigkeit("484814", "Ebenkehr", 24.3, 1270), _
              New StandorteBasiswindgeschwindigkeit("484866", "Kopp", 21.9, 689)
              })

#End Region

#Region " Konstruktoren "
        ''' <summary>
        ''' Defaults: terrain category 1, wind zone 1, altitude 0, roof height 0, return period 50,
        ''' topography 1, empty site ID and no explicit speed. With these values no table row
        ''' matches. The A1 path is taken because 0 − 250 is not above 0, the base pressure is 0,
        ''' and the gust pressure is therefore 0.
        ''' </summary>
        Public Sub New()
            Me.New(1, 1, 0.0, 0.0, 50.0, 1.0, "", 0.0)
        End Sub


        ''' <summary>
        ''' Stores every argument as given, with no range checks. The passed return period replaces
        ''' the property initializer of 25. Every calculation reads these properties at call time,
        ''' so changing a property afterwards changes later results.
        ''' </summary>
        Public Sub New(p_KennzahlGelaendekategorie As Integer, p_KennzahlWindzone As Integer, p_StandorthoeheNHN_m As Double, p_DachhoeheInclAttikahoehe_m As Double, p_Wiederkehrintervall As Double, p_Topograhiebeiwert As Double, p_StandortID As String, p_Basiswindgeschwindigkeit As Double)
#Region " Kennzahl aus Stammdatenblatt "
            Me.KennzahlGelaendekategorie = p_KennzahlGelaendekategorie
#End Region

#Region " Windzone aus Stammdatenblatt "
            Me.KennzahlWindzone = p_KennzahlWindzone
#End Region

            Me.StandorthoeheNHN_m = p_StandorthoeheNHN_m

            Me.DachhoeheInclAttikahoehe_m = p_DachhoeheInclAttikahoehe_m

            Me.Wiederkehrintervall = p_Wiederkehrintervall
            Me.Topograhiebeiwert = p_Topograhiebeiwert

            Me.StandortID = p_StandortID

            Me.Basiswindgeschwindigkeit = p_Basiswindgeschwindigkeit

        End Sub

#End Region

#Region " Konstanten "

        ''' <summary>
        ''' Fixed factors that are returned unchanged on every read. They do not take part in the
        ''' pressure calculation below.
        ''' </summary>
        ReadOnly Property SicherheitsbeiwertAbheben As Double
            Get
                Return 1.5
            End Get
        End Property

        ReadOnly Property SicherheitsbeiwertVerschieben As Double
            Get
                Return 1.5
            End Get
        End Property

        ReadOnly Property SicherheitsbeiwertStaendigeLasten As Double
            Get
                Return 0.9
            End Get
        End Property

#End Region

#Region " Variabeln in Abhängigkeit vom Standort "
        ''' <summary>
        ''' Basisboenstaudruck in kN/m² in Abhängikeit eines Standortes (bzw. eine Seehoehe) und eine Gelaendekategorie
        ''' </summary>
        Public ReadOnly Property Boenstaudruck_kNproqm As Double
            Get
                ' The A2 altitude interpolation is used only when the entered altitude is more
                ' than 250 m above the table altitude of the site. Example for ID 482496, table
                ' altitude 573 m: an entered 900 m gives 650 > 573, so A2 is used; an entered 800
                ' m gives 550, so A1 is used. For an unknown ID the table altitude is 0, so any
                ' altitude above 250 m uses A2. Anything lower uses A1, which then yields 0
                ' because the lookup finds nothing.
                If Me.StandorthoeheNHN_m - 250.0 > Me.getSeehoeheAusStandort_m() Then
                    Return Me.BoenstaudruckNachTabelleA2(Me.KennzahlGelaendekategorie)
                End If

                Return Me.BoenstaudruckNachTabelleA1(Me.KennzahlGelaendekategorie)
            End Get
        End Property

#End Region

#Region " Attribute "

        ''' <summary>
        ''' The calculations expect 1, 2 or 3. Any other value falls into the Case Else branches,
        ''' which use the same minimum height and coefficients as category 1.
        ''' </summary>
        Property KennzahlGelaendekategorie As Integer
        ''' <summary>
        ''' Passed on to the get_vmz functions, which do not read it. get_vb0_ms maps it to a speed.
        ''' </summary>
        Property KennzahlWindzone As Integer
#End Region



#Region " werksinterne auswaerts sichtbare Eigenschaften "

        ''' <summary>
        ''' Drives both the A1/A2 choice and, on the A2 path, the interpolation of speed, pressure
        ''' and altitude factor.
        ''' </summary>
        Property StandorthoeheNHN_m As Double

        ''' <summary>
        ''' BIT IS FÜR GEBÄUDEHÖHE GEDACHT !!!
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Property DachhoeheInclAttikahoehe_m As Double

        ''' <summary>
        ''' Return period in the unit used by getWahrscheinlichkeitsfaktor. A value of 50 gives a
        ''' factor of exactly 1. Values below 2 are evaluated as 2.
        ''' </summary>
        Property Wiederkehrintervall As Double = 25.0

        Property Topograhiebeiwert As Double = 1.0

        ''' <summary>
        ''' Compared for string equality against the IDs in the table, and the first matching row is
        ''' used. An ID that matches no row makes every table-based value 0.
        ''' </summary>
        Property StandortID As String = ""

        ''' <summary>
        ''' A value above 0 is returned directly by both speed functions, without the probability
        ''' factor. The pressure functions never read it, so it does not change
        ''' Boenstaudruck_kNproqm.
        ''' </summary>
        Property Basiswindgeschwindigkeit As Double = 0.0

#End Region

#Region " Methoden "

        ''' <summary>
        ''' Returns the height the formulas work with. Roofs above 300 m give 0, and since 0 is
        ''' below every zmin, every guarded formula then returns 0. Otherwise the roof height is
        ''' raised to zmin. Example for category 2 (zmin 10): a roof of 8 m gives 10, 12 m gives 12,
        ''' and 350 m gives 0.
        ''' </summary>
        Private Function getAnzusetzendeHoehe(p_KennzahlGelaendekategorie As Integer) As Double

            If Me.DachhoeheInclAttikahoehe_m > Me.getMaximalHoehe_m() Then
                Return 0.0
            End If

            If Me.DachhoeheInclAttikahoehe_m > Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                Return Me.DachhoeheInclAttikahoehe_m
            End If

            Return Me.getMindestHoehe_m(p_KennzahlGelaendekategorie)

        End Function

        Private Function getMindestHoehe_m(p_KennzahlGelaendekategorie As Integer) As Double
            Return Me.get_zmin_m(p_KennzahlGelaendekategorie)
        End Function

        ''' <summary>
        ''' Upper roof height limit used by getAnzusetzendeHoehe.
        ''' </summary>
        Private Function getMaximalHoehe_m() As Double
            Return 300.0
        End Function

        ''' <summary>
        ''' (3.3) Gleichung (3.2)
        ''' </summary>
        ''' <returns></returns>
        Private Function getWahrscheinlichkeitsfaktor() As Double

            ' Periods below 2, including 0 and negative values, use p = 0.5, which equals T = 2.
            ' The inner logarithm therefore always receives a value between 0.5 and 1, where −ln
            ' stays positive and finite.
            If Me.Wiederkehrintervall < 2.0 Then
                Return ((1.0 - 0.2 * Math.Log(-Math.Log(0.5))) / (1.0 - 0.2 * Math.Log(-Math.Log(0.98)))) ^ 0.5
            End If

            ' Ratio of the Gumbel-type terms for p = 1/T and for p = 0.02, so T = 50 gives exactly
            ' 1. Example for T = 25: ln(−ln 0.96) = −3.199 gives a numerator of 1.640. ln(−ln
            ' 0.98) = −3.902 gives a denominator of 1.780. The square root of 0.921 is ≈ 0.96.
            Return ((1.0 - 0.2 * Math.Log(-Math.Log(1.0 - 1.0 / Me.Wiederkehrintervall))) / (1.0 - 0.2 * Math.Log(-Math.Log(0.98)))) ^ 0.5

        End Function

        ''' <summary>
        ''' Ergibt einen Wert ( > 0.0 ), vorausgesetzt es exisitiert überhaupt eine Seehöhe auf Basis des Bundeslandes
        ''' </summary>
        ''' <returns></returns>
        Private Function getSeehoeheAusStandort_m() As Double

            ' Same linear search as in the two table-based functions below. The first row whose ID
            ' equals StandortID is used.
            Dim v_StandortDatenListe = (From sbgk As StandorteBasiswindgeschwindigkeit In Me.StandorteBasiswindgeschwindigkeiten
                            Where sbgk.StandortID = Me.StandortID
                            Select sbgk).ToList()

            If v_StandortDatenListe.Count > 0 Then
                Return v_StandortDatenListe(0).Seehoehe_m
            End If

            ' 0 means "site unknown". Boenstaudruck_kNproqm then decides between A1 and A2 by the
            ' entered altitude alone.
            Return 0.0
        End Function


        ''' <summary>
        ''' Basisboenstaudruck in kN/m² in Abhängikeit eines Standortes (bzw. eine Seehoehe) und eine Gelaendekategorie
        ''' </summary>
        ''' <param name="p_KennzahlGelaendekategorie"></param>
        ''' <returns></returns>
        Private ReadOnly Property BoenstaudruckNachTabelleA1(p_KennzahlGelaendekategorie As Integer) As Double
            Get
                ' Wraps the A1 pressure for the terrain category passed in.
                Return Me.get_qbz_NachTablleA1_kNqm(p_KennzahlGelaendekategorie)
            End Get
        End Property

        ''' <summary>
        ''' The explicit speed is preferred. Otherwise the tabulated speed is scaled by the
        ''' return-period factor. Example: ID 482604 lists 27.4 m/s, and T = 25 gives 27.4·0.96 ≈
        ''' 26.3 m/s. An unknown ID gives 0.
        ''' </summary>
        Private Function getBasiswindgeschwindigkeitNachNTabelleA1_ms() As Double

            If (Me.Basiswindgeschwindigkeit > 0.0) Then
                Return Me.Basiswindgeschwindigkeit
            End If

            Dim v_StandortDatenListe = (From sbgk As StandorteBasiswindgeschwindigkeit In Me.StandorteBasiswindgeschwindigkeiten
                                               Where sbgk.StandortID = Me.StandortID
                                               Select sbgk).ToList()

            If v_StandortDatenListe.Count > 0 Then
                Return v_StandortDatenListe(0).Basiswindgeschwindigkeit_ms * Me.getWahrscheinlichkeitsfaktor()
            End If

            Return 0.0
        End Function

        ''' <summary>
        ''' Returns the tabulated pressure of the site, reduced by the altitude factor of the table
        ''' altitude rather than the entered one. The return-period factor and the explicit speed
        ''' are not applied here. An unknown ID gives 0.
        ''' </summary>
        Private Function getBasiswindgeschwindigkeitsdruckNachNTabelleA1_kNqm() As Double

            Dim v_StandortDatenListe = (From sbgk As StandorteBasiswindgeschwindigkeit In Me.StandorteBasiswindgeschwindigkeiten
                                               Where sbgk.StandortID = Me.StandortID
                                               Select sbgk).ToList()

            If v_StandortDatenListe.Count > 0 Then
                Return v_StandortDatenListe(0).Basiswindgeschwindigkeitsdruck_qbHs_kNqm
            End If

            Return 0.0
        End Function

        ''' <summary>
        ''' Gilt mehr oder weniger fuer starken und Mittellintensitaet
        ''' </summary>
        ''' <param name="p_KennzahlGelaendekategorie"></param>
        ''' <returns></returns>
        Private ReadOnly Property BoenstaudruckNachTabelleA2(p_KennzahlGelaendekategorie As Integer) As Double
            Get
                ' Wraps the A2 pressure for the terrain category passed in.
                Return Me.get_qbz_NachTablleA2_kNqm(p_KennzahlGelaendekategorie)
            End Get
        End Property

        ''' <summary>
        ''' Basiswindgeschwindigkeit nach A2
        ''' </summary>
        ''' <returns></returns>
        Private Function getBasiswindgeschwindigkeitNachNTabelleA2_ms() As Double

            Dim v_Faktor As Double

            ' An explicit speed above 0 skips both the altitude interpolation and the probability
            ' factor.
            If (Me.Basiswindgeschwindigkeit > 0.0) Then
                Return Me.Basiswindgeschwindigkeit
            End If

            v_Faktor = 0.0

            ' The speed depends only on the entered altitude. It is 27.4 m/s up to 800 m, rises
            ' linearly to 39.6 at 1800 m, then rises 11 per 1200 m to 50.6 at 3000 m. Above 3000 m
            ' it is 0. Example: 1300 m gives 27.4 + 12.2·0.5 = 33.5 m/s before the return-period
            ' factor.
            If Me.StandorthoeheNHN_m <= 800 Then
                v_Faktor = 27.4
            ElseIf Me.StandorthoeheNHN_m <= 1800 Then
                v_Faktor = 27.4 + (39.6 - 27.4) * ((Me.StandorthoeheNHN_m - 800.0) / (1800.0 - 800.0))
            ElseIf Me.StandorthoeheNHN_m <= 3000 Then
                v_Faktor = 39.6 + 11.0 * ((Me.StandorthoeheNHN_m - 1800.0) / (3000.0 - 1800.0))
            Else
                v_Faktor = 0.0 ' kann nicht sein
            End If

            Return v_Faktor * Me.getWahrscheinlichkeitsfaktor()

        End Function

        ''' <summary>
        ''' Basisboenstaudruck nach Tabelle A2
        ''' </summary>
        ''' <returns></returns>
        Private Function getBasiswindgeschwindigkeitsdruckNachNTabelleA2_kNqm() As Double

            ' Base pressure interpolated from the entered altitude: 0.47 up to 800 m, 0.98 at 1800
            ' m and 1.6 at 3000 m. Example: 1300 m gives 0.47 + 0.51·0.5 = 0.725.
            Dim v_Faktor As Double = 0.0

            If Me.StandorthoeheNHN_m <= 800 Then
                v_Faktor = 0.47
            ElseIf Me.StandorthoeheNHN_m <= 1800 Then
                v_Faktor = 0.47 + 0.51 * ((Me.StandorthoeheNHN_m - 800.0) / (1800.0 - 800.0))
            ElseIf Me.StandorthoeheNHN_m <= 3000 Then
                v_Faktor = 0.98 + (1.6 - 0.98) * ((Me.StandorthoeheNHN_m - 1800.0) / (3000.0 - 1800.0))
            Else
                v_Faktor = 0.0
            End If


            ' Applies the same altitude factor breakpoints as the site table, here to the entered
            ' altitude. Example: 1300 m gives 0.91 − 0.09·0.3 = 0.883, and 0.725·0.883 ≈ 0.640
            ' kN/m². Above 3000 m the base pressure is already 0, so the last two branches also
            ' return 0.
            If Me.StandorthoeheNHN_m <= 500 Then
                Return (1.0 - (1.0 - 0.95) * (Me.StandorthoeheNHN_m / 500.0)) * v_Faktor
            ElseIf Me.StandorthoeheNHN_m <= 1000 Then
                Return (0.95 - (0.95 - 0.91) * ((Me.StandorthoeheNHN_m - 500.0) / (1000.0 - 500.0))) * v_Faktor
            ElseIf Me.StandorthoeheNHN_m <= 2000 Then
                Return (0.91 - (0.91 - 0.82) * ((Me.StandorthoeheNHN_m - 1000.0) / (2000.0 - 1000.0))) * v_Faktor
            ElseIf Me.StandorthoeheNHN_m <= 3000 Then
                Return (0.82 - (0.82 - 0.74) * ((Me.StandorthoeheNHN_m - 2000.0) / (3000.0 - 2000.0))) * v_Faktor
            ElseIf Me.StandorthoeheNHN_m <= 3500 Then
                Return (0.74 - (0.74 - 0.7) * ((Me.StandorthoeheNHN_m - 3000.0) / (3500.0 - 3000.0))) * v_Faktor
            Else
                Return (0.74 - (0.74 - 0.7) * ((Me.StandorthoeheNHN_m - 3000.0) / (3500.0 - 3000.0))) * v_Faktor
            End If

        End Function

        ''' <summary>
        ''' zmin (m)
        ''' </summary>
        ''' <returns></returns>
        Private Function get_zmin_m(p_KennzahlGelaendekategorie As Integer) As Double

            ' zmin in Abhängigkeit des Terrains laut Tabelle 1 in Höhe
            Select Case p_KennzahlGelaendekategorie
                ' Minimum heights of 5, 10 and 15 m for categories 1, 2 and 3. Any other category
                ' uses 5 m.
                Case 1
                    Return 5.0
                Case 2
                    Return 10.0
                Case 3
                    Return 15.0
                Case Else
                    Return 5.0
            End Select
        End Function

        ''' <summary>
        ''' Die Formel wird abgelesen Gleich (3.7)
        ''' </summary>
        ''' <returns></returns>
        Private Function get_Ivz(p_KennzahlGelaendekategorie As Integer) As Double?
            ' Because getAnzusetzendeHoehe never returns less than zmin except its 0 for roofs
            ' above 300 m, the 0 branches apply only to those tall roofs. Example for category 2
            ' at 20 m: 0.29·2^−0.21 = 0.29·0.865 ≈ 0.251. The return type is nullable, but a value
            ' is always returned.
            Dim z_0 = 0.0
            Select Case p_KennzahlGelaendekategorie
                Case 1
                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        z_0 = 0.0

                    Else
                        z_0 = 0.18 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.15)
                    End If

                Case 2
                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        z_0 = 0.0

                    Else
                        z_0 = 0.29 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.21)
                    End If

                Case 3
                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        z_0 = 0.0

                    Else
                        z_0 = 0.46 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.32)
                    End If

                Case Else
                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        z_0 = 0.0

                    Else
                        z_0 = 0.18 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.15)
                    End If

            End Select

            Return z_0
        End Function
        ''' <summary>
        ''' Mittlere Windgeschwindigkeit in (m/s)
        ''' </summary>
        ''' <returns></returns>
        Private Function get_vmz_NachTablleA1_ms(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double

            ' Korrekturbeiwerte siehe NORM 1.5, Tab.3, S.6
            Select Case p_KennzahlGelaendekategorie
                ' Mean speed for each category from the A1 speed. The case order 1, 3, 2 does not
                ' matter. Example for category 2 at the minimum height of 10 m: the factor is
                ' √0.593 ≈ 0.77, so the result is 0.77·vb.
                Case 1

                    ' After the clamping in getAnzusetzendeHoehe, this guard trips only for roofs
                    ' above 300 m.
                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Me.getBasiswindgeschwindigkeitNachNTabelleA1_ms() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.15

                Case 3

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Math.Sqrt(0.263 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.64) * Me.getBasiswindgeschwindigkeitNachNTabelleA1_ms()

                Case 2

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Math.Sqrt(0.593 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.42) * Me.getBasiswindgeschwindigkeitNachNTabelleA1_ms()

                Case Else

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Me.getBasiswindgeschwindigkeitNachNTabelleA1_ms() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.15

            End Select

        End Function

        ''' <summary>
        ''' Gust pressure on the A1 path: the base pressure times 2.1·(z/10)^0.24, 1.75·(z/10)^0.29
        ''' or 1.2·(z/10)^0.38 for categories 1, 2 and 3. Example: ID 482496 with its base pressure
        ''' of ≈ 0.434, category 2 and a 20 m roof gives 1.75·0.434·2^0.29 = 0.760·1.223 ≈ 0.93
        ''' kN/m².
        ''' </summary>
        Private Function get_qbz_NachTablleA1_kNqm(p_KennzahlGelaendekategorie As Integer) As Double

            ' Korrekturbeiwerte siehe NORM 1.5, Tab.3, S.6
            Select Case p_KennzahlGelaendekategorie
                Case 1

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 2.1 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA1_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.24

                Case 3

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 1.2 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA1_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.38

                Case 2

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 1.75 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA1_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.29

                Case Else

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 2.1 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA1_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.24

            End Select

        End Function


        ''' <summary>
        ''' Mittlere Windgeschwindigkeit in (m/s)
        ''' </summary>
        ''' <returns></returns>
        Private Function get_vmz_NachTablleA2_ms(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double

            ' Korrekturbeiwerte siehe NORM 1.5, Tab.3, S.6
            Select Case p_KennzahlGelaendekategorie
                ' Same formulas per category as the A1 mean speed, but the base speed comes from
                ' the altitude interpolation, so speeds above 3000 m are 0 unless an explicit
                ' speed is set.
                Case 1

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Me.getBasiswindgeschwindigkeitNachNTabelleA2_ms() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.15

                Case 3

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Math.Sqrt(0.263 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.64) * Me.getBasiswindgeschwindigkeitNachNTabelleA2_ms()

                Case 2

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Math.Sqrt(0.593 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.42) * Me.getBasiswindgeschwindigkeitNachNTabelleA2_ms()

                Case Else

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return Me.getBasiswindgeschwindigkeitNachNTabelleA2_ms() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.15

            End Select

        End Function

        ''' <summary>
        ''' Same coefficients and exponents as the A1 gust pressure, applied to the
        ''' altitude-interpolated base pressure. Example: 1300 m, category 3, 10 m roof raised to 15
        ''' m: 1.2·0.640·1.5^0.38 = 0.768·1.167 ≈ 0.90 kN/m².
        ''' </summary>
        Private Function get_qbz_NachTablleA2_kNqm(p_KennzahlGelaendekategorie As Integer) As Double

            ' Korrekturbeiwerte siehe NORM 1.5, Tab.3, S.6
            Select Case p_KennzahlGelaendekategorie
                Case 1

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 2.1 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA2_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.24

                Case 3

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 1.2 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA2_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.38

                Case 2

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 1.75 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA2_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.29

                Case Else

                    If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.get_zmin_m(p_KennzahlGelaendekategorie) Then
                        Return 0.0
                    End If

                    Return 2.1 * Me.getBasiswindgeschwindigkeitsdruckNachNTabelleA2_kNqm() * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.24

            End Select

        End Function


        ''' <summary>
        ''' return standortsensitiv the Gelaendekategorie
        ''' </summary>
        ''' <param name="p_Gelaendekategorie">erwartet vom Typ: Galnelio.Standort.Typ.Gelaendekategorie</param>
        ''' <param name="p_VerfeinerungGk">erwartet vom Typ Double, null denn es kann sein, dass der berechnungsmodus keine verfeinerung vorsieht</param>
        ''' <returns></returns>
        Public Shared Function getGelaendekategorieValue(p_Gelaendekategorie As Object, p_VerfeinerungGk As Object) As Integer


            ' die kategorientabelle beginnt bei werte TYP.CAT0
            Dim v_Gelaendekategorie As Galnelio.Standort.Typ.Gelaendekategorie = DirectCast(p_Gelaendekategorie, Galnelio.Standort.Typ.Gelaendekategorie)

            ' Several enum members share one integer: AT_0 and AT_1 give 1, AT_2 and AT_3 give 2,
            ' and AT_4 gives 3. DirectCast throws InvalidCastException if the argument is not a
            ' boxed Gelaendekategorie. The refinement argument is not read.
            If (v_Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_0) Then
                Return 1
            End If

            If (v_Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_1) Then
                Return 1
            End If

            If (v_Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_2) Then
                Return 2
            End If

            If (v_Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_3) Then
                Return 2
            End If

            If (v_Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_AT_4) Then
                Return 3
            End If


            ' Any other member returns whatever getValue() yields. If that lies outside 1–3, the
            ' calculations treat it as category 1 through their Case Else branches.
            Return DirectCast(p_Gelaendekategorie, Galnelio.Standort.Typ.Gelaendekategorie).getValue()
        End Function


        ''' <summary>
        ''' Führt eine standortsensitive berechnung über den Sicherheitsbeiwert weiter
        ''' </summary>
        ''' <returns></returns>
        Private Function get_vb0_ms(p_KennzahlWindzone As Integer) As Double

            ' Fixed speeds of 22.5, 25, 27.5 and 30 m/s for wind zones 1 to 4. Any other zone,
            ' including 0 or a negative one, gives 30.
            Select Case p_KennzahlWindzone
                Case 1
                    Return 22.5
                Case 2
                    Return 25.0
                Case 3
                    Return 27.5
                Case 4
                    Return 30.0
                Case Else
                    Return 30.0
            End Select

        End Function

#End Region

    End Class
End Namespace
