' Builds the default company settings that shape the main window. Separate settings objects are
' filled in turn for the banner, status bar, navigation bar, menu bar and two user frames, and all
' of them go into one FirmenEinstellungen constructor call. The menu list is then filled from
' navigationsItemListe in a fixed order. Some entries depend on the checks
' istVerbrauchFreigeschaltet, istNurStuecklistenVersion and checkKundenanzeige. The order of the
' Add calls is the order of the entries in menuePunkte.
Imports System.ComponentModel
Imports Galnelio
Imports Galnelio.Controls
Imports Galnelio.CAD
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Imports Galnelio.Forms.OutlookBar
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Lizenz
Imports Galnelio.Lastberechnung
Imports Galnelio.Auslegung.DB

Partial Module ModPVscout

    ''' <summary>
    ''' Returns a new settings object on every call, so callers can change it without affecting
    ''' later defaults.
    ''' </summary>
    Private Function doStandardEinstellungen() As FirmenEinstellungen
        Dim bannerEinstellung = New FirmenEinstellungen.BannerEinstellung()
        bannerEinstellung.sichtbar = True
        bannerEinstellung.hoehe = 50
        bannerEinstellung.bildLink = getBannerLink()
        Dim bannerImageManager = New ComponentResourceManager(GetType(UserBanner))
        ' The banner image is read by key from the resources compiled for UserBanner. If the key
        ' is missing, GetObject returns Nothing and the banner has no image. If the stored object
        ' is not an Image, CType throws an InvalidCastException.
        bannerEinstellung.bild = CType(bannerImageManager.GetObject("aes256"), System.Drawing.Image)

        'Statusleiste
        Dim statusLeistenEinstellung = New FirmenEinstellungen.StatusLeistenEinstellung()
        statusLeistenEinstellung.statusText = getStatusLeisteText()
        statusLeistenEinstellung.hintergrundFarbe = getStatusLeisteFarbe()
        statusLeistenEinstellung.schriftart = New Font("Tahoma", 8.25F, FontStyle.Bold,
                                                       System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        'Outlookbar
        Dim navigationsEinstellung = New FirmenEinstellungen.NavigationsEinstellung()
        navigationsEinstellung.sichtbar = True

        'Menüleiste
        Dim menueLeistenEinstellung = New FirmenEinstellungen.MenueLeistenEinstellung()
        menueLeistenEinstellung.hintergrundFarbe = getMenueHintergrundFarbe()
        menueLeistenEinstellung.textFarbe = getMenueTextFarbe()
        menueLeistenEinstellung.auswahlFarbe = getMenueAuswahlFarbe()
        menueLeistenEinstellung.schriftart = New Font("Tahoma", 8.25F, FontStyle.Bold,
                                                      System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        ' User Frame
        Dim userFrame As New FirmenEinstellungen.UserFrameEinstellung()
        ' This frame has a border, a title bar and a horizontal gradient, with 15 px side margins
        ' and 10 px top and bottom margins. The user cannot close, move or resize it.
        userFrame.zeigeRahmen = True
        userFrame.zeigeTitel = True
        userFrame.zeigeVerlauf = True
        userFrame.verlaufsModus = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        userFrame.abstandLinks = 15
        userFrame.abstandRechts = 15
        userFrame.titelHoehe = 30
        userFrame.abgerundet = True
        userFrame.abstandOben = 10
        userFrame.abstandUnten = 10
        ' The title is left empty here. That is the only setting that differs from the frame built
        ' next.
        userFrame.titel = ""
        userFrame.schliessbar = False
        userFrame.verschiebbar = False
        userFrame.groessenAenderbar = False

        ' Same layout values as userFrame. It is a distinct object, so changing one frame later
        ' does not alter the other.
        Dim userFrameMenuFrame As New FirmenEinstellungen.UserFrameEinstellung()
        userFrameMenuFrame.zeigeRahmen = True
        userFrameMenuFrame.zeigeTitel = True
        userFrameMenuFrame.abgerundet = True
        userFrameMenuFrame.zeigeVerlauf = True
        userFrameMenuFrame.verlaufsModus = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        userFrameMenuFrame.abstandLinks = 15
        userFrameMenuFrame.abstandRechts = 15
        userFrameMenuFrame.titelHoehe = 30
        userFrameMenuFrame.abstandOben = 10
        userFrameMenuFrame.abstandUnten = 10
        ' The title comes from the localized text table through Sprache.getText, so it follows the
        ' current language.
        userFrameMenuFrame.titel = Sprache.getText(1755)
        userFrameMenuFrame.schliessbar = False
        userFrameMenuFrame.verschiebbar = False
        userFrameMenuFrame.groessenAenderbar = False

        ' All settings objects built above go into this constructor in this order. The colour
        ' settings come from the shared standard defaults.
        Dim returnValue As New FirmenEinstellungen("", "LANDANEX Plan", True, bannerEinstellung,
                                                   statusLeistenEinstellung, navigationsEinstellung,
                                                   menueLeistenEinstellung, userFrame, userFrameMenuFrame,
                                                   FirmenEinstellungen.FarbEinstellung.getStandardEinstellungen())

        ' Every entry is looked up in navigationsItemListe by its MenuePunkt key. The Add sequence
        ' below fixes the menu order.
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Project))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Location))

        ' The consumption entry sits between Location and Projektdaten, but only when that feature
        ' is enabled.
        If istVerbrauchFreigeschaltet() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Verbrauch))
        End If

        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Projektdaten))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Kundendaten))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.PVGenerator))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.DachAuswahl))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Generatorparameter))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Roof))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.AddDisturb))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.ModulAuswahl))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Gestellsystem))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.AddModul))

        ' Auslegung
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Auslegung))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.AuslegungWRFilter))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.AuslegungErgebnis))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.AuslegungAlternativen))
        End If
        ' Only this entry is also checked for Nothing before it is added. It is skipped when
        ' navigationsItemListe holds no item for it.
        If Not istNurStuecklistenVersion() AndAlso navigationsItemListe(MenuePunkt.UserManuelleNachverschaltung) IsNot Nothing Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.UserManuelleNachverschaltung))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.AuslegungStrangverschaltung))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Verkabelung))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.ACAnschlussplan))
        End If

        ' These four entries are added in every configuration.
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Warenkorb))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.StuecklisteAktuell))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Monitoring))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.StuecklisteManuell))

        ' Two economics entries share one check, and two more follow under separate checks with
        ' the same condition.
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Wirtschaftlichkeit))
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.WirtschaftlichkeitEingaben))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.WirtschaftlichkeitUndFinanzierung))
        End If
        If Not istNurStuecklistenVersion() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Wirtschaftlichkeitsanalyse))
        End If

        ' Report and print entries are always added. Example: a parts-list-only setup without the
        ' consumption feature and without checkKundenanzeige gives 18 entries. A full setup gives
        ' 33, or 32 when the manual rewiring item is missing.
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Report))
        returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Ausdruck))

        ' Tools and quick design appear last, and only when checkKundenanzeige returns True.
        If checkKundenanzeige() Then
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Tools))
            returnValue.menuePunkte.Add(navigationsItemListe(MenuePunkt.Schnellauslegung))
        End If

        Return returnValue
    End Function
End Module
