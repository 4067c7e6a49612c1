' Builds the pages of a printed summary by drawing sections one after another into a printing
' rectangle and adding a footer to each page. Each page function moves the rectangle down 5 units
' between sections with printingArea_verschieben. It returns True when its page is complete and
' False when that page must be called again. Section flags, m_lastDachIndex and the Blitzschutz
' and Verschaltung indexes are kept on the instance, so a repeated call carries on where the
' previous one stopped. The constructor sets these flags so that each section is printed only
' once.
Imports Galnelio
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ
Imports System.Drawing.Printing
Imports Galnelio.PVscout
Imports Galnelio.Kontakt
Imports Galnelio.Helper

Namespace Galnelio.PVscout
  Partial Public Class PrintRangeZusammenfassung
    Inherits PrintRange

#Region "Variablen"
    ''' <summary>
    ''' Regular fonts at the small and medium sizes of the default family, built once for each
    ''' instance.
    ''' </summary>
    Private m_fontArial6Regular As Font = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_smallSize, FontStyle.Regular)
    Private m_FontArial8Regular As Font = New Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_mediumSize, FontStyle.Regular)

    Private SeitenAnzahl_ZusamenfassungSeite1 As Integer = 0
    Private SeitenAnzahl_ZusamenfassungSeite2 As Integer = 0



#End Region 'Variablen

    ''' <summary>
    ''' Copies all inputs into fields and resets the printing state, so a new instance always starts
    ''' printing from the first roof with every section pending. The six page flags are only stored
    ''' here.
    ''' </summary>
    Public Sub New(ByVal p_SeiteZusammenfassung1Vorgabe As Boolean, _
                   ByVal p_SeiteZusammenfassung2Vorgabe As Boolean, _
                   ByVal p_SeiteZusammenfassung3Vorgabe As Boolean, _
                   ByVal p_SeiteZusammenfassung4Vorgabe As Boolean, _
                   ByVal p_SeiteZusammenfassung5Vorgabe As Boolean, _
                   ByVal p_SeiteZusammenfassung6Vorgabe As Boolean, _
                   ByVal p_Projektdaten As Kontakt.Projektdaten, _
                   ByVal p_Kundendaten As Kontakt.Kundendaten, _
                   ByVal p_Standort As Standort.Standort, _
                   ByVal p_StandortListe As StandortListe, _
                   ByVal p_StandortHoeheNN_m As Single, _
                   ByVal p_Schneelastzone As Schneelastzone, _
                   ByVal p_Windlastzone As Windlastzone, _
                   ByVal p_GelaendeKategorie As Gelaendekategorie, _
                   ByVal p_DDZ As List(Of Dachzeichnung.Data.Dachzeichnung), _
                   ByVal p_Kombination As Auslegung.Kombination.Data, _
                   ByVal p_Anwenderdaten As Kontakt.Anwenderdaten, _
                   ByVal pLastprofilGewaehlt As String, _
                   ByVal p_LastprofilStandardGewaehlt As String, _
                   ByVal p_LastprofilImported As Boolean, _
                   ByVal p_LastprofilGesamtleistung_kWh As Decimal, _
                   ByVal p_LastprofilJahr As String)

      ' The key, value and unit fonts are created before any field is set.
      Me.initFonts()
      m_Anwenderdaten = p_Anwenderdaten
      m_Projektdaten = p_Projektdaten
      m_Kundendaten = p_Kundendaten
      m_Standort = p_Standort
      m_StandortListe = p_StandortListe
      m_LastprofilGewaehlt = pLastprofilGewaehlt
      m_LastprofilJahr = p_LastprofilJahr
      m_LastprofilImported = p_LastprofilImported
      m_LastprofilStandardGewaehlt = p_LastprofilStandardGewaehlt
      m_LastprofilGesamtleistung_kWh = p_LastprofilGesamtleistung_kWh

      m_StandortHoeheNN_m = p_StandortHoeheNN_m
      m_Schneelastzone = p_Schneelastzone
      m_Windlastzone = p_Windlastzone
      m_GelaendeKategorie = p_GelaendeKategorie

      ' Roofs go into a new list, so adding or removing entries in the caller's list later does
      ' not change m_DDZ. p_DDZ must not be Nothing, or the For Each throws.
      m_DDZ = New List(Of Global.PVscout.Dachzeichnung.DatenDachzeichnung)
      For Each ddz As Global.PVscout.Dachzeichnung.DatenDachzeichnung In p_DDZ
        m_DDZ.Add(ddz)
      Next
      m_lastDachIndex = 0

      m_Kombination = p_Kombination

      ' druckeDeckblattSeite2 clears the location and roof flags after printing them, so these
      ' sections are not printed again on later calls.
      m_doPrintStandortDaten = True
      m_doPrintDachdaten = True
      m_doPrintPvSpeicherdaten = True

      m_SeiteZusammenfassung1Vorgabe = p_SeiteZusammenfassung1Vorgabe
      m_SeiteZusammenfassung2Vorgabe = p_SeiteZusammenfassung2Vorgabe
      m_SeiteZusammenfassung3Vorgabe = p_SeiteZusammenfassung3Vorgabe
      m_SeiteZusammenfassung4Vorgabe = p_SeiteZusammenfassung4Vorgabe
      m_SeiteZusammenfassung5Vorgabe = p_SeiteZusammenfassung5Vorgabe
      m_SeiteZusammenfassung6Vorgabe = p_SeiteZusammenfassung6Vorgabe

    End Sub
    ''' <summary>
    ''' All three fonts share one size: keys are bold, values and units are regular.
    ''' </summary>
    Public Sub initFonts()
      m_fontsKey = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Bold)
      m_fontsValue = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular)
      m_fontsUnit = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily, Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Regular)
    End Sub


