' Maps AluGrid 100 mounting-system inputs (module length, module width, tilt angle, module
' thickness, UI culture) to article numbers, and then to catalogue objects. Each article number is
' a shared string field initialised once. Most getters work in two steps: a Select Case or If
' chain picks one of these fields, and the chosen number is passed to a getDatabase…Calnovia
' lookup. When no range matches, the getters that check for an empty number skip the lookup and
' return Nothing. Companion functions turn a chosen article number back into a height or length,
' so callers first get the number from an …Artnum function and then query its dimensions.
Imports System.Globalization
Imports Calnovia.Artikel

Namespace PVscout.Gestellsystem.Calnovia

''' <summary>
''' All members are Shared, so the class is used without an instance and holds no state apart from
''' the article-number fields below.
''' </summary>
Public Class AluGrid100Funktionen

    ''' <summary>
    ''' Ballast-shaft numbers by module length. The suffix gives the length band that
    ''' getBallastschacht maps to each field. These fields are Public Shared and not ReadOnly, so
    ''' any code can reassign them, and every getter reads the value current at call time.
    ''' </summary>
    Public Shared c_Ballastschacht_L1300 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396378)
    Public Shared c_Ballastschacht_L1381_1439 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396402)
    Public Shared c_Ballastschacht_L1440_1500 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396426)
    Public Shared c_Ballastschacht_L1501_1559 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396450)
    Public Shared c_Ballastschacht_L1560_1620 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396474)
    Public Shared c_Ballastschacht_L1621_1680 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396498)
    Public Shared c_Ballastschacht_L1681_1740 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396522)
    Public Shared c_Ballastschacht_L1940_2000 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396546)
    ''' <summary>
    ''' Used by getBallastschachtEndblech regardless of module length.
    ''' </summary>
    Public Shared c_Ballastschacht_Endblech As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396570)

    ''' <summary>
    ''' Standard upper module supports, keyed by tilt (10° or 15°) and a width band starting at 780,
    ''' 940 or 1020 mm. getModulauflagerArtnum selects among these, and getModulauflagerHoehe_mm
    ''' knows a height only for these six.
    ''' </summary>
    Public Shared c_Modulauflager_10_Grad_B780 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396594)
    Public Shared c_Modulauflager_10_Grad_B940 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396618)
    Public Shared c_Modulauflager_10_Grad_B1020 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396642)

    Public Shared c_Modulauflager_15_Grad_B780 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396666)
    Public Shared c_Modulauflager_15_Grad_B940 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396690)
    Public Shared c_Modulauflager_15_Grad_B1020 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396714)

    ''' <summary>
    ''' AluGridPlus counterparts of the six standard supports, chosen instead of them when
    ''' p_isAlugridPlus is True. getModulauflagerHoehe_mm returns 0 for any number not equal to one
    ''' of the six standard fields.
    ''' </summary>
    Public Shared c_AluGridPlus_Modulauflager_950_10_Grad_B780 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396738)
    Public Shared c_AluGridPlus_Modulauflager_950_10_Grad_B940 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396762)
    Public Shared c_AluGridPlus_Modulauflager_950_10_Grad_B1020 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396786)
    Public Shared c_AluGridPlus_Modulauflager_950_15_Grad_B780 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396810)
    Public Shared c_AluGridPlus_Modulauflager_950_15_Grad_B940 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396834)
    Public Shared c_AluGridPlus_Modulauflager_950_15_Grad_B1020 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396858)


    ''' <summary>
    ''' Lower supports, selected only by tilt angle in getModulauflagerUnten.
    ''' </summary>
    Public Shared c_ModulauflagerUnten_10_Grad As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396882)
    Public Shared c_ModulauflagerUnten_15_Grad As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396906)

    ''' <summary>
    ''' Module carrier profiles. The 14° fields are selected for a 15° tilt and the 9° fields for a
    ''' 10° tilt. The 950/1100 suffix matches the length returned by
    ''' getModultragProfilAluGrid100Plus_Laenge_mm.
    ''' </summary>
    Public Shared c_AluGrid_FK_Modultragprofil_unten_14_Grad_950_mm As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396930)
    Public Shared c_AluGrid_FK_Modultragprofil_unten_14_Grad_1100_mm As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396958)

    Public Shared c_AluGrid_FK_Modultragprofil_unten_9_Grad_950_mm As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396986)
    Public Shared c_AluGrid_FK_Modultragprofil_unten_9_Grad_1100_mm As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397014)

    ''' <summary>
    ''' Fixed single-article numbers, each read by exactly one parameterless getter below (Proklip,
    ''' clamp, tool, carrier-profile clamp).
    ''' </summary>
    Public Shared c_Proklip_S_Kabelklip As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396022)

    Public Shared c_AuflagenGummi As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396070)
    Public Shared c_BautenSchutzmatte As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396094)

    Public Shared c_BefestigungsKlammer As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396166)
    Public Shared c_AluGrid_Zange_Vers_1 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396190)
    Public Shared c_AluGrid_Werkzeug_Version_2 As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(396214)

    ''' <summary>
    ''' Manual numbers, chosen by culture name in getBedienungsanleitung_AluGrid_Werkzeug.
    ''' </summary>
    Public Shared c_Bedienungsanleitung_AluGrid_Werkzeug_DE As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397042)
    Public Shared c_Bedienungsanleitung_AluGrid_Werkzeug_GB As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397064)
    Public Shared c_Bedienungsanleitung_AluGrid_Werkzeug_IT As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397086)

    Public Shared c_Befestigungssklammer_Modultragprofil As String = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397108)

#Region "Ballastschacht"
    ''' <summary>
    ''' Gibt die (länge) Ballastschacht-Komponente zur angegebenen Modullänge zurück
    ''' </summary>
    ''' <param name="modullaenge_mm">in mm</param>
    ''' <returns>richtige Komponente</returns>
    Public Shared Function getBallastschacht(ByVal modullaenge_mm As Integer) As Unterkonstruktion
        ' Stays empty when no length band matches. The empty value is the signal used to skip the
        ' database lookup.
        Dim bsasNum As String = String.Empty
        Dim bsas As Unterkonstruktion = Nothing

        ' Bands are inclusive and are not contiguous. Lengths 1362–1380 and 1741–1939 fall to Case
        ' Else, as do values above 2000. All of these, and values below 1300, return Nothing.
        ' Example: 1450 mm hits 1440 To 1500, and 1650 mm hits 1621 To 1680.
        Select Case modullaenge_mm
            Case Is < 1300
                bsasNum = String.Empty
            ' The band is 1300–1361 even though the field name only mentions 1300.
            Case 1300 To 1361
                bsasNum = c_Ballastschacht_L1300
            Case 1381 To 1439
                bsasNum = c_Ballastschacht_L1381_1439
            Case 1440 To 1500
                bsasNum = c_Ballastschacht_L1440_1500
            Case 1501 To 1559
                bsasNum = c_Ballastschacht_L1501_1559
            Case 1560 To 1620
                bsasNum = c_Ballastschacht_L1560_1620
            Case 1621 To 1680
                bsasNum = c_Ballastschacht_L1621_1680
            Case 1681 To 1740
                bsasNum = c_Ballastschacht_L1681_1740
            Case 1940 To 2000
                bsasNum = c_Ballastschacht_L1940_2000
            Case Else
                bsasNum = String.Empty

        End Select
        ' The jump leaves bsas at its initial Nothing, so an unmatched length never reaches the
        ' lookup.
        If String.Equals(bsasNum, String.Empty) Then GoTo sprung
        bsas = getDatabaseUnterkonstruktionCalnovia(bsasNum)

