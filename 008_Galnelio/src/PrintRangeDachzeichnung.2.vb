' Decides which pages of a roof-drawing printout are produced and how each page is laid out. reset
' turns each page flag on only when its preset (the matching ...Vorgabe field) is set and the
' matching allow_ check or mounting-system type lookup accepts the drawing in m_DDZ. Landscape
' then reads those flags in a fixed order to choose the orientation. Border takes the print
' engine's default margins, and getHauptueberschrift may put the shortened project name in front
' of a page heading. reset reads m_DDZ, so the flags reflect whichever drawing is assigned when it
' runs.
Imports Galnelio.Typ
Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung

    Inherits Galnelio.Druck.PrintRangeDachzeichnung


















    ''' <summary>
    ''' Returns the heading unchanged unless ProjektInUeberschrift is true. In that case the project
    ''' name, shortened by GetDachNameGekuerzt, is placed directly before the heading with nothing
    ''' between them, so a shortened name "Halle" and the heading "Belegung" give "HalleBelegung".
    ''' </summary>
    Private Function getHauptueberschrift(ByVal p_Hauptueberschrift As String, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_XtraShort As Boolean) As String
        Dim Bezeichnung As String
        ' When the project goes into the heading, p_DDZ must not be Nothing. p_XtraShort is passed
        ' on to GetDachNameGekuerzt to choose how hard the name is shortened.
        If ProjektInUeberschrift() Then
            Bezeichnung = p_DDZ.Projektbezeichnung
            Bezeichnung = GetDachNameGekuerzt(Bezeichnung, p_XtraShort)
            If ProjektInUeberschrift() Then
                Return Bezeichnung & "" & p_Hauptueberschrift
            End If
            Return p_Hauptueberschrift
        End If
        Return p_Hauptueberschrift
    End Function

    ''' <summary>
    ''' Margins come entirely from PrintEngine.DefaultBorder_mm, which fills the four ByRef values;
    ''' no page flag changes them here.
    ''' </summary>
    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    ''' <summary>
    ''' The first set page flag, tested in this order, decides the orientation. The AluGrid info
    ''' page and the info-block page print portrait, every other listed page prints landscape, and
    ''' the result is also portrait when no flag is set. Because reset makes
    ''' m_SeiteAluGridInfoDrucken equal to m_SeiteAluGridDrucken, the AluGrid info branch only
    ''' decides while m_SeiteAluGridDrucken is False. A new page flag needs a branch here, or it
    ''' falls through to portrait.
    ''' </summary>
    Public Overrides Function Landscape() As Boolean
        If m_SeiteGesamtansichtDrucken Then
            Return True
        ElseIf m_SeiteAluGridDrucken Then
            Return True
        ElseIf m_SeiteAluGridInfoDrucken Then
            Return False
        ElseIf m_SeiteFixZInfoDrucken Then
            Return True
        ElseIf m_SeiteZenlalioInfoDrucken Then
            Return True
        ElseIf m_SeiteDachhakenrasterDrucken Then
            Return True
        ElseIf m_SeiteDachBallastgegenAbheben Then
            Return True
        ElseIf m_SeiteVerschattungDrucken Then
            Return True
        ElseIf m_SeiteInfoBloeckeDrucken Then
            Return False
        ElseIf m_SeiteBemassungAbsolutAussenDrucken Then
            Return True
        ElseIf m_SeiteBemassungAbsolutInnenDrucken Then
            Return True
        ElseIf m_SeiteBemassungRelativAussenDrucken Then
            Return True
        ElseIf m_SeiteStrangverschaltungDeckblattDrucken Then
            Return True
        ElseIf m_SeiteStrangverschaltungDrucken Then
            Return True
        ElseIf m_SeiteStrangverschaltungVerkabelungDrucken Then
            Return True
        ElseIf m_SeiteBemassungAussenabmessungenDrucken Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Recomputes every page flag from its preset and the current drawing, then rewinds the block
    ''' index and row counter. Because of AndAlso, an allow_ check or type lookup runs only when its
    ''' preset is on.
    ''' </summary>
    Public Overrides Sub reset()
        m_SeiteGesamtansichtDrucken = m_SeiteGesamtansichtDruckenVorgabe AndAlso allow_Gesamtansicht()

        ' The mounting system type of the drawing comes from its BaseGestellsystem
        ' (GestellsystemManager.getGestellsystemTyp). m_DDZ being Nothing throws
        ' NullReferenceException. AndAlso skips the lookup entirely when the preset is off.
        m_SeiteAluGridDrucken = m_SeiteAluGridDruckenVorgabe AndAlso
            (Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID OrElse
             Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS OrElse
             Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100 OrElse
             Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100_PLUS)

        ' Uses the same lookup as the AluGrid page, and only the FixZ type qualifies. With the
        ' preset on, a drawing that is not a DatenDachzeichnung makes DirectCast throw
        ' InvalidCastException.
        m_SeiteFixZInfoDrucken = m_SeiteFixZInfoDruckenVorgabe AndAlso
            Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ

        ' Any of the five Zenlalio variant types listed enables the page. A type outside this list
        ' disables it even with the preset on.
        m_SeiteZenlalioInfoDrucken = m_SeiteZenlalioInfoDruckenVorgabe AndAlso
            (Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_OSTWEST OrElse
             Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED10 OrElse
             Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED18 OrElse
             Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_OSTWEST OrElse
             Global.PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(DirectCast(CObj(m_DDZ), Global.PVscout.Dachzeichnung.DatenDachzeichnung).GestellsystemDefinition) = Global.PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_SUED)

        ' This flag has no preset of its own and follows the AluGrid page. It must stay after the
        ' AluGrid assignment above, or it would copy the value left by the previous reset.
        m_SeiteAluGridInfoDrucken = m_SeiteAluGridDrucken

        m_SeiteDachhakenrasterDrucken = m_SeiteDachhakenrasterDruckenVorgabe AndAlso allow_Dachhakenraster()
        m_SeiteDachBallastgegenAbheben = m_SeiteDachBallastgegenAbhebenVorgabe AndAlso allow_DachBallastAbheben()
        m_SeiteVerschattungDrucken = m_SeiteVerschattungDruckenVorgabe AndAlso allow_Verschattung()
        m_SeiteInfoBloeckeDrucken = m_SeiteInfoBloeckeDruckenVorgabe AndAlso allow_InfoBloecke()
        m_SeiteBemassungAbsolutAussenDrucken = m_SeiteBemassungAbsolutAussenDruckenVorgabe AndAlso allow_BemassungAbsolutAusserhalb()
        m_SeiteBemassungAbsolutInnenDrucken = m_SeiteBemassungAbsolutInnenDruckenVorgabe AndAlso allow_BemassungAbsolutInnerhalb()
        m_SeiteBemassungAussenabmessungenDrucken = m_SeiteBemassungAussenabmessungenDruckenVorgabe AndAlso allow_BemassungAussenabmessungenDrucken()
        m_SeiteBemassungRelativAussenDrucken = m_SeiteBemassungRelativAussenDruckenVorgabe AndAlso allow_BemassungRelativAusserhalb()
        m_SeiteStrangverschaltungDeckblattDrucken = m_SeiteStrangverschaltungDeckblattDruckenVorgabe AndAlso allow_StrangverschaltungDeckblatt()
        m_SeiteStrangverschaltungDrucken = m_SeiteStrangverschaltungDruckenVorgabe AndAlso allow_Strangverschaltung()
        ' The cabling page is switched off on every reset, whatever its preset.
        m_SeiteStrangverschaltungVerkabelungDrucken = False

        ' Block and row positions restart at 0, so counting starts again from the first block and
        ' row.
        m_aktuellerBlockIndex = 0
        m_aktuelleZeilenNummer = 0
    End Sub

    ''' <summary>
    ''' Allows the overview page whenever the drawing has at least one entry in the first dimension
    ''' of Modulfelder. A Nothing drawing or a Nothing array counts as having no modules.
    ''' </summary>
    Private Function allow_Gesamtansicht() As Boolean
        If m_DDZ IsNot Nothing Then
            If m_DDZ.Modulfelder IsNot Nothing Then
                If m_DDZ.Modulfelder.GetLength(0) > 0 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    Private Function allow_Dachhakenraster() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Modulfelder Is Nothing Then Return False
        ' These three guards match allow_Gesamtansicht, so no modules means no page, whatever the
        ' roof or mount.
        If m_DDZ.Modulfelder.GetLength(0) <= 0 Then Return False

        ' A pitched roof allows this page for any mounting system. A Obrotor mount allows it on
        ' any roof type.
        If m_DDZ.Dachart.IstSchraegdach Then
            Return True
        End If
        If TypeOf m_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only a flat roof with a mount of one of the four base types below allows the ballast page,
    ''' and TypeOf also accepts subclasses. A Zenlalio mount on a pitched roof returns False, as
    ''' does any mount outside the four.
    ''' </summary>
    Private Function allow_DachBallastAbheben() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Modulfelder Is Nothing Then Return False
        If m_DDZ.Modulfelder.GetLength(0) <= 0 Then Return False

        If TypeOf m_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
            If m_DDZ.Dachart = Dachart.FLACHDACH Then Return True
            Return False
        ElseIf TypeOf m_DDZ.Gestell Is Global.PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then
            If m_DDZ.Dachart = Dachart.FLACHDACH Then Return True
            Return False
        ElseIf TypeOf m_DDZ.Gestell Is Renvotro.Gestellsystem.Basis Then
            If m_DDZ.Dachart = Dachart.FLACHDACH Then Return True
            Return False
        ElseIf TypeOf m_DDZ.Gestell Is LANDANEX.Gestellsystem.Basis Then
            If m_DDZ.Dachart = Dachart.FLACHDACH Then Return True
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' A drawing is rejected here only when Breite and Tiefe are both 0. Breite 0 with Tiefe 12
    ''' still passes, after which at least one module field is required.
    ''' </summary>
    Private Function allow_BemassungAbsolutInnerhalb() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Breite = 0 AndAlso m_DDZ.Tiefe = 0 Then Return False

        If m_DDZ.Modulfelder IsNot Nothing Then
            If m_DDZ.Modulfelder.GetLength(0) > 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Unlike the other dimension checks, Breite alone decides. Breite 0 rejects the page even with
    ''' a nonzero Tiefe, and Tiefe is never read.
    ''' </summary>
    Private Function allow_BemassungAussenabmessungenDrucken() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Breite = 0 Then Return False

        If m_DDZ.Modulfelder IsNot Nothing Then
            If m_DDZ.Modulfelder.GetLength(0) > 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the same size and module rules as allow_BemassungAbsolutInnerhalb, so the check gives
    ''' the same answer for the inner and outer absolute dimension pages.
    ''' </summary>
    Private Function allow_BemassungAbsolutAusserhalb() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Breite = 0 AndAlso m_DDZ.Tiefe = 0 Then Return False

        If m_DDZ.Modulfelder IsNot Nothing Then
            If m_DDZ.Modulfelder.GetLength(0) > 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Again the same checks, so all three of these dimension pages get the same allow_ result for
    ''' a given drawing.
    ''' </summary>
    Private Function allow_BemassungRelativAusserhalb() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Breite = 0 AndAlso m_DDZ.Tiefe = 0 Then Return False

        If m_DDZ.Modulfelder IsNot Nothing Then
            If m_DDZ.Modulfelder.GetLength(0) > 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Modulfelder is not read, so a drawing with a size but no modules still allows info blocks.
    ''' AluGrid100 and its subclasses are excluded by the runtime type of Gestell, not by the
    ''' GestellsystemManager lookup that reset uses for the AluGrid page.
    ''' </summary>
    Private Function allow_InfoBloecke() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Breite = 0 AndAlso m_DDZ.Tiefe = 0 Then Return False

        If TypeOf m_DDZ.Gestell Is Global.PVscout.Gestellsystem.Calnovia.AluGrid100 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Needs both modules and a non-Nothing Strangverschaltung object; the contents of that object
    ''' are not inspected.
    ''' </summary>
    Private Function allow_StrangverschaltungDeckblatt() As Boolean
        If m_DDZ Is Nothing Then Return False
        If m_DDZ.Modulfelder Is Nothing Then Return False
        If m_DDZ.Modulfelder.GetLength(0) <= 0 Then Return False

        If m_DDZ.Strangverschaltung IsNot Nothing Then
            Return True
        End If
        Return False
    End Function

End Class
End Namespace
