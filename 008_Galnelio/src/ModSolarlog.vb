' Builds a fixed catalogue of monitoring devices and their licences for one manufacturer, each
' defined by a maximum power in watts, article numbers and a six-part text. createDB creates a new
' list on every call, so callers can change the entries without affecting later calls. The licence
' entries are tied to their devices only by matching article numbers.
Imports PVscout.Artikel
Imports Galnelio.Datentypen
Imports Galnelio.Interface.Artikel

Module ModSolarlog

  ''' <summary>
  ''' Returns seven entries. The five devices come first, sorted by MaxLeistung_W in ascending order
  ''' (15000 to 2000000 W), and the two licences follow.
  ''' </summary>
  Public Function createDB() As List(Of Monitoring)
    Dim a_SL2 As New Monitoring()
    With a_SL2
      .Hersteller = "Apfelschorle"
      .Beschreibung1 = New ArtikelText("Apfelsaft",
                                       "Solarlog",
                                       "Solarlog",
                                       "Solarlog",
                                       "Solarlog", "Solarlog")
      ' This is the capacity limit for this entry in watts. Here it is 15 kW.
      .MaxLeistung_W = 15000
      .ZubehoerArtikelnummer = String.Empty
      ' This article number is also used by the 30000 W entry below, so only MaxLeistung_W tells
      ' these two entries apart.
      .Artikelnummer = "SL1200LITE"
    End With

    Dim a_SL30 As New Monitoring()
    With a_SL30
      .Hersteller = "Apfelschorle"
      .Beschreibung1 = New ArtikelText("SolarlogPlus30",
                                       "SolarlogPlus",
                                       "SolarlogPlus",
                                       "SolarlogPlus",
                                       "SolarlogPlus", "SolarlogPlus")
      .MaxLeistung_W = 30000
      ' This points to the Artikelnummer of a_SL30Lizenz, which has the same 30000 W limit. The
      ' device entry therefore names its licence as an accessory.
      .ZubehoerArtikelnummer = "SL2000L_IN"
      .Artikelnummer = "SL1200LITE"
    End With

    Dim a_SL100 As New Monitoring()
    With a_SL100
      .Hersteller = "Apfelschorle"
      .Beschreibung1 = New ArtikelText("SolarlogPlus100",
                                       "SolarlogPlus100txt",
                                       "SolarlogPlus100txt",
                                       "SolarlogPlus100txt",
                                       "SolarlogPlus100txt", "SolarlogPlus100txt")
      .MaxLeistung_W = 100000
      .ZubehoerArtikelnummer = String.Empty
      ' This is the same article number as the 250000 W entry below, so the two differ only in
      ' power limit and accessory.
      .Artikelnummer = "SL3000"
    End With

    Dim a_SL250 As New Monitoring()
    With a_SL250
      .Hersteller = "Apfelschorle"
      .Beschreibung1 = New ArtikelText("SLen",
                                       "SolarlogPlus250txt",
                                       "SolarlogPlus250txt",
                                       "SolarlogPlus250txt",
                                       "SolarlogPlus250txt", "SolarlogPlus250txt")
      .MaxLeistung_W = 250000
      ' This matches the Artikelnummer of a_SL250Lizenz, which also has a 250000 W limit.
      .ZubehoerArtikelnummer = "SL3000S"
      .Artikelnummer = "SL3000"
    End With

    Dim a_SL2000 As New Monitoring()
    With a_SL2000
      .Hersteller = "Apfelschorle"
      .Beschreibung1 = New ArtikelText("Solarlog2000D",
                                       "SolarlogPlus2000txt",
                                       "SolarlogPlus2000txt",
                                       "SolarlogPlus2000txt",
                                       "SolarlogPlus2000txt", "SolarlogPlus2000txt")
      .MaxLeistung_W = 2000000
      .ZubehoerArtikelnummer = String.Empty
      .Artikelnummer = "SL4000L"
    End With

    Dim a_SL30Lizenz As New Monitoring()
    With a_SL30Lizenz
      .Hersteller = "Apfelschorle"
      .Beschreibung1 = New ArtikelText("SolarlogLizenz",
                                       "SolarlogLizenz",
                                       "SolarlogLizenz",
                                       "SolarlogLizenz",
                                       "SolarlogLizenz", "SolarlogLizenz")
      .MaxLeistung_W = 30000
      .ZubehoerArtikelnummer = String.Empty
      .Artikelnummer = "SL2000L_IN"
      ' Only the two licence entries set Ist_Lizenz. It stays unset on the five device entries.
      .Ist_Lizenz = True
    End With

    Dim a_SL250Lizenz As New Monitoring()
    With a_SL250Lizenz
      .Hersteller = "Apfelschorle"
      .Beschreibung1 = New ArtikelText("SolarlogLizenz",
                                       "SolarlogLizenz",
                                       "SolarlogLizenz",
                                       "SolarlogLizenz", "SolarlogLizenz", "SolarlogLizenz")
      .MaxLeistung_W = 250000
      .ZubehoerArtikelnummer = String.Empty
      .Artikelnummer = "SL3000S"
      .Ist_Lizenz = True
    End With

    ' The list order matches the comment on createDB: the devices by rising power, then the
    ' licences.
    Dim ret As New List(Of Monitoring) From {a_SL2, a_SL30, a_SL100, a_SL250, a_SL2000, a_SL30Lizenz, a_SL250Lizenz}

    Return ret
  End Function


End Module