sprung:
        Return bsas
    End Function
    ''' <summary>
    ''' Unconditionally looks up the end plate. There is no selection and no empty check, so the
    ''' result is whatever the lookup returns for that fixed number.
    ''' </summary>
    Public Shared Function getBallastschachtEndblech() As Unterkonstruktion

        Dim bsasNum As String
        Dim bsas As Unterkonstruktion

        bsasNum = c_Ballastschacht_Endblech
        bsas = getDatabaseUnterkonstruktionCalnovia(bsasNum)

        Return bsas
    End Function
#End Region

#Region "Modulauflager"

    ''' <summary>
    ''' Berechnet das passende Modulauflager (oben)
    ''' </summary>
    Public Shared Function getModulauflagerOben(ByVal winkel_grad As Integer, ByVal breite_mm As Integer, ByVal p_isAlugridPlus As Boolean) As Unterkonstruktion

        ' Declared without an initial value, but only read on the path where the lookup has
        ' assigned it.
        Dim muls As Unterkonstruktion
        Dim mulsArtNum As String

        ' The number is never Nothing, because getModulauflagerArtnum starts from String.Empty.
        ' Comparing with String.Empty therefore catches every unmatched case.
        mulsArtNum = getModulauflagerArtnum(winkel_grad, breite_mm, p_isAlugridPlus)
        If String.Equals(mulsArtNum, String.Empty) Then GoTo sprung
        muls = getDatabaseUnterkonstruktionCalnovia(mulsArtNum)

        Return muls
sprung:
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns String.Empty unless the angle is exactly 10 or 15 and the width lies in one of three
    ''' inclusive bands. Widths 860–939, below 780 and above 1100 give no match. Example: 15°, 1000
    ''' mm, p_isAlugridPlus True lands in 940 To 1019 and returns
    ''' c_AluGridPlus_Modulauflager_950_15_Grad_B940.
    ''' </summary>
    Public Shared Function getModulauflagerArtnum(ByVal winkel_grad As Integer, ByVal breite_mm As Integer, ByVal p_isAlugridPlus As Boolean) As String

        Dim mulsArtNum As String = String.Empty

        ' Any other tilt, such as 12°, skips both inner selects and yields the empty string.
        Select Case winkel_grad
            Case 10
                Select Case breite_mm
                    Case 780 To 859
                        If p_isAlugridPlus Then
                            mulsArtNum = c_AluGridPlus_Modulauflager_950_10_Grad_B780
                        Else
                            mulsArtNum = c_Modulauflager_10_Grad_B780
                        End If
                    Case 940 To 1019
                        If p_isAlugridPlus Then
                            mulsArtNum = c_AluGridPlus_Modulauflager_950_10_Grad_B940
                        Else
                            mulsArtNum = c_Modulauflager_10_Grad_B940
                        End If
                    Case 1020 To 1100
                        If p_isAlugridPlus Then
                            mulsArtNum = c_AluGridPlus_Modulauflager_950_10_Grad_B1020
                        Else
                            mulsArtNum = c_Modulauflager_10_Grad_B1020
                        End If
                End Select
            Case 15
                Select Case breite_mm
                    Case 780 To 859
                        If p_isAlugridPlus Then
                            mulsArtNum = c_AluGridPlus_Modulauflager_950_15_Grad_B780
                        Else
                            mulsArtNum = c_Modulauflager_15_Grad_B780
                        End If
                    Case 940 To 1019
                        If p_isAlugridPlus Then
                            mulsArtNum = c_AluGridPlus_Modulauflager_950_15_Grad_B940
                        Else
                            mulsArtNum = c_Modulauflager_15_Grad_B940
                        End If
                    Case 1020 To 1100
                        If p_isAlugridPlus Then
                            mulsArtNum = c_AluGridPlus_Modulauflager_950_15_Grad_B1020
                        Else
                            mulsArtNum = c_Modulauflager_15_Grad_B1020
                        End If
                End Select
        End Select


        Return mulsArtNum

    End Function

#End Region

#Region "Befestigungsklammer"
    ''' <summary>
    ''' Befestigungsklammer
    ''' </summary>
    Public Shared Function getBefestigungsklammer() As Unterkonstruktion
        Dim bkNum As String
        Dim bk As Unterkonstruktion

        bkNum = c_BefestigungsKlammer

        bk = getDatabaseUnterkonstruktionCalnovia(bkNum)

        Return bk

    End Function
