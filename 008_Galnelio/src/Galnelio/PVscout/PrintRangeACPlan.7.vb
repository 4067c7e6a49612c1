' Draws the AC connection plan detail box for the current sub-distribution on a print page. It
' resets the page counters kept in class fields, counts the inverter items in the project's AC
' plan, and then prints a right-aligned label box only when inverters remain or printing is
' forced. Page counts come from ACAnschlussPlanHelper.
Imports Galnelio.PVScout
Imports Galnelio.Druck.PrintEngine
Imports Galnelio.Berechnung
Imports Galnelio.Typ

Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange

#Region " Private Methods "
    Private Sub druckeACAnschlussPlanDetails(ByVal p_rect As RectangleF)
        Dim wrAnz As Integer
        Dim offset As Single = 50
        Dim wertofset As Single = 130
        Dim zeilenabstand As Single
        Dim infoboxzeilen As Integer = 5

        Dim fontinfobox As Font = m_Druck_ACAnschlussplan_Pen_schriftartinfoboxbold
        ' Line spacing follows the bold info-box font, so the box height and its vertical
        ' placement scale with that font.
        zeilenabstand = fontinfobox.GetHeight()

        Dim pen As Pen

        Dim leerzelle As Boolean
        Dim wechselrichteranzahlGezeichnet As Boolean
        Dim rundfarbe As Boolean

        m_AnzahlGedruckterWR = 0

        wrAnz = ACAnschlussPlanHelper.getAnzahlWechselrichterinAlleUnterVerteilungen(m_Projekt)

        leerzelle = False
        wechselrichteranzahlGezeichnet = False

        pen = m_Druck_ACAnschlussplan_PenDotted

        m_SeitenProUnterVerteilung = 0

        ' The page count per sub-distribution stays 0 unless the helper's check of the current
        ' sub-distribution's inverter count against the per-page maximum returns False.
        If Not ACAnschlussPlanHelper.isAnzahlWechselrichterinUnterVerteilungdurchmaximaleAnzahlWechselrichter(ACAnschlussPlanHelper.getAnzahlWechselrichterinUnterVerteilung(m_Projekt, m_akutelleUnterverteilungkey), m_maximaleAnzahlWRAufEinerSeite) Then

            m_SeitenProUnterVerteilung = ACAnschlussPlanHelper.getSeitenAnzahlProUnterVerteilung(m_Projekt, m_maximaleAnzahlWRAufEinerSeite, ACAnschlussPlanHelper.getAnzahlWechselrichterinUnterVerteilung(m_Projekt, m_akutelleUnterverteilungkey))

        End If

        m_AktuelleSeiteUnterVerteilung = 0

        Dim anzahlWrproVerteilung As Integer
        Dim gesamtAnzahlwrDrucken As Integer

        If m_Projekt.ACPlan.m_arrACAnschlussplanWechselrichterItem IsNot Nothing Then

            For Each itemWR As ACAnschlussPlan.ItemWechselrichter In m_Projekt.ACPlan.m_arrACAnschlussplanWechselrichterItem
                ' leerzelle is False on entry and is reset to False after each item, so every item
                ' in the array is counted here.
                If Not leerzelle Then

                    m_AnzahlGedruckterWR = m_AnzahlGedruckterWR + 1

                    If itemWR.TypStufe = 2 Then
                        ' Rundsteuerfarbe
                        rundfarbe = True
                    Else
                        rundfarbe = False
                    End If

                Else
                    rundfarbe = False
                End If

                leerzelle = False

            Next

            ' The key is set to -1 before the count below, so anzahlWrproVerteilung is read for
            ' key -1, not for the key used above.
            m_akutelleUnterverteilungkey = -1

            m_Aktuellersicherung = 0

            m_BereitsGezeichneteWechselrichterProUnteverteilung = 0
            anzahlWrproVerteilung = ACAnschlussPlanHelper.getAnzahlWechselrichterinUnterVerteilung(m_Projekt, m_akutelleUnterverteilungkey)

            ' Incremented once for each call that finds a non-null item array.
            m_durckeACOefter = m_durckeACOefter + 1

            ' The remaining count is the helper's total minus the items just counted; with a total
            ' of 10 and 10 items it is 0.
            gesamtAnzahlwrDrucken = ACAnschlussPlanHelper.getAnzahlWechselrichterinAlleUnterVerteilungen(m_Projekt) - m_AnzahlGedruckterWR

            ' The box is skipped only when printing is not forced and the remaining count does not
            ' exceed the counted items; in the 10/10 case, 0 <= 10 skips it unless
            ' m_MustPrint_AuslegungACPlan is True.
            If Not (m_MustPrint_AuslegungACPlan = False And gesamtAnzahlwrDrucken <= m_AnzahlGedruckterWR) Then

                Dim unterverteilungsstring As String = akutelleUnterverteilungKlemmenbezeichnung & " " & akutelleUnterverteilungbezeichnung

                ' With offset 50, p_rect.X = 100 gives X = 153 after truncation; width is
                ' wertofset (130) and height is infoboxzeilen (5) lines of zeilenabstand.
                Dim rect As New Rectangle(CType(p_rect.X + offset + 3.5, Integer), CType(p_rect.Y + (zeilenabstand * 2) - (wertofset / 2) - 2, Integer), CInt(wertofset), CInt(zeilenabstand * infoboxzeilen))
                ' In outline mode the label is drawn without the Farbe colour and framed with the
                ' solid plan pen; otherwise only the coloured text is drawn.
                If ProjektVariablen.getCurrentProjektvariablen.ACPlan.druckeOutlineText Then
                    Me.DruckeText(Me.BaseForm, unterverteilungsstring, fontinfobox, rect, Galnelio.Druck.PrintEngine.Alignment.spalterechts)
                    Me.BaseForm.DruckeRechteck(m_Druck_ACAnschlussplan_Pen, New Rectangle(rect.X, rect.Y, rect.Width, rect.Height))

                Else
                    Me.DruckeText(Me.BaseForm, unterverteilungsstring, fontinfobox, Farbe, rect, Galnelio.Druck.PrintEngine.Alignment.spalterechts)
                End If


                ' The dotted rule runs along the box's bottom edge; with zeilenabstand 15 and
                ' p_rect.Y 200 the top is 200 + 30 - 65 - 2 = 163, so the rule lies at 163 + 75 =
                ' 238.
                Me.BaseForm.DruckeLinie(m_Druck_ACAnschlussplan_PenDotted, rect.X, rect.Top + rect.Height, rect.X + rect.Width, rect.Top + rect.Height)

            End If

        End If
    End Sub

#End Region

End Class
End Namespace
