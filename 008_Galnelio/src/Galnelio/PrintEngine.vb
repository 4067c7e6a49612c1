' Draws the header and footer frame of a printed report page and returns the rectangle left over
' for page content. doPrintFrame works from the top down. It picks either a licensed layout (user
' logo, user address block, three-column company footer) or an unlicensed notice, then prints
' project title and date, the customer's address and contact line, and finally a main headline.
' After each block it moves one working rectangle down and adds the height used to a running
' total. Two conditions steer much of the layout: the design check in ModStyleVerwaltung, which
' swaps plain text and rules for coloured banners and decorative lines, and whether the current
' page is the first of the range. doPrintAnwenderdatenLogoOben places either the user's logo or a
' three-piece banner and reports its height, which doPrintFrame uses as its header offset, and
' logo pixel sizes are turned into millimetres through each bitmap's resolution before scaling.
Imports System.Drawing.Drawing2D

Namespace Galnelio


''' <summary>
''' Overrides doPrintFrame and doPrintFooter of the inherited engine; every drawing step here goes
''' through inherited doPrint helpers rather than a Graphics object.
''' </summary>
Public Class PrintEngine
    Inherits Galnelio.PVscout.PrintEngine

    ''' <summary>
    ''' Hands the license flag, both text-lookup delegates and the project to the base constructor.
    ''' </summary>
    Public Sub New(ByVal p_LicensedVersion As Boolean, _
ByVal p_funcGetTextByTextKey As PVscout.PrintEngine.delegateGetTextByTextKey, _
ByVal p_funcGetTextByTextNumber As PVscout.PrintEngine.delegateGetTextByTextNumber, _
ByVal p_Project As Global.Projekt, Optional ByVal p_DictAnzahl As Dictionary(Of Integer, Integer) = Nothing)
        MyBase.New(p_LicensedVersion, p_funcGetTextByTextKey, p_funcGetTextByTextNumber, p_Project)

    End Sub

    ''' <summary>
    ''' Returns the area below the header: same left and width as PrintingArea, top moved down by
    ''' the summed header height, height reduced by the same amount. Passing p_auchDrucken False
    ''' skips most text and image output but runs the same layout, so the result matches. The footer
    ''' columns and decorative lines are drawn whatever p_auchDrucken says.
    ''' </summary>
    Public Overrides Function doPrintFrame(ByVal p_auchDrucken As Boolean, ByVal p_DruckeAuchAnwenderInformationen As Boolean, _
        Optional ByVal p_HauptUeberschrift As String = "", Optional ByVal p_ExtraInfos As Boolean = False, Optional ByVal p_ForceBanner As Boolean = False, _
            Optional ByVal p_akutelleDZ As Dachzeichnung.Data.Dachzeichnung = Nothing) As RectangleF

        ' Vertical space taken by the logo or notice at the top; later added into the running Y
        ' offset and the final total.
        Dim intOffsetKopf As Integer = 0
        ' Extra gap below the top block, 5 when a footer or unlicensed notice was printed,
        ' otherwise 0.
        Dim intOffsetBanner As Integer = 0
        Dim fHeightProjekttitel As Single = 0
        ' Stays 0 in this method, so the two section-spacing steps below add nothing.
        Dim intSpacingSection As Integer = 0
        Dim fHeightProjektdaten As Single = 0
        Dim intSpacingProjektdaten As Integer = 0
        Dim fHeightKopfzeile As Single = 0
        ' Makes the set of decorative bottom lines draw at most once per call, whichever branch
        ' reaches it first.
        Dim blnLinieGedruckt As Boolean = False
        Dim blnForceBanner As Boolean = p_ForceBanner

        ' RectangleF is a structure, so this is a copy; shrinking its height later does not change
        ' PrintingArea itself.
        Dim rectPrintArea As RectangleF = PrintingArea
        ' Working rectangle with zero height at the top of the area; each block sets Height to
        ' what it measured, prints, then Y is advanced.
        Dim rectTexte As RectangleF = New RectangleF(rectPrintArea.Left, rectPrintArea.Top, rectPrintArea.Width, 0)
        Dim rectResult As RectangleF
        Dim rectTexteFuss As RectangleF
        Dim rectLinieOben As RectangleF
        Dim rectLinieUnten As RectangleF
        Dim rectBrush As Rectangle

        Dim fHeightHauptueberschrift As Single
        Dim fHeightGesamt As Single
        Dim fWidthUeberschrift As Single
        Dim fHeightFussLinks As Single
        Dim fHeightFussMitte As Single
        Dim fHeightFussRechts As Single
        Dim fWidthFussMitte As Single
        Dim fWidthFussRechts As Single

        Dim strProjekttitel As String
        Dim strFussLinks As String
        Dim strFussMitte As String
        Dim strFussRechts As String
        Dim strProjektdaten As String

        Dim objBrush As Object
        Dim sizeText As SizeF

        ModStyleVerwaltung.PVscout20DruckDesign()

        '----------------------------------------------------------------------------------
        'Kopfzeile mit Anwenderdaten und Fusszeile mit Firmendaten
        '----------------------------------------------------------------------------------
        If Me.CheckLicensed() Then

            ' Full header only when the caller asks for user information and the user data holds
            ' something; otherwise the Else branch draws only rules or a banner.
            If p_DruckeAuchAnwenderInformationen AndAlso ProjectPVscout IsNot Nothing AndAlso ProjectPVscout.Anwenderdaten IsNot Nothing _
                AndAlso Not Galnelio.Kontakt.Anwenderdaten.isNullOrEmpty(ProjectPVscout.Anwenderdaten) Then

                If ModStyleVerwaltung.PVscout20DruckDesign() Then
                    ' In the coloured design the header starts 3 units above the printing area
                    ' top.
                    rectTexte.Y = rectTexte.Y - 3
                End If

                ' 28 is only the height the logo may occupy; the actual offset becomes the logo
                ' height returned by doPrintAnwenderdatenLogoOben, truncated to Integer by CInt.
                intOffsetKopf = 28
                rectTexte.Height = intOffsetKopf
                intOffsetKopf = CInt(Me.doPrintAnwenderdatenLogoOben(rectTexte, p_auchDrucken, blnForceBanner))
                ' The address block shares the logo's rectangle; the logo sits at the left edge
                ' and the text is right-aligned.
                Me.doPrintAnwenderdatenTexteOben(rectTexte, p_auchDrucken)

                'Fusszeile links: Firma und Kontakt
                strFussLinks = ""
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Firmenname) Then
                    strFussLinks = strFussLinks & ProjectPVscout.Anwenderdaten.Firmenname & vbCrLf
                End If
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Ansprechpartner) Then
                    strFussLinks = strFussLinks & ProjectPVscout.Anwenderdaten.Ansprechpartner & vbCrLf
                End If
                ' The label is always added, but a line break only follows when a value exists.
                ' With an empty phone number the next label continues the same line, giving
                ' "Telefon: Mobil: …".
                strFussLinks = strFussLinks & Me.getText("Telefon") & ": "
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Telefon) Then
                    strFussLinks = strFussLinks & ProjectPVscout.Anwenderdaten.Telefon & vbCrLf
                End If
                strFussLinks = strFussLinks & Me.getText("Mobil") & ": "
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Mobil) Then
                    strFussLinks = strFussLinks & ProjectPVscout.Anwenderdaten.Mobil & vbCrLf
                End If
                strFussLinks = strFussLinks & Me.getText("EMail") & ": "
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Email) Then
                    strFussLinks = strFussLinks & ProjectPVscout.Anwenderdaten.Email & vbCrLf
                End If

                'Fusszeile Mitte: Bankverbindung
                strFussMitte = ""
                ' The middle column always starts with its heading line, even if no bank fields
                ' are filled.
                strFussMitte = strFussMitte & Me.getText("Bankverbindung") & vbCrLf
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.NameDerBank) Then
                    strFussMitte = strFussMitte & ProjectPVscout.Anwenderdaten.NameDerBank & vbCrLf
                End If
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.BLZ) Then
                    strFussMitte = strFussMitte & Me.getText("BLZ") & ": " & ProjectPVscout.Anwenderdaten.BLZ & vbCrLf
                End If
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Kontonummer) Then
                    strFussMitte = strFussMitte & Me.getText("Kontonummer") & ": " & ProjectPVscout.Anwenderdaten.Kontonummer & vbCrLf
                End If
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.BIC) Then
                    strFussMitte = strFussMitte & Me.getText("BIC") & ": " & ProjectPVscout.Anwenderdaten.BIC & vbCrLf
                End If
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.IBAN) Then
                    strFussMitte = strFussMitte & Me.getText("IBAN") & ": " & ProjectPVscout.Anwenderdaten.IBAN & vbCrLf
                End If

                'Fusszeile rechts: Register- und Steuerdaten
                strFussRechts = ""
                ' The right column always starts with its heading, and its UStID and SteuerNummer
                ' labels behave like the phone labels: no break when the value is empty.
                strFussRechts = strFussRechts & Me.getText("Handelsregister") & vbCrLf
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.HRB) Then
                    strFussRechts = strFussRechts & ProjectPVscout.Anwenderdaten.HRB & vbCrLf
                End If
                strFussRechts = strFussRechts & Me.getText("UStID") & ": "
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.UStID) Then
                    strFussRechts = strFussRechts & ProjectPVscout.Anwenderdaten.UStID & vbCrLf
                End If
                strFussRechts = strFussRechts & Me.getText("SteuerNummer") & ": "
                If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.SteuerNummer) Then
                    strFussRechts = strFussRechts & ProjectPVscout.Anwenderdaten.SteuerNummer & vbCrLf
                End If

                rectTexteFuss = rectTexte
                fHeightFussRechts = 0
                fHeightFussLinks = Me.MeasureString(Trim(strFussLinks), m_FontFusszeile).Height
                fHeightFussMitte = Me.MeasureString(Trim(strFussMitte), m_FontFusszeile).Height
                fWidthFussMitte = Me.MeasureString(Trim(strFussMitte), m_FontFusszeile).Width
                fWidthFussRechts = Me.MeasureString(Trim(strFussRechts), m_FontFusszeile).Width

                ' The footer begins 5 units above the bottom of the printing area and its text
                ' runs downward from there, overlapping the bottom edge of PrintingArea.
                rectTexteFuss.Y = PrintingArea.Bottom - 5
                rectTexteFuss.X = PrintingArea.Left

                ' The three decorative footer lines appear only on the first page of the printed
                ' range in the coloured design.
                If ModStyleVerwaltung.PVscout20DruckDesign() AndAlso Me.getCurrentPageInRage() = 1 AndAlso p_DruckeAuchAnwenderInformationen Then
                    Me.doPrintBlueLineBottom(rectTexteFuss, 22, 0)
                    Me.doPrintBrightDarkLineBottom(rectTexteFuss, 23, 22)
                    Me.doPrintDarkLineBottom(rectTexteFuss, 18)
                    blnLinieGedruckt = True
                End If

                rectTexteFuss.Y = rectTexteFuss.Y + 1
                Me.doPrintText(Trim(strFussLinks), m_FontFusszeileSmall, rectTexteFuss, Alignment.LinksOben)
                ' Each column starts a third of (Width + Left) to the right. With Left 10 and
                ' Width 190 the step is 66.67, so the columns start at 10, 76.67 and 143.33.
                rectTexteFuss.X = rectTexteFuss.X + (PrintingArea.Width + PrintingArea.Left) / 3
                Me.doPrintText(Trim(strFussMitte), m_FontFusszeileSmall, rectTexteFuss, Alignment.LinksOben)
                rectTexteFuss.X = rectTexteFuss.X + (PrintingArea.Width + PrintingArea.Left) / 3
                Me.doPrintText(Trim(strFussRechts), m_FontFusszeileSmall, rectTexteFuss, Alignment.LinksOben)

                ' Keeps the returned content rectangle 8 units clear of the footer text.
                rectPrintArea.Height = rectPrintArea.Height - 8
                intOffsetBanner = 5

            Else

                ' Reached when user data is absent or not requested; the coloured design then
                ' draws top rules and reserves only 2 units.
                If ModStyleVerwaltung.PVscout20DruckDesign() Then
                    Me.doPrintBrightDarkLineTop(rectTexte, 9)
                    Me.doPrintDarkLineTop(rectTexte)
                    intOffsetKopf = 2

                    ' On the first page with user information requested, the banner area is moved
                    ' down 7 units and given a 15-unit height.
                    If p_DruckeAuchAnwenderInformationen AndAlso Me.getCurrentPageInRage() = 1 Then
                        rectTexte.Y = rectTexte.Y + 7
                    End If

                    If p_DruckeAuchAnwenderInformationen AndAlso Me.getCurrentPageInRage() = 1 Then
                        rectTexte.Height = 15
                    End If

                    ' With no user data at all, the default banner is drawn on the first page,
                    ' always in print mode regardless of p_auchDrucken.
                    If Me.getCurrentPageInRage() = 1 AndAlso p_DruckeAuchAnwenderInformationen AndAlso ProjectPVscout.Anwenderdaten Is Nothing Then
                        Me.doPrintAnwenderdatenLogoOben(rectTexte, True, blnForceBanner)
                    End If

                    If p_DruckeAuchAnwenderInformationen Then
                        rectLinieUnten = rectTexte
                        ' These bottom lines sit 14 units below PrintingArea.Bottom, unlike the 29
                        ' used in the title section below.
                        rectLinieUnten.Y = PrintingArea.Bottom + 14
                        rectLinieUnten.X = PrintingArea.Left

                        If Not blnLinieGedruckt AndAlso Me.getCurrentPageInRage() = 1 AndAlso p_DruckeAuchAnwenderInformationen Then
                            Me.doPrintBrightDarkLineBottom(rectLinieUnten, 19, 23)
                            Me.doPrintBlueLineBottom(rectLinieUnten, 23, 0.85F)
                            Me.doPrintDarkLineBottom(rectLinieUnten, 28)
                            blnLinieGedruckt = True
                        End If
                    End If
                End If

            End If

        Else

            'Hinweis auf Erwerb der Vollversion
            intOffsetKopf = 15
            ' The unlicensed notice takes a 15-unit band, centred, with the same 5-unit gap below
            ' as the licensed footer case.
            rectTexte.Height = intOffsetKopf
            If p_auchDrucken Then
                Me.doPrintText(Me.getText("ErwerbVollversion"), m_fontErwerbVollversionKopfzeile, rectTexte, Alignment.Zentriert)
            End If
            intOffsetBanner = 5

        End If

        '----------------------------------------------------------------------------------
        'Projekttitel und Datum
        '----------------------------------------------------------------------------------
        strProjekttitel = ""

        ' The coloured design prints title and date inside one filled band; the plain design
        ' prints them as text with a rule underneath.
        If ModStyleVerwaltung.PVscout20DruckDesign() Then

            rectLinieOben = rectTexte
            ' Fallback for the decorative lines when neither earlier branch drew them;
            ' blnLinieGedruckt keeps it from doubling.
            rectLinieOben.Y = PrintingArea.Bottom + 29
            rectLinieOben.X = PrintingArea.Left

            If Not blnLinieGedruckt Then
                Me.doPrintBrightDarkLineBottom(rectLinieOben, 19, 23)
                Me.doPrintBlueLineBottom(rectLinieOben, 23, 0.85F)
                Me.doPrintDarkLineBottom(rectLinieOben, 28)
                blnLinieGedruckt = True
            End If

            ' Moves below the top block, 2 units tighter than the plain design. For example, a
            ' 20-unit logo with a 5-unit gap gives 20 + 5 − 2 = 23.
            rectTexte.Y = rectTexte.Y + (intOffsetKopf + intOffsetBanner - 2)

            ' An empty project name counts as missing here, so "Projekt: OhneProjektname" is
            ' shown; the plain branch only checks for Nothing.
            If ProjectPVscout.Projektdaten IsNot Nothing AndAlso ProjectPVscout.Projektdaten.Projektname IsNot Nothing _
                AndAlso ProjectPVscout.Projektdaten.Projektname <> String.Empty Then
                strProjekttitel = strProjekttitel & ProjectPVscout.Projektdaten.Projektname
            Else
                strProjekttitel = strProjekttitel & Me.getText("Projekt") & ": " & Me.getText("OhneProjektname")
            End If

            ' Height is measured with wrapping at the band width; the band is made 2 units taller
            ' than the text.
            fHeightProjekttitel = Me.MeasureString(strProjekttitel, m_fontProjektdatenKopfzeile, rectTexte.Width).Height
            rectTexte.Height = fHeightProjekttitel + 2

            ' Sums the width of headline plus title and the width of the date. For example, 170 +
            ' 25 = 195 exceeds a 190-wide band, so the title is dropped and only the headline
            ' remains.
            fWidthUeberschrift = Me.MeasureString(p_HauptUeberschrift & strProjekttitel, m_fontHeadlineMain).Width _
                + Me.MeasureString(ProjectPVscout.getDatumFuerDenAusdruck().ToShortDateString(), m_fontHeadlineMain).Width

            'Passt der Projekttitel nicht mehr in die Zeile, wird er weggelassen
            If fWidthUeberschrift > rectTexte.Width Then
                strProjekttitel = String.Empty
            End If

            If p_auchDrucken Then
                ' The " - " separator is added only when the title still fits, so a dropped title
                ' leaves the headline without a trailing dash.
                If p_HauptUeberschrift <> String.Empty AndAlso fWidthUeberschrift <= rectTexte.Width Then
                    p_HauptUeberschrift = p_HauptUeberschrift & " - "
                End If

                ' The brush needs an integer rectangle, so each coordinate is rounded with CInt;
                ' start and end colours are equal, which gives a uniform fill.
                rectBrush = New Rectangle(CInt(rectTexte.X), CInt(rectTexte.Y), CInt(rectTexte.Width), CInt(rectTexte.Height))
                objBrush = New LinearGradientBrush(rectBrush, Color.FromArgb(119, 147, 200), Color.FromArgb(119, 147, 200), LinearGradientMode.Vertical)

                ' With ModDruck.AusdruckSW set, the band is white with black text instead of the
                ' coloured fill with white text.
                If ModDruck.AusdruckSW Then
                    Me.doPrintRectangle(New SolidBrush(Color.White), rectTexte)
                    Me.doPrintText((p_HauptUeberschrift & strProjekttitel).ToString().ToUpper(), New Font("Arial", 9, FontStyle.Bold), New SolidBrush(Color.Black), rectTexte, Alignment.LinksMitte)
                Else
                    Me.doPrintRectangle(objBrush, rectTexte)
                    Me.doPrintText((p_HauptUeberschrift & strProjekttitel).ToString().ToUpper(), New Font("Arial", 9, FontStyle.Bold), New SolidBrush(Color.White), rectTexte, Alignment.LinksMitte)
                End If
            End If

            ' The variable is reused for the date, which is drawn right-aligned in the same band
            ' as the title.
            strProjekttitel = ProjectPVscout.getDatumFuerDenAusdruck().ToShortDateString()
            If p_auchDrucken Then
                Me.doPrintText(strProjekttitel, New Font("Arial", 9, FontStyle.Bold), New SolidBrush(Color.White), rectTexte, Alignment.RechtsMitte)
            End If

            rectTexte.Y = rectTexte.Y + 2

        Else

            ' The plain design moves down by the full header offset and gap, without the 2-unit
            ' tightening.
            rectTexte.Y = rectTexte.Y + (intOffsetKopf + intOffsetBanner)

            If ProjectPVscout.Projektdaten IsNot Nothing AndAlso ProjectPVscout.Projektdaten.Projektname IsNot Nothing Then
                strProjekttitel = Me.getText("Projekt") & ": " & ProjectPVscout.Projektdaten.Projektname
            Else
                strProjekttitel = Me.getText("Projekt") & ": " & Me.getText("OhneProjektname")
            End If

            sizeText = Me.MeasureString(strProjekttitel, m_fontProjektdatenKopfzeile, rectTexte.Width)
            fHeightProjekttitel = sizeText.Height
            rectTexte.Height = fHeightProjekttitel

            If p_auchDrucken AndAlso Not String.IsNullOrEmpty(strProjekttitel) Then
                Me.doPrintText(strProjekttitel, m_fontProjektdatenKopfzeile, rectTexte, Alignment.LinksMitte)
            End If

            strProjekttitel = ProjectPVscout.getDatumFuerDenAusdruck().ToShortDateString()
            If p_auchDrucken AndAlso Not String.IsNullOrEmpty(strProjekttitel) Then
                Me.doPrintText(strProjekttitel, m_fontProjektdatenKopfzeile, rectTexte, Alignment.RechtsMitte)
            End If

        End If

        ' Title height plus section spacing (0) moves Y to where the rule and then the customer
        ' data go.
        rectTexte.Y = rectTexte.Y + (fHeightProjekttitel + intSpacingSection)

        ' The thin black rule under the title exists only in the plain design.
        If Not ModStyleVerwaltung.PVscout20DruckDesign() AndAlso p_auchDrucken Then
            Me.doPrintLine(New Pen(Color.Black, 0.5F), rectTexte.X, rectTexte.Y, rectTexte.Right, rectTexte.Y)
        End If

        rectTexte.Y = rectTexte.Y + intSpacingSection

        '----------------------------------------------------------------------------------
        'Projektdaten (Kunde)
        '----------------------------------------------------------------------------------
        If ProjectPVscout.Projektdaten IsNot Nothing Then

            ' Gap after the customer lines: 4 by default. In the coloured design it is 8 on the
            ' first page when user information is wanted but user data is Nothing, and 1 when user
            ' information is not wanted.
            intSpacingProjektdaten = 4
            If ModStyleVerwaltung.PVscout20DruckDesign() Then
                If Me.getCurrentPageInRage() = 1 AndAlso ProjectPVscout.Anwenderdaten Is Nothing AndAlso p_DruckeAuchAnwenderInformationen Then
                    intSpacingProjektdaten = 8
                ElseIf Not p_DruckeAuchAnwenderInformationen Then
                    intSpacingProjektdaten = 1
                End If
            End If

            strProjektdaten = ""
            strProjektdaten = ""

            ' Name and address go on one space-separated line printed left-aligned; the contact
            ' line below is printed right-aligned in the same band, because Y is not advanced
            ' between them.
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.VorName) Then
                strProjektdaten = strProjektdaten & ProjectPVscout.Projektdaten.VorName & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Name) Then
                strProjektdaten = strProjektdaten & ProjectPVscout.Projektdaten.Name & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Strasse) Then
                strProjektdaten = strProjektdaten & ProjectPVscout.Projektdaten.Strasse & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Postleitzahl) Then
                strProjektdaten = strProjektdaten & ProjectPVscout.Projektdaten.Postleitzahl & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Ort) Then
                strProjektdaten = strProjektdaten & ProjectPVscout.Projektdaten.Ort & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Land) Then
                strProjektdaten = strProjektdaten & ProjectPVscout.Projektdaten.Land & " "
            End If

            ' Measured with wrapping at the full width, so a long address raises the band height
            ' used for both lines.
            sizeText = Me.MeasureString(strProjektdaten, m_fontProjektdatenErgaenzendKopfzeile, rectTexte.Width)
            fHeightProjektdaten = sizeText.Height
            rectTexte.Height = fHeightProjektdaten

            If p_auchDrucken Then
                Me.doPrintText(strProjektdaten, m_fontProjektdatenErgaenzendKopfzeile, rectTexte, Alignment.LinksMitte)
            End If

            strProjektdaten = ""

            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Telefon) Then
                strProjektdaten = strProjektdaten & Me.getText("ProjektdatenTelefon") & " " & ProjectPVscout.Projektdaten.Telefon & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Mobil) Then
                strProjektdaten = strProjektdaten & Me.getText("ProjektdatenMobil") & " " & ProjectPVscout.Projektdaten.Mobil & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Fax) Then
                strProjektdaten = strProjektdaten & Me.getText("ProjektdatenFax") & " " & ProjectPVscout.Projektdaten.Fax & " "
            End If
            If Not String.IsNullOrEmpty(ProjectPVscout.Projektdaten.Email) Then
                strProjektdaten = strProjektdaten & Me.getText("ProjektdatenEmail") & " " & ProjectPVscout.Projektdaten.Email & " "
            End If

            sizeText = Me.MeasureString(strProjektdaten, m_fontProjektdatenErgaenzendKopfzeile, rectTexte.Width)
            ' Keeps the address height when the contact line measures 0 high. For example, address
            ' 4 and contacts 0 gives 4; contacts 5 gives 5. IIf evaluates both arguments, so
            ' MeasureString runs twice.
            fHeightProjektdaten = CSng(IIf(sizeText.Height <> 0, Me.MeasureString(strProjektdaten, m_fontProjektdatenErgaenzendKopfzeile, rectTexte.Width).Height, fHeightProjektdaten))
            rectTexte.Height = fHeightProjektdaten

            If p_auchDrucken Then
                Me.doPrintText(strProjektdaten, m_fontProjektdatenErgaenzendKopfzeile, rectTexte, Alignment.RechtsMitte)
            End If

        End If

        ' The height that counts is the contact-line value from above (or the address height it
        ' fell back to), plus the spacing; without customer data both stay 0.
        rectTexte.Y = rectTexte.Y + (fHeightProjektdaten + intSpacingProjektdaten)

        '----------------------------------------------------------------------------------
        'Hauptueberschrift drucken
        '----------------------------------------------------------------------------------
        If ModStyleVerwaltung.PVscout20DruckDesign() Then
            ' The coloured design prints no separate main headline, so fHeightHauptueberschrift
            ' keeps its default 0 and the header offset is reduced by 5 on every page.
            intOffsetBanner = 0
            If Me.getCurrentPageInRage() <> 1 Then
                intOffsetKopf = intOffsetKopf - 5
            Else
                intOffsetKopf = intOffsetKopf - 5
            End If
        Else
            ' Only the plain design prints the main headline here and adds its height to the
            ' total.
            fHeightHauptueberschrift = doPrintHeadlineMain(p_auchDrucken, rectTexte, p_HauptUeberschrift)
        End If

        'Verbleibender Druckbereich unterhalb des Rahmens
        fHeightGesamt = intOffsetKopf + intOffsetBanner + fHeightProjekttitel + 2 * intSpacingSection + fHeightProjektdaten + intSpacingProjektdaten + fHeightHauptueberschrift + 5
        ' Example for the unlicensed plain design: 15 + 5 + title 4 + 0 + customer 4 + 4 +
        ' headline 6 + 5 = 43, so the result starts 43 below the top and is 43 shorter.
        rectResult = New RectangleF(rectPrintArea.Left, rectPrintArea.Top + fHeightGesamt, rectPrintArea.Width, rectPrintArea.Height - fHeightGesamt)

        Return rectResult

    End Function


    ''' <summary>
    ''' Builds the user's address block as separate lines, with postcode and town on one line
    ''' separated by a space, and draws it right-aligned in the given rectangle. The font is halved
    ''' in landscape.
    ''' </summary>
    Private Sub doPrintAnwenderdatenTexteOben(ByVal rectTexte As RectangleF, ByVal p_auchDrucken As Boolean)
        Dim formatX As StringFormat

        Dim strText As String


        ' Without user data nothing is printed; doPrintFrame only calls this after checking that
        ' the data is not empty.
        If ProjectPVscout.Anwenderdaten Is Nothing Then Exit Sub

        formatX = New StringFormat
        formatX.Alignment = StringAlignment.Far
        formatX.LineAlignment = StringAlignment.Near

        strText = ""

        'Name
        If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Firmenname) Then
            strText = strText & ProjectPVscout.Anwenderdaten.Firmenname & vbCrLf
        End If

        If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Ansprechpartner) Then
            strText = strText & ProjectPVscout.Anwenderdaten.Ansprechpartner & vbCrLf
        End If

        If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Strasse) Then
            strText = strText & ProjectPVscout.Anwenderdaten.Strasse & vbCrLf
        End If

        If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Postleitzahl) Then
            strText = strText & ProjectPVscout.Anwenderdaten.Postleitzahl & " "
        End If

        If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Ort) Then
            strText = strText & ProjectPVscout.Anwenderdaten.Ort & vbCrLf
        End If

        If Not String.IsNullOrEmpty(ProjectPVscout.Anwenderdaten.Land) Then
            strText = strText & ProjectPVscout.Anwenderdaten.Land & vbCrLf
        End If

        If p_auchDrucken Then
            Me.doPrintText(Trim(strText), Me.getFontAnwenderdatenKopfzeile(), rectTexte, Me.getAndernderdatenTextAlignment())
            strText = ""
        End If

    End Sub

    ''' <summary>
    ''' In landscape a new font at half the stored size is created on each call, for example 10
    ''' becomes 5; portrait returns the stored font itself.
    ''' </summary>
    Private Function getFontAnwenderdatenKopfzeile() As Font

        If Me.Landscape Then
            Return New Font(m_fontAnwenderdatenKopfzeile.FontFamily, m_fontAnwenderdatenKopfzeile.Size / 2, m_fontAnwenderdatenKopfzeile.Style, m_fontAnwenderdatenKopfzeile.Unit, m_fontAnwenderdatenKopfzeile.GdiCharSet, m_fontAnwenderdatenKopfzeile.GdiVerticalFont)
        Else
            Return m_fontAnwenderdatenKopfzeile
        End If

    End Function

    ''' <summary>
    ''' Kopie eines Logos mit dessen Auflösung: New Bitmap(Bild) gibt ihr unter Mono 0 dpi, und die
    ''' Größen in mm unten teilen durch die Auflösung.
    ''' </summary>
    Private Shared Function kopiereLogo(ByVal p_Bild As Image) As Bitmap
        Dim l_Kopie As New Bitmap(p_Bild)
        l_Kopie.SetResolution(p_Bild.HorizontalResolution, p_Bild.VerticalResolution)
        Return l_Kopie
    End Function

    ''' <summary>
    ''' Draws a fixed resource logo scaled to fit the rectangle, right-aligned and pushed 5 units
    ''' past the right edge, and returns the drawn height.
    ''' </summary>
    Private Function doPrintHeaderAlbevex(ByVal p_rectTexte As RectangleF, ByVal p_UseOffset As Boolean) As Single

        Dim hoehe As Single
        Dim scaling As Single
        Dim newScalingx As Single

        Dim albevexImage As Bitmap
        Dim albevexImage2 As Bitmap

        Dim orgBreite As Single
        Dim orgHeight As Single
        Dim logoBreite As Single
        Dim logoHoehe As Single
        Dim newWidth As Single

        hoehe = 0

        albevexImage = kopiereLogo(My.Resources.AlbevexDruckLogo)

        'Grafik Breite und Höhe in mm
        orgBreite = albevexImage.Width / (albevexImage.VerticalResolution / 25.4F)
        orgHeight = albevexImage.Height / (albevexImage.HorizontalResolution / 25.4F)

        ' The smaller of the two ratios keeps the aspect ratio. For example, a 190 × 28 area and a
        ' 50 × 20 mm logo give min(3.8, 1.4) = 1.4, so it is drawn 70 × 28.
        scaling = Math.Min(p_rectTexte.Width / orgBreite, p_rectTexte.Height / orgHeight)

        newWidth = 0

        If p_UseOffset AndAlso ProjectPVscout.Anwenderdaten IsNot Nothing AndAlso ProjectPVscout.Anwenderdaten.Logo IsNot Nothing Then
            albevexImage2 = kopiereLogo(ProjectPVscout.Anwenderdaten.Logo)
            logoBreite = albevexImage2.Width / (albevexImage2.VerticalResolution / 25.4F)
            logoHoehe = albevexImage2.Height / (albevexImage2.HorizontalResolution / 25.4F)
            newScalingx = Math.Min(p_rectTexte.Width / logoBreite, p_rectTexte.Height / logoHoehe)
            newWidth = logoBreite * newScalingx
        End If

        ' The X position is the right edge minus the scaled width plus 5. In black-and-white mode
        ' a converted copy is printed instead of the colour bitmap.
        Me.doPrintImage(CType(IIf(ModDruck.AusdruckSW, Me.getSchwarzWeisBild(albevexImage), albevexImage), Image), p_rectTexte.X + p_rectTexte.Width - orgBreite * scaling + 5, p_rectTexte.Y, orgBreite * scaling, orgHeight * scaling)

        hoehe = orgHeight * scaling

        Return hoehe

    End Function

    ''' <summary>
    ''' Places the header graphic and returns its height, which doPrintFrame uses as its top offset.
    ''' A user logo wins unless p_ForceBanner is set. Otherwise, in the coloured design, a left,
    ''' stretched middle and right banner piece is drawn; in the plain design without a user logo,
    ''' only a fixed spacing of 12 or 25 is returned.
    ''' </summary>
    Public Function doPrintAnwenderdatenLogoOben(ByRef p_rectTexte As RectangleF, ByVal p_auchDrucken As Boolean, Optional ByVal p_ForceBanner As Boolean = False) As Single

        Dim spacingTopLogo As Single
        Dim blnLogoOK As Boolean
        Dim blnAnwenderdatenOK As Boolean

        'Logo aus den Anwenderdaten
        Dim logoAnwenderdatenAsBitmap As Bitmap
        Dim anwDatenWidthSameAsScreen As Single
        Dim anwdatenHeightSameAsScreen As Single
        Dim ScaleFactorAnwenderDatenHoehe As Single

        'Standardbanner (links, Mitte, rechts)
        Dim logoAsBitmap As Bitmap
        Dim logoAsBitmap_Middle As Bitmap
        Dim logoAsBitmap_Right As Bitmap

        Dim logoWidthLeft As Single
        Dim logoHeightLeft As Single
        Dim logoWidthMiddle As Single
        Dim logoHeightMiddle As Single
        Dim logoWidthRight As Single
        Dim logoHeightRight As Single

        Dim scaleFactorLeft As Single
        Dim scaleFactorMiddle As Single
        Dim scaleFactorRight As Single

        spacingTopLogo = 0
        blnLogoOK = False
        blnAnwenderdatenOK = False

        ' Each logo is copied through kopiereLogo before its resolution is read, so the millimetre
        ' conversion below divides by the image's own dpi.
        If ProjectPVscout.Anwenderdaten IsNot Nothing AndAlso ProjectPVscout.Anwenderdaten.Logo IsNot Nothing AndAlso Not p_ForceBanner Then

            logoAnwenderdatenAsBitmap = kopiereLogo(ProjectPVscout.Anwenderdaten.Logo)

            anwDatenWidthSameAsScreen = logoAnwenderdatenAsBitmap.Width / (logoAnwenderdatenAsBitmap.VerticalResolution / 25.4F)
            anwdatenHeightSameAsScreen = logoAnwenderdatenAsBitmap.Height / (logoAnwenderdatenAsBitmap.HorizontalResolution / 25.4F)

            ' The logo is scaled to fit the rectangle without distortion, anchored at its top-left
            ' corner.
            ScaleFactorAnwenderDatenHoehe = Math.Min(p_rectTexte.Width / anwDatenWidthSameAsScreen, p_rectTexte.Height / anwdatenHeightSameAsScreen)

            If p_auchDrucken Then
                Me.doPrintImage(CType(IIf(ModDruck.AusdruckSW, Me.getSchwarzWeisBild(logoAnwenderdatenAsBitmap), logoAnwenderdatenAsBitmap), Image), p_rectTexte.X, p_rectTexte.Y, anwDatenWidthSameAsScreen * ScaleFactorAnwenderDatenHoehe, anwdatenHeightSameAsScreen * ScaleFactorAnwenderDatenHoehe)
            End If

            ' The scaled logo height is returned even when p_auchDrucken is False, so measuring
            ' and printing reserve the same space.
            spacingTopLogo = anwdatenHeightSameAsScreen * ScaleFactorAnwenderDatenHoehe

        Else

            If ProjectPVscout.Anwenderdaten IsNot Nothing Then
                ' Spacing used when no banner is drawn: 12 in landscape, 25 in portrait. In the
                ' coloured design it is replaced by the banner height.
                spacingTopLogo = CSng(IIf(Me.Landscape, 12, 25))
                If ProjectPVscout.Anwenderdaten.Logo IsNot Nothing Then
                    blnLogoOK = True
                End If
                blnAnwenderdatenOK = True
            End If

            If ModStyleVerwaltung.PVscout20DruckDesign() Then

                logoAsBitmap = Nothing
                logoAsBitmap_Middle = kopiereLogo(My.Resources.DefaultDruckHeaderMiddle)
                logoAsBitmap_Right = kopiereLogo(My.Resources.DefaultDruckHeaderRight)
                logoAsBitmap = kopiereLogo(My.Resources.DefaultDruckHeaderLeft_LANDANEX)
                logoAsBitmap_Middle = kopiereLogo(My.Resources.DefaultDruckHeaderMiddle_LANDANEX)
                logoAsBitmap_Right = kopiereLogo(My.Resources.DefaultDruckHeaderRight_LANDANEX)

                logoWidthLeft = logoAsBitmap.Width / (logoAsBitmap.VerticalResolution / 25.4F)
                logoHeightLeft = logoAsBitmap.Height / (logoAsBitmap.HorizontalResolution / 25.4F)
                logoWidthMiddle = logoAsBitmap_Right.Width / (logoAsBitmap_Middle.VerticalResolution / 25.4F)
                logoHeightMiddle = logoAsBitmap_Right.Height / (logoAsBitmap_Middle.HorizontalResolution / 25.4F)
                logoWidthRight = logoAsBitmap_Right.Width / (logoAsBitmap_Right.VerticalResolution / 25.4F)
                logoHeightRight = logoAsBitmap_Right.Height / (logoAsBitmap_Right.HorizontalResolution / 25.4F)

                ' The pieces may fill the rectangle height minus 5 units, leaving a margin below
                ' the banner.
                scaleFactorLeft = Math.Min(p_rectTexte.Width / logoWidthLeft, (p_rectTexte.Height - 5) / logoHeightLeft)
                scaleFactorRight = Math.Min(p_rectTexte.Width / logoWidthRight, (p_rectTexte.Height - 5) / logoHeightRight)
                scaleFactorMiddle = Math.Min(p_rectTexte.Width / logoWidthMiddle, (p_rectTexte.Height - 5) / logoHeightMiddle)

                ' The middle piece starts 1 unit left of the left piece's end and is stretched to
                ' 12 units past the right piece's start. For example, X 10, Right 200, left 40 and
                ' right 30 wide give a start at 49 and a width of 200 − 30 − 50 + 12 = 132.
                If p_auchDrucken Then
                    'Links
                    Me.doPrintImage(CType(IIf(ModDruck.AusdruckSW, Me.getSchwarzWeisBild(logoAsBitmap), logoAsBitmap), Image), p_rectTexte.X, p_rectTexte.Y - Me.getLogoOffset(p_ForceBanner, blnLogoOK, blnAnwenderdatenOK), logoWidthLeft * scaleFactorLeft, logoHeightLeft * scaleFactorLeft)
                    'Mitte, gestreckt bis zum rechten Teil
                    Me.doPrintImage(CType(IIf(ModDruck.AusdruckSW, Me.getSchwarzWeisBild(logoAsBitmap_Middle), logoAsBitmap_Middle), Image), p_rectTexte.X + logoWidthLeft * scaleFactorLeft - 1, p_rectTexte.Y - Me.getLogoOffset(p_ForceBanner, blnLogoOK, blnAnwenderdatenOK), p_rectTexte.Right - logoWidthRight * scaleFactorRight - (p_rectTexte.X + logoWidthLeft * scaleFactorLeft) + 12, logoHeightMiddle * scaleFactorMiddle)
                    'Rechts
                    Me.doPrintImage(CType(IIf(ModDruck.AusdruckSW, Me.getSchwarzWeisBild(logoAsBitmap_Right), logoAsBitmap_Right), Image), p_rectTexte.Right - logoWidthRight * scaleFactorRight, p_rectTexte.Y - Me.getLogoOffset(p_ForceBanner, blnLogoOK, blnAnwenderdatenOK), logoWidthRight * scaleFactorRight, logoHeightRight * scaleFactorRight)
                End If

                ' The right piece's scaled height stands for the whole banner height.
                spacingTopLogo = logoHeightRight * scaleFactorRight

            End If

        End If

        Return spacingTopLogo

    End Function


    ''' <summary>
    ''' Returns 9.5 when p_ForceBanner is set, or when neither a logo nor user data exists. The
    ''' offset drops to 0 whenever user data exists, and in every remaining case, so a forced banner
    ''' with user data also gets 0.
    ''' </summary>
    Private Function getLogoOffset(ByVal p_ForceBanner As Boolean, ByVal p_logo As Boolean, ByVal p_anwdaten As Boolean) As Single

        Dim fOffset As Single

        If p_ForceBanner Or Not (p_ForceBanner OrElse p_logo OrElse p_anwdaten) Then
            fOffset = 9.5F
            If p_anwdaten Then
                fOffset = 0
            End If
        ElseIf Not p_ForceBanner Then
            fOffset = 0
        End If

        Return fOffset

    End Function

    ''' <summary>
    ''' Reads the inherited LicensedVersion flag, which comes from the constructor argument.
    ''' </summary>
    Private Function CheckLicensed() As Boolean

        Return Me.LicensedVersion

    End Function


    ''' <summary>
    ''' Sets up a rectangle at the left edge, 3 units above the bottom of PrintingArea, but draws
    ''' nothing; with no assignment to the result, callers get the default empty RectangleF.
    ''' </summary>
    Public Overrides Function doPrintFooter(Optional ByVal p_WirtDiagramm As Boolean = False) As RectangleF
        Dim RectfussZeile As RectangleF
        Dim RecPrintArea As RectangleF

        RecPrintArea = PrintingArea

        RectfussZeile = New RectangleF(RecPrintArea.Left, RecPrintArea.Top, RecPrintArea.Width, 0)

        Dim OffsetResult As Single = 0

        RectfussZeile.Y = PrintingArea.Bottom - 3

        RectfussZeile.X = PrintingArea.Left

    End Function


    ''' <summary>
    ''' Replaces the shared dictAnzahlen, so the new dictionary applies to every instance of the
    ''' engine at once.
    ''' </summary>
    Public Shared Sub setAnzahl(ByVal p_dictAnzahl As Dictionary(Of Integer, Integer))

        dictAnzahlen = p_dictAnzahl

    End Sub

    ''' <summary>
    ''' Alignment for the user address block in the header, fixed to right-middle.
    ''' </summary>
    Private Function getAndernderdatenTextAlignment() As Alignment

        Return Alignment.RechtsMitte

    End Function

    Private Function getAnwenderdatenLogoAlignment() As Alignment

        Return Alignment.RechtsMitte

    End Function

End Class


End Namespace
