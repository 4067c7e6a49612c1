' Sets up a ballasted, south-facing Flex rack for a module field: setzeGestellsystem clears the
' rails, then builds the module matrix, the rails and the ballast in that order. The wind-load
' objects for the German, Austrian, Swiss, Polish, Danish and British standards are each built on
' first read from the project's site data and this field's geometry, then cached in their backing
' fields. BallastwerteAufModuleDesModulfeldesVerteilen groups the field's modules into rows by Y
' position. It sorts each module into a zone, row and module key and stores a rounded ballast
' weight and install location on each module.
Option Strict Off
Imports LANDANEX.Gestellsystem
Imports Renvotro.Gestellsystem.Ballastberechnung
Imports Renvotro.Gestellsystem.WindlastBerechnungen
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ

Namespace LANDANEX.Modulfeld
Partial Public Class FlexSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    Private MatrixDerModule As Dictionary(Of KeyMatrix, List(Of PVModul))
    Private m_Schienen As List(Of Rail)
    Private m_luecken As List(Of System.Drawing.RectangleF)

    ''' <summary>
    ''' The fixed order matters: Schienen is emptied first, so the rails that erzeugeSchienen builds
    ''' replace those of an earlier call instead of being added to them. berechneBallast runs last,
    ''' after the matrix and rails exist.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()
        Schienen.Clear()
        Me.erzeugeModulMatrix()
        Me.erzeugeSchienen()
        Me.berechneBallast()
    End Sub

    ''' <summary>
    ''' A ballasted rack has no roof hooks and its rails are not extended, as in the east-west
    ''' Flex field.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Return 0
    End Function

    ''' <summary>
    ''' The body is empty, so a request to extend the rails from a module in any direction has no
    ''' effect on this field.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

    End Sub

