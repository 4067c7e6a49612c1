' Decides whether a PV module may be combined with an Obrotor mounting system on a roof drawing,
' using three independent checks. The first is a blocklist of manufacturer and type substrings.
' The second is a set of width and length windows that depend on whether the Obrotor base system
' is elevated or east-west. The third is a fixed list of allowed module thicknesses on flat roofs.
' Each check takes the drawing as an untyped object and casts it at runtime. The checks only
' return Boolean values and never touch the three warning objects held by the module.
Namespace Obrotor.Modul
''' <summary>
''' Every check here returns True when the drawing, mounting system or module is missing, so
''' incomplete data never blocks. Only Obrotor mounting systems are restricted.
''' </summary>
Module PVModulzulassung
    Public modulrahmen_msg As Galnelio.Controls.StatusMonitor.Objekt
    Public modulabmessungen_msg As Galnelio.Controls.StatusMonitor.Objekt
    Public moduldicke_msg As Galnelio.Controls.StatusMonitor.Objekt

    ''' <summary>
    ''' A Module's Sub New runs once, before any of its members is first used, so the three warning
    ''' fields are already set when first read. All three share the NOTOK colour and NOTALWAYS
    ''' display mode and differ only in their message.
    ''' </summary>
    Sub New()
        modulrahmen_msg = New _
                  Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message _
                                                       .WARNUNG_OBROTOR_MODULRAHMEN, Galnelio _
                                                       .Controls.StatusMonitor.Farbe.NOTOK, _
                                                              Galnelio.Controls.StatusMonitor.Show _
                                                       .NOTALWAYS)
        modulabmessungen_msg = New _
               Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor _
                                                    .Message.WARNUNG_OBROTOR_MODULABMESSUNGEN, _
                                                           Galnelio.Controls.StatusMonitor _
                                                    .Farbe.NOTOK, _
                                                           Galnelio.Controls.StatusMonitor _
                                                    .Show.NOTALWAYS)
        moduldicke_msg = New _
                  Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message _
                                                       .WARNUNG_OBROTOR_MODULDICKE, Galnelio _
                                                       .Controls.StatusMonitor.Farbe.NOTOK, _
                                                              Galnelio.Controls.StatusMonitor.Show _
                                                       .NOTALWAYS)
    End Sub


    ''' <summary>
    ''' Prüft ob das PV Modul zugelassen wurde
    ''' </summary>
    Public Function ist_PVModul_Zugelassen(ByVal p_dz) As Boolean
        ' p_dz has no declared type, so it is Object and every CType below is a runtime cast. A
        ' drawing of an incompatible type throws InvalidCastException instead of returning a
        ' result.
        If p_dz Is Nothing Then Return True
        If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem Is Nothing Then Return True

        ' Only Obrotor racks reach the blocklist; drawings with any other rack fall through to the
        ' final Return True.
        If TypeOf CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem Is _
            PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
            If p_dz Is Nothing Then Return True
            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul Is Nothing Then Return True

            ' Manufacturer names are matched ignoring case. This type lookup and the one for "NB-"
            ' use the default case-sensitive comparison, so a type written in lower case does not
            ' match them.
            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("LDK", StringComparison.OrdinalIgnoreCase) <> -1 _
                AndAlso CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Typ.IndexOf("NU-") <> -1 Then
                Return False
            End If

            ' Both substrings must occur in the same manufacturer name for this rule to return
            ' False. A name containing only one of them passes this rule.
            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("Bosch", StringComparison.OrdinalIgnoreCase) <> -1 _
                AndAlso CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("Bauer solar", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Return False
            End If

            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("LDK", StringComparison.OrdinalIgnoreCase) <> -1 _
                AndAlso CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Typ.IndexOf("NB-") <> -1 Then
                Return False
            End If

            ' Rules that test only the manufacturer block every type from a matching maker,
            ' whatever the Typ value is.
            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("DBD Constructing", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Return False
            End If

            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("LDK", StringComparison.OrdinalIgnoreCase) <> -1 _
                AndAlso CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Typ.IndexOf("260S-24c", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Return False
            End If

            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("Sanyo", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Return False
            End If

            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Hersteller.IndexOf("Sanyo", StringComparison.OrdinalIgnoreCase) <> -1 _
                AndAlso CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Typ.IndexOf("B241-25c+", StringComparison.OrdinalIgnoreCase) <> -1 Then
                Return False
            End If
        End If
        ' Reached when the rack is not Obrotor or no blocklist rule matched.
        Return True
    End Function


    ''' <summary>
    ''' Exakte Zulassungsprüfung der Modul Abmessungen im Zusammenhang mit dem Gestell
    ''' </summary>
    Public ReadOnly Property ist_PVModul_Zugelassen_Abmessung(ByVal p_dz) As Boolean
        Get
            If p_dz Is Nothing Then Return True
            If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem Is Nothing Then Return True

            If TypeOf CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem Is _
                PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
                ' The result starts as True so that only a failing range test turns it False. An
                ' Obrotor base system that is neither elevated nor east-west keeps True.
                ist_PVModul_Zugelassen_Abmessung = True

                ' p_dz is cast to both Dachzeichnung and DatenDachzeichnung, so its type must be
                ' compatible with both. If the base system is not Obrotor, the result stays True.
                If TypeOf CType(p_dz, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem Is PVscout.BaseGestellsystem.Obrotor Then
                    If CType(CType(p_dz, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem, PVscout.BaseGestellsystem.Obrotor) IsNot Nothing _
                        AndAlso CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul IsNot Nothing Then

                        ' Elevated mounting is tested first, so when istAufstaenderung is True the
                        ' east-west windows are never applied. Width is checked before length, and
                        ' the ElseIf skips the length test once the width has failed. Either
                        ' failure yields False.
                        If CType(CType(p_dz, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem, PVscout.BaseGestellsystem.Obrotor).istAufstaenderung() Then
                            If Not Galnelio.Dachzeichnung.modDachzeichnung.between(790, 1040, CDbl( _
                                    CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Breite_mm)) Then
                                ist_PVModul_Zugelassen_Abmessung = False
                            ElseIf Not Galnelio.Dachzeichnung.modDachzeichnung.between(1550, 1720, CDbl( _
                                    CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Laenge_mm)) Then
                                ist_PVModul_Zugelassen_Abmessung = False
                            End If
                        ElseIf CType(CType(p_dz, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem, PVscout.BaseGestellsystem.Obrotor).istAufstaenderungOstWest() Then
                            ' The east-west width window differs from the elevated one. For
                            ' example, width 1045 mm with length 1650 mm fails the elevated width
                            ' range 790–1040. It passes here, because 1045 lies inside 849–1047
                            ' and 1650 inside 1550–1720.
                            If Not Galnelio.Dachzeichnung.modDachzeichnung.between(849, 1047, CDbl( _
                                    CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Breite_mm)) Then
                                ist_PVModul_Zugelassen_Abmessung = False
                            ElseIf Not Galnelio.Dachzeichnung.modDachzeichnung.between(1550, 1720, CDbl( _
                                    CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul.Laenge_mm)) Then
                                ist_PVModul_Zugelassen_Abmessung = False
                            End If
                        End If
                    End If
                End If
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' The thickness rule applies only to Obrotor racks on a flat roof with a module set. Every
    ''' other case returns True before the thickness is read.
    ''' </summary>
    Public Function ist_PVModul_Zugelassen_Dicke(ByVal p_dz) As Boolean
        Dim moduldicke As Decimal

        If p_dz Is Nothing Then Return True
        If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem Is Nothing Then Return True
        If Not TypeOf CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).Gestellsystem Is _
            PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then Return True
        ' Dachart is read through the DatenDachzeichnung cast, so the drawing must also be
        ' castable to that type or this line throws.
        If Not CType(p_dz, PVscout.Dachzeichnung.DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then Return True
        If CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul Is Nothing Then Return True

        ' The module is cast to Galnelio.Artikel.PVModul to reach Dicke_mm, and the value is held
        ' as a Decimal, so the Select Case compares exact values.
        moduldicke = CType(CType(p_dz, Galnelio.Dachzeichnung.Data.Dachzeichnung).PVModul, Galnelio.Artikel.PVModul).Dicke_mm

        ' Only these seven exact thicknesses pass. For example, 40 returns True, while 40.5 or 42
        ' falls to Case Else and returns False.
        Select Case moduldicke
            Case 31, 35, 38, 40, 45, 46, 50
                Return True
            Case Else
                Return False
        End Select
    End Function
End Module
End Namespace
