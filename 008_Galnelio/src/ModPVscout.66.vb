' Builds a preset of company display settings and navigation menu entries, and provides two small
' helpers: a test data factory and a count of local locations. The settings function fills banner,
' color, status bar, navigation, menu bar and two user frame objects in separate With blocks, then
' passes them to the FirmenEinstellungen constructor. It appends menu entries from
' navigationsItemListe in a fixed order, and feature and license checks decide which entries are
' included. The location count reads the directory structure under the database path and counts
' only entries that reach the last branch of its filter.
Imports Galnelio.Interface
Imports Galnelio.Auslegung
Imports System.Drawing.Drawing2D
Imports Galnelio.Lastberechnung
Imports Galnelio.Lizenz
Imports Galnelio.Berechnung
Imports Galnelio.Statik
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Web
Imports Galnelio.Artikel
Imports Galnelio.Verschattung
Imports Galnelio.Forms
Imports Galnelio.Serialisation
Imports Calnovia.Montagesysteme
Imports Galnelio.Practices

Partial Public Module ModPVscout

#Region "Konstanten"
#End Region

#Region "Standardeinstellungen"

    ''' <summary>
    ''' Private to ModPVscout, so only code in this module can call it. Each settings group is built
    ''' first, because the constructor takes them as arguments; menu entries are added afterward,
    ''' and the order of the Add calls becomes the order of menuePunkte.
    ''' </summary>
    Private Function doStandardEinstellungenLANDANEX() As FirmenEinstellungen

        'Banner Einstellungen
        Dim BannerEinstellungen As New FirmenEinstellungen.BannerEinstellung
        ' The banner is shown at height 50. Its transparent background lets the form background
        ' color set below show through.
        With BannerEinstellungen
            .anzeigen = True
            .hoehe = 50
            .hintergrundFarbe = Color.Transparent
        End With

        'Farbeinstellungen
        Dim FarbEinstellungen As New FirmenEinstellungen.FarbEinstellung
        ' The palette uses a light background of 245,245,245 and one accent of 119,147,200 for
        ' frames, headers, selection and buttons. Group and table header text is white on that
        ' accent, so a new accent color must still contrast with white.
        With FarbEinstellungen
            .hintergrundFarbe = Color.FromArgb(245, 245, 245)
            .panelHintergrundFarbe = Color.FromArgb(245, 245, 245)
            .panelRahmenFarbe = Color.Transparent
            .gruppenHintergrundFarbe = Color.FromArgb(245, 245, 245)
            .gruppenRahmenFarbe = Color.FromArgb(119, 147, 200)
            .gruppenSchriftfarbe = Color.White
            .schriftfarbe = Color.Black
            .textBoxHintergrundFarbe = Color.Transparent
            .comboBoxHintergrundFarbe = Color.Transparent
            .listBoxHintergrundFarbe = Color.Transparent
            .textBoxRahmenFarbe = Color.FromArgb(119, 147, 200)
            .comboBoxRahmenFarbe = Color.FromArgb(119, 147, 200)
            .listBoxRahmenFarbe = Color.FromArgb(119, 147, 200)
            .nichtEditierbarSchriftfarbe = Color.FromArgb(119, 147, 200)
            .labelSchriftfarbe = Color.Black
            .editierbarSchriftfarbe = Color.FromArgb(51, 67, 126)
            .tabelleHintergrundFarbe = Color.FromArgb(245, 245, 245)
            .tabelleRahmenFarbe = Color.FromArgb(119, 147, 200)
            .tabelleKopfHintergrundFarbe = Color.FromArgb(119, 147, 200)
            .tabelleKopfSchriftfarbe = Color.White
            .tabelleZeileHintergrundFarbe = Color.Transparent
            .tabelleAuswahlFarbe = Color.FromArgb(119, 147, 200)
            .buttonHintergrundFarbe = Color.FromArgb(119, 147, 200)
            .buttonSchriftfarbe = Color.Black
        End With

        'Statusleisten Einstellung
        Dim StatusLeistenEinstellung As New FirmenEinstellungen.StatusLeistenEinstellung
        With StatusLeistenEinstellung
            .hintergrundFarbe = Color.Transparent
            .statusFarbe = Color.FromArgb(17, 22, 81)
            ' The font is 8 points, with the unit fixed by GraphicsUnit.Point. The menu bar below
            ' repeats the same font for normal and selected text.
            .statusFont = New Font("", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        End With

        'Navigations Einstellung
        Dim NavigationsEinstellung As New FirmenEinstellungen.NavigationsEinstellung
        With NavigationsEinstellung
            .nichtVerfuegbareMenuepunkteAusblenden = True
        End With

        'Menüleiste Einstellungen
        Dim MenueLeistenEinstellungen As New FirmenEinstellungen.MenueLeistenEinstellung
        With MenueLeistenEinstellungen
            .hintergrundFarbe = Color.Transparent
            .schriftFarbe = Color.FromArgb(17, 22, 81)
            .auswahlFarbe = Color.LightGray
            .schriftFont = New Font("", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            .auswahlSchriftFont = New Font("", 8.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        End With

        ' This and the next frame setting hold identical values but are created separately. Each
        ' constructor argument therefore gets its own object, and later edits to one frame do not
        ' change the other.
        Dim UserFrameEinstellung As New FirmenEinstellungen.UserFrameEinstellung
        With UserFrameEinstellung
            .userFrameVerdeckend = False
            .rahmenAnzeigen = False
            .schattenAnzeigen = False
            .hintergrundFrameModus = LinearGradientMode.Horizontal
            .abstandLinks = 0
            .abstandOben = 0
            .titelHoehe = 30
            .eckenRadius = 10
            .innenAbstand = 10
            .titel = ""
            .titelAnzeigen = True
            .verschiebbar = True
            .groesseAenderbar = False
        End With

        Dim UserFrameEinstellung2 As New FirmenEinstellungen.UserFrameEinstellung
        With UserFrameEinstellung2
            .userFrameVerdeckend = False
            .rahmenAnzeigen = False
            .schattenAnzeigen = False
            .hintergrundFrameModus = LinearGradientMode.Horizontal
            .abstandLinks = 0
            .abstandOben = 0
            .titelHoehe = 30
            .eckenRadius = 10
            .innenAbstand = 10
            .titel = ""
            .titelAnzeigen = True
            .verschiebbar = True
            .groesseAenderbar = False
        End With

        'Navigations Items
        Dim FirmenEinstellungenDefault As New FirmenEinstellungen("", "", True, BannerEinstellungen, StatusLeistenEinstellung, NavigationsEinstellung, MenueLeistenEinstellungen, UserFrameEinstellung, UserFrameEinstellung2, FarbEinstellungen)

        ' Each entry is looked up in navigationsItemListe by its MenuePunkt key, and the
        ' navigation follows the insertion order.
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Project))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Location))
        ' The consumption step appears only when istVerbrauchAktiviert returns True.
        If istVerbrauchAktiviert() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Verbrauch))
        End If
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Projektdaten))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Kundendaten))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.PVGenerator))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.DachAuswahl))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Generatorparameter))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Roof))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.AddDisturb))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.ModulAuswahl))
        ' istOhneStueckliste removes the mounting system step here and also both parts list steps
        ' further down, so all three appear or disappear together.
        If Not istOhneStueckliste() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Gestellsystem))
        End If
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.AddModul))
        ' Each istEingeschraenkteVersion check is evaluated on its own. A restricted version drops
        ' the design, inverter filter, result, alternatives, string wiring, cabling and AC plan
        ' steps, along with the storage, pricing and economics steps below.
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Auslegung))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.AuslegungWRFilter))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.AuslegungErgebnis))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.AuslegungAlternativen))
        End If
        ' Only this entry is checked for Nothing before being added, so the manual re-wiring step
        ' is skipped when the list has no item for it. The other entries are added with whatever
        ' Item returns.
        If Not istEingeschraenkteVersion() AndAlso navigationsItemListe.Item(MenuePunkt.UserManuelleNachverschaltung) IsNot Nothing Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.UserManuelleNachverschaltung))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.AuslegungStrangverschaltung))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Verkabelung))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.ACAnschlussplan))
        End If
        ' The five storage steps are added as one block. They need storage to be enabled and the
        ' version to be unrestricted; if either fails, none of them appear.
        If istSpeicherAktiviert() AndAlso Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.PVSpeicher))
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.PVSpeicherFilter))
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.PVSpeicherErgebnis))
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.PVSpeicherAlternativen))
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.PVSpeicherPraesentation))
        End If
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Warenkorb))
        If Not istOhneStueckliste() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.StuecklisteAktuell))
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.StuecklisteManuell))
        End If
        ' Price calculation follows the same two-part rule as storage, with its own feature check.
        If istPreiskalkulationAktiviert() AndAlso Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Preiskalkulation))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Wirtschaftlichkeit))
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.WirtschaftlichkeitEingaben))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.WirtschaftlichkeitUndFinanzierung))
        End If
        If Not istEingeschraenkteVersion() Then
            FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Wirtschaftlichkeitsanalyse))
        End If
        ' Report and print are added unconditionally, so they always end the menu.
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Report))
        FirmenEinstellungenDefault.menuePunkte.Add(navigationsItemListe.Item(MenuePunkt.Ausdruck))

        Return FirmenEinstellungenDefault
    End Function

#End Region

#Region "Testdaten"

    ''' <summary>
    ''' Returns a newly constructed Kombination.Data with no properties set. Each call creates a
    ''' separate instance.
    ''' </summary>
    Public Function getTestKobinationFuerDCAusdrucke() As Kombination.Data
        Dim testKombi As New Kombination.Data
        Return testKombi
    End Function

#End Region


    ''' <summary>
    ''' Returns 0 when the directory structure is Nothing. CType on the result throws
    ''' InvalidCastException if getVerzeichnisStruktur returns something that cannot convert to a
    ''' String array.
    ''' </summary>
    Public Function getAnzahlLokaleStandorte() As Integer
        Dim anz As Integer = 0
        Dim struktur As String() = CType(getVerzeichnisStruktur(getDatenbankPfad()), String())
        If struktur Is Nothing Then Return anz

        ' Branches are tested in order and the first match wins. Entries flagged by
        ' istLeererEintrag are skipped before any string comparison, only entries that reach the
        ' final branch add to the count, and entries matching no branch are ignored.
        For Each p As String In struktur
            If istLeererEintrag(p) Then
                Continue For
            ElseIf p = "" Then
                Continue For
            ElseIf p = "" Then
                Continue For
            ElseIf p = "" Then
                anz += 1
            End If
        Next

        Return anz
    End Function


End Module