#End Region

#Region "Modulauflager Unten"
    ''' <summary>
    ''' Only the tilts 10 and 15 produce a number. Any other angle returns Nothing without a lookup.
    ''' </summary>
    Public Shared Function getModulauflagerUnten(ByVal winkel_grad As Integer) As Unterkonstruktion
        Dim mluNum As String = String.Empty
        Dim mlu As Unterkonstruktion

        Select Case winkel_grad
            Case 10
                mluNum = c_ModulauflagerUnten_10_Grad
            Case 15
                mluNum = c_ModulauflagerUnten_15_Grad
        End Select

        If String.Equals(mluNum, String.Empty) Then GoTo sprung
        mlu = getDatabaseUnterkonstruktionCalnovia(mluNum)

        Return mlu

sprung:
        Return Nothing

    End Function
#End Region

#Region "Modulklemme"
    ''' <summary>
    ''' Thickness is a Double and is matched through getArtNrModulklemme. That function always
    ''' assigns one of its branches, so the IsNullOrEmpty guard only triggers if one of those
    ''' strings itself is empty.
    ''' </summary>
    Public Shared Function getModulklemme(ByVal dicke_mm As Double) As Klemme
        Dim mkArtNum As String
        Dim mk As Klemme

        mkArtNum = getArtNrModulklemme(dicke_mm)

        If String.IsNullOrEmpty(mkArtNum) Then GoTo sprung

        mk = getDatabaseKlemmenCalnovia(mkArtNum)

        Return mk
