' Paginates the printed design (Auslegung) section: first the design pages for the wirings, then
' the cable route (KabelStrecke) pages, reporting progress to the shared PrintEngine. The
' constructor works out how many pages each section needs, and reset arms the section flags from
' their defaults. Each print call draws one frame for the first section whose flag is still set. A
' flag clears only when that section's drawing routine reports its last page, so the design
' section finishes before the cable route section starts. Fonts, the pen and the layout fractions
' below are shared by the drawing routines.
Imports Galnelio.Auslegung.Verschaltung
Imports Galnelio.Auslegung
Imports Galnelio.CAD
Imports Galnelio
Imports Galnelio.Solar.Module
Imports Galnelio.Typ
Imports Galnelio.SQL
Imports Galnelio.SQL.Artikel
Imports Galnelio.Lizenz
Imports PVscout.Lang
Imports System.Drawing
Imports Galnelio.Berechnung.Verschattung
Imports Galnelio.Interface
Imports Galnelio.Interface.Elektrik
Imports PVscout.Artikel


Namespace Galnelio.PVscout
    Partial Public Class PrintRangeAuslegung
        Inherits PrintRange


#Region "Static"
        ''' <summary>
        ''' Per-section page counters, handed to the engine in print together with the engine-wide
        ''' count for the Auslegung page type.
        ''' </summary>
        Dim SeitenAnzahl_SeiteAuslegung As Integer = 0
        Dim SeitenAnzahl_SeiteKabelStrecken As Integer = 0

        ''' <summary>
        ''' Each section has a live flag and a default (Vorgabe). reset copies the default into the
        ''' live flag, and print clears only the live flag, so the defaults survive for the next
        ''' reset.
        ''' </summary>
        Dim m_SeiteAuslegung As Boolean
        Dim m_SeiteAuslegungVorgabe As Boolean
        Dim m_SeiteSchaltplan As Boolean 'The wiring diagram of the system
        Dim m_SeiteSchaltplanVorgabe As Boolean 'The wiring diagram of the system
        Dim m_SeiteKabelStrecken As Boolean
        Dim m_SeiteKabelStreckenVorgabe As Boolean
        ''' <summary>
        ''' Page progress for the design section. The current page is set back to 0 by reset and, in
        ''' multipage mode, by print. The total is fixed in the constructor.
        ''' </summary>
        Dim m_aktuelleSeiteWegenDerVerschaltung As Integer = 0
        Dim m_aktuellerIndexDerVerschaltung As Integer = 0
        Dim m_wieVieleSeiteWegenDerVerschaltung As Integer = 0
        Dim m_aktuelleSeiteWegenDenKabelStrecken As Integer = 0
        Dim m_wieVieleSeiteWegenDenKabelStrecken As Integer = 0

        ''' <summary>
        ''' Supplied by the constructor. Each nonzero entry in m_arrVerschaltungenWieOft adds one
        ''' design page; zero entries add none.
        ''' </summary>
        Dim m_arrVerschaltungen As List(Of Auslegung.Verschaltung)
        Dim m_arrVerschaltungenWieOft As List(Of Integer)
        Dim m_AuslegungID As Integer
        Dim m_AuslegungenProBlatt As Integer ' Wie viele unterschiedliche Gruppen befinden sich auf einem Blatt

        '#Wieviele unterschiedliche PV-Module gib es
        Dim m_DictUnterschiedlichePVModule As Dictionary(Of IPVModul, Integer)

        'TM#Variabln für Multiseite
        Dim m_AuslegungSchaltbildOffsetZwischenSchaltbildern As Single = 5
        ''' <summary>
        ''' m_verkabelungStrichHoehe below reads this value at initialization, because field
        ''' initializers run in declaration order, so changing it changes the cable stroke height
        ''' too.
        ''' </summary>
        Dim m_AuslegungSchaltbildHeight As Single = 35
        Dim m_AuslegungImRahmenOffsetTopFuerBeschriftung As Single = 4
        Dim m_AuslegungImRahmenOffsetBottomFuerBeschriftung As Single = 4
        Dim m_AuslegungImRahmenPaddingWechselrichterZeichen As Single = 1
        Dim m_AuslegungSchaltbildWidth As Single


        'Verkabelung
        Dim m_verkabelungProzentGesamteSchaltBildHoeheZuKabelStrichHoehe As Integer = 20
        ''' <summary>
        ''' VB's / operator divides in floating point, so this is 35 / 20 = 1.75, not a truncated 1.
        ''' </summary>
        Dim m_verkabelungStrichHoehe As Single = m_AuslegungSchaltbildHeight / m_verkabelungProzentGesamteSchaltBildHoeheZuKabelStrichHoehe
        Dim m_CursorX As Single = 0
        Dim m_CursorY As Single = 0
        ''' <summary>
        ''' 210 minus the left and right margins of 20 each leaves 170, the same value print assigns
        ''' to m_AuslegungSchaltbildWidth.
        ''' </summary>
        Dim m_real_maxX As Single = 210
        Dim m_randLinks As Single = 20
        Dim m_randRechts As Single = 20
        Dim m_verkabelungUebertrag As Boolean = False
        Dim m_AuslegungProcentKleinesFeldZuGrossenFeldSize As Single = 0.4
        Dim m_AusleungProcentAbstandZwischenPVFelderSize As Single = 0.2
        Dim m_AuslegungProcentDreieckHoeheImPVGenerator As Single = 0.33
        Dim m_verkabelungVerschaltungIDAufSeiteIndex() As Integer
        Dim m_verkabelungAnzahlVonKabelstreckenAufEinerSeite As Integer = 6
        Dim m_verkabelungStrangZahler As Integer = 0
        Dim m_verkabelungKabelStreckenZaehler As Integer = 1
        Dim m_verkabelungKabelstreckenListePrinting As New List(Of KabelStrecke) 'In dieser Liste stehen alle Kabelstrecken

        'Schaltzeichen
        Dim m_AuslegungProcentImRahmenOffsetLeftZuPVGenerator As Single = 0.01
        ''' <summary>
        ''' The width fractions, from the left offset through the right offset, add up to exactly
        ''' 1.0 and so split the full schematic width. With the 170 set in print, the PV generator
        ''' gets 0.15 × 170 = 25.5. Raising one fraction without lowering another pushes the total
        ''' above 1.0.
        ''' </summary>
        Dim m_AuslegungProcentPVGeneratorWidth As Single = 0.15
        Dim m_AuslegungProcentPVGeneratorYSteckerverteiler1Width As Single = 0.035
        Dim m_AuslegungProcentYSteckerWidth As Single = 0.14
        Dim m_AuslegungProcentYSteckerModulverteiler2Width As Single = 0.035
        Dim m_AuslegungProcentModulverteiler2Width As Single = 0.11
        Dim m_AuslegungProcentModulverteiler2Modulverteiler1Width As Single = 0.05
        Dim m_AuslegungProcentModulverteiler1Width As Single = 0.12
        Dim m_AuslegungProcentModulverteiler1DCTrennschalterWidth As Single = 0.035
        Dim m_AuslegungProcentDCTrennschalterWidth As Single = 0.13
        Dim m_AuslegungProcentDCTrennschalterWechselrichterWidth As Single = 0.035
        Dim m_AuslegungProcentWechselrichterWidth As Single = 0.14
        Dim m_AuslegungProcentImRahmenOffsetRightZuPVGenerator As Single = 0.01

        Dim m_penBlackAuslegungNormal As Pen 'drawing stuff

        Dim m_fontArial8Regular As Font


        Dim m_fontArial10Regular As Font
        Dim m_fontsKey As Font
        Dim m_fontsValue As Font
        Dim m_fontsUnit As Font
        Dim m_FontFusszeileDachhaken As Font
#End Region

        ''' <summary>
        ''' bool is always False, so the result is simply whether any of the three section flags is
        ''' set. All three are False until reset runs, because Boolean fields start as False.
        ''' </summary>
        Public Overrides Function hasMorePages() As Boolean
            Dim bool As Boolean = False
            Return bool Or m_SeiteAuslegung Or m_SeiteKabelStrecken Or m_SeiteSchaltplan

        End Function

        ''' <summary>
        ''' Draws one frame per call. Returns True when a frame was drawn and False once no section
        ''' flag is set. The design section is checked first, so cable route pages come only after
        ''' its flag has cleared.
        ''' </summary>
        Public Overrides Function print() As Boolean

            ' Assigned on every call, before any drawing, so the drawing routines always see 170
            ' rather than the field's initial 0.
            m_AuslegungSchaltbildWidth = 170

            'SeiteAuslegung
            If (m_SeiteAuslegung) Then
                ' Both branches pass the same arguments to setMultiSeitenAnzahl. Multipage mode
                ' differs only in restarting the page counter at 0 when the engine-wide Auslegung
                ' count exceeds 1.
                If (DirectCast(Engine, PrintEngine).MultiSeitenModus) Then
                    DirectCast(Engine, PrintEngine).setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung), SeitenAnzahl_SeiteAuslegung)
                    If (Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung) > 1) Then
                        m_aktuelleSeiteWegenDerVerschaltung = 0
                    End If
                Else
                    DirectCast(Engine, PrintEngine).setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung), SeitenAnzahl_SeiteAuslegung)
                End If

                ' The flag stays set until druckeAuslegung reports its last page, so print()
                ' keeps returning here on later calls.
                If (druckeAuslegung(DirectCast(Engine, PrintEngine).doPrintFrame(True, False, getSeitenTitel("", DirectCast(Engine, PrintEngine).MultiSeitenModus), False, False, Nothing))) Then
                    m_SeiteAuslegung = False
                    DirectCast(Engine, PrintEngine).setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung), SeitenAnzahl_SeiteAuslegung, m_SeiteAuslegung)
                End If
                ' Returns True even on the section's last page, because this call drew a frame.
                Return True
            End If

            'SeiteKabelStrecken
            If (m_SeiteKabelStrecken) Then
                ' Uses the engine-wide Auslegung count, just as the design section does, paired
                ' with the cable route counter.
                If (DirectCast(Engine, PrintEngine).MultiSeitenModus) Then
                    DirectCast(Engine, PrintEngine).setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung), SeitenAnzahl_SeiteKabelStrecken)
                    If (Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung) > 1) Then
                        m_aktuelleSeiteWegenDenKabelStrecken = 0
                    End If
                Else
                    DirectCast(Engine, PrintEngine).setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung), SeitenAnzahl_SeiteKabelStrecken)
                End If

                ' Same scheme as the design pages. The flag clears only when
                ' druckeKabelStrecken returns True.
                If (druckeKabelStrecken(DirectCast(Engine, PrintEngine).doPrintFrame(True, False, getSeitenTitel("", DirectCast(Engine, PrintEngine).MultiSeitenModus), False, False, Nothing))) Then
                    m_SeiteKabelStrecken = False
                    DirectCast(Engine, PrintEngine).setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(Galnelio.PrintEngine.Seiten.Auslegung), SeitenAnzahl_SeiteKabelStrecken, m_SeiteKabelStrecken)
                End If
                Return True
            End If

            ' Reached only when both the design and cable route flags are clear.
            Return False
        End Function

        Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single,
                                    ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
            ' The margins come from the engine's defaults, in millimetres, and are written back
            ' through the ByRef parameters.
            DirectCast(Engine, Druck.PrintEngine).DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)

        End Sub


        ''' <summary>
        ''' Every branch returns False, so every section prints in portrait.
        ''' </summary>
        Public Overrides Function Landscape() As Boolean
            If (m_SeiteAuslegung) Then
                Return False
            ElseIf (m_SeiteKabelStrecken) Then
                Return False
            ElseIf (m_SeiteSchaltplan) Then
                Return False
            End If
            Return False
        End Function

        ''' <summary>
        ''' Restarts the page counters but not the page totals, which the constructor computes once.
        ''' Re-arming the flags lets the same instance print again.
        ''' </summary>
        Public Overrides Sub reset()
            m_aktuelleSeiteWegenDerVerschaltung = 0
            m_aktuellerIndexDerVerschaltung = 0
            m_aktuelleSeiteWegenDenKabelStrecken = 0

            m_SeiteAuslegung = m_SeiteAuslegungVorgabe AndAlso allow_Auslegung()
            m_SeiteKabelStrecken = m_SeiteKabelStreckenVorgabe AndAlso allow_KabelStrecken()
            ' The constructor sets m_SeiteSchaltplanVorgabe to False, so this flag always ends up
            ' False.
            m_SeiteSchaltplan = m_SeiteSchaltplanVorgabe AndAlso allow_Auslegung()

        End Sub

        ''' <summary>
        ''' Always permits the section, so the flags set in reset depend only on the defaults.
        ''' </summary>
        Private Function allow_Auslegung() As Boolean

            Return True
        End Function

        Private Function allow_KabelStrecken() As Boolean

            Return True
        End Function

        ''' <summary>
        ''' Stores the lists and defaults and computes both page totals. It does not arm the section
        ''' flags, so hasMorePages and print return False until reset has run.
        ''' </summary>
        Public Sub New(ByVal p_arrVerschaltungen As List(Of Auslegung.Verschaltung), ByVal p_arrVerschaltungenWieOft As List(Of Integer), ByVal p_SeiteAuslegungVorgabe As Boolean, ByVal p_SeiteKabelStreckenVorgabe As Boolean)

            m_penBlackAuslegungNormal = New Pen(Color.Black, 0.25) 'drawing stuff
            m_fontArial8Regular = New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_mediumSize, FontStyle.Regular)
            m_fontArial10Regular = New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BeforeBetweenSize, FontStyle.Regular)
            m_FontFusszeileDachhaken = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 6, FontStyle.Regular)
            initFonts()
            m_AuslegungID = 0
            m_AuslegungenProBlatt = 1
            m_SeiteAuslegungVorgabe = p_SeiteAuslegungVorgabe
            m_SeiteKabelStreckenVorgabe = p_SeiteKabelStreckenVorgabe
            m_SeiteSchaltplanVorgabe = False ' totaler Seitenverlauf

            m_arrVerschaltungen = p_arrVerschaltungen
            m_arrVerschaltungenWieOft = p_arrVerschaltungenWieOft

            ' Counts only nonzero entries. For example, {2, 0, 1} gives 2 design pages, and an
            ' empty list gives 0.
            For Each i In m_arrVerschaltungenWieOft
                If (Not (i = 0)) Then
                    m_wieVieleSeiteWegenDerVerschaltung = m_wieVieleSeiteWegenDerVerschaltung + 1
                End If
            Next

            'VERKABELUNG
            m_wieVieleSeiteWegenDenKabelStrecken = init_Verkabelung()
        End Sub


        ''' <summary>
        ''' The key, value and unit fonts share the default family and size; only the key font is
        ''' bold. The constructor calls this after creating its other fonts.
        ''' </summary>
        Public Sub initFonts()

            m_fontsKey = New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Bold)
            m_fontsValue = New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular)
            m_fontsUnit = New Font(Style.Font.Allgemein.getDefaultFontFamily(), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular)

        End Sub

    End Class


End Namespace