#Region "Windlastberechnungen"

    ''' <summary>
    ''' Cached calculator for the German wind-load standard. It stays Nothing until the property
    ''' below is first read.
    ''' </summary>
    Private m_DIN_EN1991_1_4_DE As DIN_EN1991_1_4_DE
    Private ReadOnly Property DIN_EN1991_1_4_DE As DIN_EN1991_1_4_DE
        Get
            ' Built only once. Later reads return the same instance, so the site values and field
            ' sizes read here are the ones from the first access. The reference height is
            ' ObereLeisteAbstandZuBoden divided by 1000 plus the module orientation height; for
            ' example, 500 gives 0.5 plus that height.
            If m_DIN_EN1991_1_4_DE Is Nothing Then
                m_DIN_EN1991_1_4_DE = New DIN_EN1991_1_4_DE(g_projekt.Standort.Geländekategorie, _
                                g_projekt.Modulfeld.Neigung, _
                                g_projekt.Windlastzone.Zone, _
                                Me.ObereLeisteAbstandZuBoden / 1000 + Me.getModulOrientierungsHöhe, _
                                Me.Breite, Me.getLängeAmStück, _
                                g_projekt.Standort.IstTerrassenhaus)
            End If
            Return m_DIN_EN1991_1_4_DE
        End Get
    End Property

    Private m_OENORM_EN_1991_1_4_A As OENORM_EN_1991_1_4_A
    Private ReadOnly Property OENORM_EN_1991_1_4_A As OENORM_EN_1991_1_4_A
        Get
            ' Same inputs and height formula as the German calculator, plus the site's Region.
            If m_OENORM_EN_1991_1_4_A Is Nothing Then
                m_OENORM_EN_1991_1_4_A = New OENORM_EN_1991_1_4_A(g_projekt.Standort.Geländekategorie, _
                              g_projekt.Modulfeld.Neigung, _
                              g_projekt.Windlastzone.Zone, _
                              Me.ObereLeisteAbstandZuBoden / 1000 + Me.getModulOrientierungsHöhe, _
                              Me.Breite, Me.getLängeAmStück, _
                              g_projekt.Standort.Region, _
                              g_projekt.Standort.IstTerrassenhaus)
            End If
            Return m_OENORM_EN_1991_1_4_A
        End Get
    End Property

    Private m_SIA_261_CH As SIA_261_CH
    Private ReadOnly Property SIA_261_CH As SIA_261_CH
        Get
            ' Unlike the other calculators, this one takes no field length and no terrace-house
            ' flag. Its last argument is GeprueftWindkanal.
            If m_SIA_261_CH Is Nothing Then
                m_SIA_261_CH = New SIA_261_CH(g_projekt.Standort.Geländekategorie, _
                                g_projekt.Modulfeld.Neigung, _
                                g_projekt.Windlastzone.Zone, _
                                Me.ObereLeisteAbstandZuBoden / 1000 + Me.getModulOrientierungsHöhe, _
                                Me.Breite, _
                                Me.GeprueftWindkanal)
            End If
            Return m_SIA_261_CH
        End Get
    End Property

    Private m_PN_EN_1991_1_4_PL As PN_EN_1991_1_4_PL
    Private ReadOnly Property PN_EN_1991_1_4_PL As PN_EN_1991_1_4_PL
        Get
            If m_PN_EN_1991_1_4_PL Is Nothing Then
                m_PN_EN_1991_1_4_PL = New PN_EN_1991_1_4_PL(g_projekt.Standort.Geländekategorie, _
                                1, _
                                g_projekt.Windlastzone.Zone, _
                                Me.ObereLeisteAbstandZuBoden / 1000 + Me.getModulOrientierungsHöhe, _
                                Me.Breite, Me.getLängeAmStück, _
                                g_projekt.Standort.IstTerrassenhaus)
            End If
            Return m_PN_EN_1991_1_4_PL
        End Get
    End Property

    Private m_DS_EN_1991_1_4_DK As DS_EN_1991_1_4_DK
    Private ReadOnly Property DS_EN_1991_1_4_DK As DS_EN_1991_1_4_DK
        Get
            ' Adds the height above sea level from getHöheÜberNN to the inputs the German
            ' calculator uses.
            If m_DS_EN_1991_1_4_DK Is Nothing Then
                m_DS_EN_1991_1_4_DK = New DS_EN_1991_1_4_DK(g_projekt.Standort.Geländekategorie, _
                                             g_projekt.Modulfeld.Neigung, _
                                             g_projekt.Windlastzone.Zone, _
                                             Me.ObereLeisteAbstandZuBoden / 1000 + Me.getModulOrientierungsHöhe, _
                                             Me.Breite, Me.getLängeAmStück, _
                                             Me.getHöheÜberNN, _
                                             g_projekt.Standort.IstTerrassenhaus)
            End If
            Return m_DS_EN_1991_1_4_DK
        End Get
    End Property


    Private m_BS_EN_1991_1_4_GB As BS_EN_1991_1_4_GB
    Private ReadOnly Property BS_EN_1991_1_4_GB As BS_EN_1991_1_4_GB
        Get
            ' Takes the site's Geländerauhigkeit rather than Geländekategorie. It also takes this
            ' field's terrain, coast, town, obstacle and building values, plus the height above
            ' sea level.
            If m_BS_EN_1991_1_4_GB Is Nothing Then
                m_BS_EN_1991_1_4_GB = New BS_EN_1991_1_4_GB(g_projekt.Standort.Geländerauhigkeit, _
                                g_projekt.Modulfeld.Neigung, _
                                g_projekt.Windlastzone.Zone, _
                                Me.ObereLeisteAbstandZuBoden / 1000 + Me.getModulOrientierungsHöhe, _
                                Me.Breite, Me.getLängeAmStück, _
                                Me.Geländeeinteilung2, _
                                Me.Küstenentfernung, _
                                Me.Stadtentfernung, _
                                Me.Geländehöhe, _
                                Me.Hindernishöhe, _
                                Me.Hindernisabstand, _
                                Me.Gebäudehöhe, _
                                Me.getHöheÜberNN, _
                                g_projekt.Standort.IstTerrassenhaus)
            End If
            Return m_BS_EN_1991_1_4_GB
        End Get
    End Property
#End Region