sprung:
        Return Nothing

    End Function
#End Region

#Region "Proklip Kabelverbinder"

    ''' <summary>
    ''' Fixed lookup with no parameters. It reads c_Proklip_S_Kabelklip at call time.
    ''' </summary>
    Public Shared Function getProklip() As Unterkonstruktion
        Dim pkArtNum As String
        Dim pk As Unterkonstruktion

        pkArtNum = c_Proklip_S_Kabelklip

        pk = getDatabaseUnterkonstruktionCalnovia(pkArtNum)

        Return pk

    End Function

#End Region

#Region "Zange AuflangenGummi runterklappen"
    ''' <summary>
    ''' Returns the version 2 tool. c_AluGrid_Zange_Vers_1 is not read anywhere in this class.
    ''' </summary>
    Public Shared Function getZange() As Unterkonstruktion
        Dim zngNum As String
        Dim zng As Unterkonstruktion

        zngNum = c_AluGrid_Werkzeug_Version_2

        zng = getDatabaseUnterkonstruktionCalnovia(zngNum)

        Return zng
    End Function
#End Region

#Region "Bedienungsanleitung_AluGrid_Werkzeug"
    ''' <summary>
    ''' Return type is the general article type, fetched through getDatabaseArtikelCalnovia rather
    ''' than the Unterkonstruktion lookup.
    ''' </summary>
    Public Shared Function getBedienungsanleitung_AluGrid_Werkzeug(ByVal sprache As Globalization.CultureInfo) As Galnelio.Artikel.Artikel
        Dim baareNum As String = String.Empty
        Dim ano As Galnelio.Artikel.Artikel = Nothing

        ' Matching uses the full culture name, so only names exactly equal to one of the three
        ' case strings select a manual. A Nothing argument throws here, before any selection.
        Dim spr As String = sprache.Name

        Select Case spr
            Case Global.r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(118302)
                baareNum = c_Bedienungsanleitung_AluGrid_Werkzeug_DE
            Case Global.r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(323218)
                baareNum = c_Bedienungsanleitung_AluGrid_Werkzeug_GB
            Case Global.r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(323232)
                baareNum = c_Bedienungsanleitung_AluGrid_Werkzeug_IT
        End Select

        ' An unmatched culture leaves ano as Nothing and skips the lookup.
        If String.Equals(baareNum, String.Empty) Then GoTo sprung

        ano = getDatabaseArtikelCalnovia(baareNum)