#Region "Deckblatt"
    ''' <summary>
    ''' The cover and general description are printed only while m_AktuellerBlitzschutzIndex is 0.
    ''' m_seitenFertig is reset first, so the Blitzschutz section must set it. Example: with 3
    ''' roofs, active and not compact, index 1 returns False and the page repeats.
    ''' </summary>
    Private Function druckeDeckblattSeite1(ByVal p_printingArea As RectangleF) As Boolean

      m_seitenFertig = False

      Select Case m_AktuellerBlitzschutzIndex
        Case 0
          p_printingArea = druckeDeckblatt(p_printingArea)
          p_printingArea = printingArea_verschieben(p_printingArea, 0, 5)
          p_printingArea = druckeAllgemeineBeschreibung(p_printingArea)
          p_printingArea = printingArea_verschieben(p_printingArea, 0, 5)
      End Select

      Select Case BlitzschutzAktiv
        Case True
          p_printingArea = druckeBlitzschutz(p_printingArea)
          p_printingArea = printingArea_verschieben(p_printingArea, 0, 5)
      End Select

      ' The footer is drawn on every call, with False here where the other pages pass True.
      ZusammenfassungDruckeFusszeile(p_printingArea, False)

      Select Case BlitzschutzAktiv
        Case True
          Select Case BlitzschutzKompakt
            Case True
            Case False
              Return m_AktuellerBlitzschutzIndex >= m_DDZ.Count And m_seitenFertig = True
          End Select
      End Select
      Return True

    End Function

    ''' <summary>
    ''' Roof data can span several calls. If druckeDachdaten returns False, its flag stays set and
    ''' the page ends early, so the next call continues it. Anlagendaten has no flag and is tried
    ''' again on each call with index 0 until it returns True.
    ''' </summary>
    Private Function druckeDeckblattSeite2(ByVal p_printingArea As RectangleF) As Boolean

      m_seitenFertig = False

      Select Case m_AktuellerVerschaltungIndex
        Case 0
          Select Case m_doPrintStandortDaten
            Case True
              p_printingArea = druckeStandortDaten(p_printingArea)
              p_printingArea = printingArea_verschieben(p_printingArea, 0, 5)
              m_doPrintStandortDaten = False
          End Select

          If m_doPrintDachdaten Then
            If druckeDachdaten(p_printingArea) Then
              m_doPrintDachdaten = False
              m_lastDachIndex = 0
            Else
              ZusammenfassungDruckeFusszeile(p_printingArea, True)
              Return False
            End If
          End If

          If Not druckeAnlagendaten(p_printingArea) Then
            ZusammenfassungDruckeFusszeile(p_printingArea, True)
            Return False
          End If
      End Select

      ' Inverter data is printed on every call, whatever the Verschaltung index.
      p_printingArea = DruckeWechselrichterDaten(p_printingArea)
      ZusammenfassungDruckeFusszeile(p_printingArea, True)

      ' Without a Kombination the page is complete at once. Otherwise it is complete only when the
      ' index has reached the number of Verschaltungen and m_seitenFertig is True.
      Select Case m_Kombination Is Nothing
        Case True
        Case False
          Return m_AktuellerVerschaltungIndex >= m_Kombination.getVerschaltungen(False).Count And m_seitenFertig = True
      End Select
      Return True
    End Function

    ''' <summary>
    ''' Prints nothing, not even a footer, and returns True when there is no Kombination or no
    ''' Verschaltung list. Otherwise it always completes in one call.
    ''' </summary>
    Private Function druckeDeckblattSeite3(ByVal p_printingArea As System.Drawing.RectangleF) As Boolean

      m_seitenFertig = False

      Select Case m_Kombination Is Nothing
        Case True
          Return True
      End Select

      Select Case m_Kombination.getVerschaltungen(False) Is Nothing
        Case True
          Return True
      End Select

      Select Case m_Kombination.getSpeicher Is Nothing
        Case False
          ' Storage data appears only for a storage with a capacity above zero.
          Select Case m_Kombination.getSpeicher.Kapazitaet > 0
            Case True
              p_printingArea = DruckePvSpeicherdaten(p_printingArea)
          End Select
      End Select

      p_printingArea = DruckeVerbrauchsdaten(p_printingArea)

      Select Case LastprofilDruckenAktiv
        Case True
          ' An aggregated load profile and an empty profile name are both left out of the load
          ' profile section.
          Select Case m_LastprofilGewaehlt = Berechnung.Elektrik.ModAllgemein.LastgangTyp.AggregiertesLastprofil.ToString
            Case True
            Case False
              If Not String.IsNullOrEmpty(m_LastprofilGewaehlt) AndAlso m_Kombination IsNot Nothing Then
                p_printingArea = druckeLastprofildaten(p_printingArea, 50)
              End If
          End Select
      End Select

      ZusammenfassungDruckeFusszeile(p_printingArea, True)
      Return True

    End Function

    Private Function druckeDeckblattSeite4(ByVal p_printingArea As RectangleF) As Boolean
      p_printingArea = printingArea_verschieben(p_printingArea, 0, 5)
      ' Example: if 80 units of height remain after the 5-unit shift, the page returns False
      ' without drawing anything. The same 100 is also passed on to druckeEingabeZaehlpunkt.
      Dim minimumHeightStart As Integer = 100 '#Verfügbare Höhe auf Seite4, ob noch zusammengefasst oder ganz neue Seite gestartet wird.
      If (p_printingArea.Height < minimumHeightStart) Then
        Return False
      End If

      p_printingArea = druckeEingabeZaehlpunkt(p_printingArea, minimumHeightStart)
      ZusammenfassungDruckeFusszeile(p_printingArea, True)

      Return True

    End Function

    ''' <summary>
    ''' Draws nothing and always reports the page as complete.
    ''' </summary>
    Private Function druckeDeckblattSeite5(ByVal p_printingArea As RectangleF) As Boolean
      Return True

    End Function

#End Region 'Deckblatt

  End Class
End Namespace