#Region " Gestellsystem wählen"

    ''' <summary>
    ''' Gives every module in PvModule a new Ballastierung. The weight comes from
    ''' berechneBallastProModul, keyed by the module's zone, its row among the grouped rows and its
    ''' place within that row.
    ''' </summary>
    Private Sub BallastwerteAufModuleDesModulfeldesVerteilen()
        Dim erstesModul = 1

        ' Modules are sorted by PositionX and grouped by exactly equal PositionY, so each row's
        ' list runs from left to right. Rows are added in ascending PositionY order, and the loops
        ' below read them back by position through Values. Example: modules at (0,0), (1,0) and
        ' (2,5) give two rows, Y=0 with two modules and Y=5 with one. With no modules there are no
        ' rows, and nothing is assigned.
        Dim modulReihen = (From pvModul In PvModule _
                           Order By pvModul.PositionX _
                           Group By Zeile = pvModul.PositionY Into ModulGruppe = Group _
                           Order By Zeile).ToDictionary(Function(gruppe) gruppe.Zeile, Function(gruppe) gruppe.ModulGruppe.ToList())

        ' Longest row in the field. For rows of 5, 7 and 3 modules this is 7, and it is passed
        ' unchanged to every berechneBallastProModul call.
        Dim maxModuleProReihe As Integer = 0
        For nx_iterator = 0 To modulReihen.Count - 1
            maxModuleProReihe = Math.Max(maxModuleProReihe, modulReihen.Values.ElementAtOrDefault(nx_iterator).Count)
        Next

        For schluesseReihe As Integer = 0 To modulReihen.Count - 1
            Dim aktuelleReihe As List(Of PVModul) = modulReihen.Values.ElementAtOrDefault(schluesseReihe)

            For j As Integer = 0 To aktuelleReihe.Count - 1
                Dim aktuellesModul As PVModul = aktuelleReihe(j)
                Dim keyIndex As New KeyMatrix

                ' The zone comes from gibZone and decides which branch below fills the row and
                ' module parts of the key.
                keyIndex.Zone = Me.gibZone(aktuellesModul)

                Select Case keyIndex.Zone
                    Case Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                        ' Index 0 and 1 are the two rows with the smallest PositionY, in the order
                        ' built above.
                        If schluesseReihe = 0 OrElse schluesseReihe = 1 Then
                            keyIndex.Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
                            '0,00 m - 3,00 m
                            If HelperMathe.liegtZwischen(0.0, 3.0, j) Then
                                keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                            ElseIf HelperMathe.liegtZwischen(aktuelleReihe.Count - 4, aktuelleReihe.Count - 1, j) Then
                                keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                            Else
                                keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                            End If
                        Else
                            keyIndex.Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
                            keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                        End If

                    Case Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone
                        keyIndex.Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
                        '0,00 m - 3,00 m
                        If HelperMathe.liegtZwischen(0.0, 3.0, j) Then
                            keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                        ElseIf HelperMathe.liegtZwischen(aktuelleReihe.Count - 4, aktuelleReihe.Count - 1, j) Then
                            keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                        Else
                            keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                        End If

                    ' Among the listed zones, only this one sets the module part of the key to
                    ' InnereModule.
                    Case Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                        keyIndex.Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
                        keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule

                    Case Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone
                        keyIndex.Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
                        keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul

                    ' Any zone value not listed above is rewritten to Nordecke. The ballast lookup
                    ' and install location then use the north-corner key.
                    Case Else
                        keyIndex.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                        keyIndex.Reihe = Renvotro.Gestellsystem.Ballastberechnung.Reihe.ErsteUndZweiteNordreihe
                        keyIndex.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul
                End Select

                ' The weight depends on the total module count, the longest row, the module area
                ' and the three key parts. The same module area is passed for every module.
                Dim modulBallast As Double = Me.berechneBallastProModul(PvModule.Count, maxModuleProReihe, Me.getModulflaeche, keyIndex.Zone, keyIndex.Reihe, keyIndex.Modul)

                Dim ballast As PVscout.Gestellsystem.Renvotro.Ballastierung = New PVscout.Gestellsystem.Renvotro.Ballastierung()
                ' Rounded to one decimal with .NET's default round-half-to-even. For example,
                ' 12.34 becomes 12.3 and 12.25 becomes 12.2.
                ballast.Ballast_kg = Math.Round(modulBallast, 1)
                ballast.Einbauort = Me.BallastEinzelmodulNachEinbauort(keyIndex)

                ' A new Ballastierung object replaces whatever the module held before, so repeated
                ' runs do not carry old values over.
                aktuellesModul.Ballastierung = ballast
            Next
        Next

    End Sub

#End Region

End Class
End Namespace