sprung:
        Return ano

    End Function
#End Region

#Region "Modulauflager Höhenangaben"
    ''' <summary>
    ''' Reverse lookup from an article number to a support height in mm, using VB string equality
    ''' against the six standard upper-support fields. Example: passing c_Modulauflager_15_Grad_B940
    ''' gives 271.6. Any other number, including empty, gives 0.
    ''' </summary>
    Public Shared Function getModulauflagerHoehe_mm(ByVal artnum As String) As Double
        Dim h As Double = 0
        Dim mluNum As String

        mluNum = artnum

        If mluNum = c_Modulauflager_10_Grad_B780 Then
            h = 162.4

        ElseIf mluNum = c_Modulauflager_10_Grad_B940 Then
            h = 190.5

        ElseIf mluNum = c_Modulauflager_10_Grad_B1020 Then
            h = 204.6

        ElseIf mluNum = c_Modulauflager_15_Grad_B780 Then
            h = 230.1

        ElseIf mluNum = c_Modulauflager_15_Grad_B940 Then
            h = 271.6

        ElseIf mluNum = c_Modulauflager_15_Grad_B1020 Then
            h = 292.4

        End If

        Return h

    End Function
#End Region

    ''' <summary>
    ''' Picks a clamp number from the module thickness. From 30 to 39 each branch matches one exact
    ''' value only. From 40 to 49 each branch covers an inclusive two-millimetre span, so 40.5
    ''' matches 40–41. 50 has its own branch.
    ''' </summary>
    Public Shared Function getArtNrModulklemme(ByVal Dicke_mm As Double) As String
        Dim mulk As String = ""

        If between(30, 30, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397132)
        ElseIf between(31, 31, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397156)
        ElseIf between(32, 32, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397180)
        ElseIf between(33, 33, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397204)
        ElseIf between(34, 34, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397228)
        ElseIf between(35, 35, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397252)
        ElseIf between(36, 36, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397276)
        ElseIf between(37, 37, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397300)
        ElseIf between(38, 38, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397324)
        ElseIf between(39, 39, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397348)
        ElseIf between(40, 41, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397372)
        ElseIf between(42, 43, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397396)
        ElseIf between(44, 45, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397420)
        ElseIf between(46, 47, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397444)
        ElseIf between(48, 49, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397468)
        ElseIf between(50, 50, Dicke_mm) Then
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397492)
        Else
            mulk = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(397492)

        End If

        Return mulk
    End Function

    ''' <summary>
    ''' Inclusive range test that accepts the bounds in either order. Example: between(41, 40, 40.5)
    ''' is True because Max is 41 and Min is 40.
    ''' </summary>
    Private Shared Function between(ByVal p_Start As Double, ByVal p_Ende As Double, ByVal p_Punkt As Double) As Boolean
        ' Equal bounds reduce to an exact Double comparison. This is what makes the single-value
        ' branches in getArtNrModulklemme match only whole values.
        If p_Start = p_Ende Then Return p_Punkt = p_Start

        If Math.Max(p_Start, p_Ende) < p_Punkt OrElse Math.Min(p_Start, p_Ende) > p_Punkt Then Return False

        Return True
    End Function


#Region "Modultragprofil"
    ''' <summary>
    ''' Befestigungsklammer
    ''' </summary>
    Public Shared Function getBefestigungsKlammerModultragProfil() As Unterkonstruktion
        Dim bkNum As String
        Dim bk As Unterkonstruktion

        bkNum = c_Befestigungssklammer_Modultragprofil

        bk = getDatabaseUnterkonstruktionCalnovia(bkNum)

        Return bk

    End Function

    ''' <summary>
    ''' Unlike the support getters, this passes the number on without an empty check. An unmatched
    ''' angle or length therefore reaches getDatabaseSchieneCalnovia as String.Empty, and what comes
    ''' back is decided there.
    ''' </summary>
    Public Shared Function getModultragProfilAluGrid100Plus(ByVal winkel_grad As Integer, ByVal laenge_mm As Integer) As Schiene
        Dim mluNum As String
        Dim mlu As Schiene

        mluNum = getModultragProfilAluGrid100Plus_Artnum(winkel_grad, laenge_mm)

        mlu = getDatabaseSchieneCalnovia(mluNum)

        Return mlu
    End Function

    ''' <summary>
    ''' The tilt of 10° selects the 9° profile fields and 15° selects the 14° ones. Lengths
    ''' 1300–1740 choose the 950 mm profile and 1741–2000 the 1100 mm profile, both inclusive.
    ''' Example: 10° and 1800 mm returns c_AluGrid_FK_Modultragprofil_unten_9_Grad_1100_mm. Other
    ''' angles, or lengths outside 1300–2000, return String.Empty.
    ''' </summary>
    Public Shared Function getModultragProfilAluGrid100Plus_Artnum(ByVal winkel_grad As Integer, ByVal laenge_mm As Integer) As String
        Dim mluNum As String = String.Empty

        Select Case winkel_grad

            Case 10
                Select Case laenge_mm
                    Case 1300 To 1740
                        mluNum = c_AluGrid_FK_Modultragprofil_unten_9_Grad_950_mm
                    Case 1741 To 2000
                        mluNum = c_AluGrid_FK_Modultragprofil_unten_9_Grad_1100_mm
                End Select
            Case 15
                Select Case laenge_mm
                    Case 1300 To 1740
                        mluNum = c_AluGrid_FK_Modultragprofil_unten_14_Grad_950_mm
                    Case 1741 To 2000
                        mluNum = c_AluGrid_FK_Modultragprofil_unten_14_Grad_1100_mm
                End Select

        End Select

        Return mluNum

    End Function

    ''' <summary>
    ''' Height depends only on the profile angle, not its length: 18.6 mm for both 9° variants and
    ''' 23.2 mm for both 14° variants. Any other number returns 0.
    ''' </summary>
    Public Shared Function getModultragProfilAluGrid100Plus_Hoehe_mm(ByVal artnum As String) As Double
        Dim h As Double = 0
        Dim mluNum As String

        mluNum = artnum

        If mluNum = c_AluGrid_FK_Modultragprofil_unten_9_Grad_950_mm Then
            h = 18.6

        ElseIf mluNum = c_AluGrid_FK_Modultragprofil_unten_9_Grad_1100_mm Then
            h = 18.6

        ElseIf mluNum = c_AluGrid_FK_Modultragprofil_unten_14_Grad_950_mm Then
            h = 23.2

        ElseIf mluNum = c_AluGrid_FK_Modultragprofil_unten_14_Grad_1100_mm Then
            h = 23.2

        End If

        Return h

    End Function

    ''' <summary>
    ''' Returns 950 or 1100 according to which of the four profile fields matches, regardless of
    ''' angle. Any other number returns 0, so a 0 here also means the number came from a failed
    ''' selection in getModultragProfilAluGrid100Plus_Artnum.
    ''' </summary>
    Public Shared Function getModultragProfilAluGrid100Plus_Laenge_mm(ByVal artnum As String) As Double
        Dim l As Double = 0
        Dim mluNum As String

        mluNum = artnum

        If mluNum = c_AluGrid_FK_Modultragprofil_unten_9_Grad_950_mm Then
            l = 950

        ElseIf mluNum = c_AluGrid_FK_Modultragprofil_unten_9_Grad_1100_mm Then
            l = 1100

        ElseIf mluNum = c_AluGrid_FK_Modultragprofil_unten_14_Grad_950_mm Then
            l = 950

        ElseIf mluNum = c_AluGrid_FK_Modultragprofil_unten_14_Grad_1100_mm Then
            l = 1100

        End If

        Return l

    End Function


#End Region

End Class
End Namespace
