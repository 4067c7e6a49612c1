' Provides the captions, filter names and message texts of the inverter mask and inverter filter
' as read-only properties. Each getter asks the shared resource manager for the key equal to its
' own name, using resourceCulture, and returns the result unchanged. Nothing is cached here, so a
' change to the culture takes effect on the next read. Nothing in the module enumerates the keys,
' so a new column or message needs both a resx entry and a matching property.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Texte der Wechselrichtermaske und des Wechselrichterfilters (Spaltenköpfe, Meldungen, Filternamen);
    ''' Einträge in Resources.resx, jeder trägt seinen eigenen Namen.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property Copy() As String
            Get
                ' A missing key gives Nothing. Visual Basic's & operator treats that as an empty
                ' string, but calling a string method on the result throws NullReferenceException.
                Return ResourceManager.GetString("Copy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterAlleHersteller() As String
            Get
                Return ResourceManager.GetString("FilterAlleHersteller", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterKeinHersteller() As String
            Get
                Return ResourceManager.GetString("FilterKeinHersteller", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The key is the full property name; the lookup is case-sensitive by default, so the resx
        ''' entry must keep exactly this spelling.
        ''' </summary>
        Friend ReadOnly Property Filtername_SonderbezeichnungNichtSpeicherbareFilter() As String
            Get
                Return ResourceManager.GetString("Filtername_SonderbezeichnungNichtSpeicherbareFilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Forms_UserFilterWechselrichter_Filterbezeichnung_Beschreibung() As String
            Get
                Return ResourceManager.GetString("Forms_UserFilterWechselrichter_Filterbezeichnung_Beschreibung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Liste_Alle_Hersteller() As String
            Get
                Return ResourceManager.GetString("Liste_Alle_Hersteller", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Liste_Hersteller() As String
            Get
                Return ResourceManager.GetString("Liste_Hersteller", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The entry is returned as stored. If it contains format placeholders, filling them is the
        ''' caller's job, since nothing is substituted here.
        ''' </summary>
        Friend ReadOnly Property MsgBoxWR7() As String
            Get
                Return ResourceManager.GetString("MsgBoxWR7", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Read under its own key, independently of MsgBoxWR_LoeschenTitel. Each key falls back
        ''' through the culture chain on its own, so if only one is translated, the two texts can
        ''' come from different cultures.
        ''' </summary>
        Friend ReadOnly Property MsgBoxWR_Loeschen() As String
            Get
                Return ResourceManager.GetString("MsgBoxWR_Loeschen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgBoxWR_LoeschenTitel() As String
            Get
                Return ResourceManager.GetString("MsgBoxWR_LoeschenTitel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Projekt_UserFilterWR_Aktuelle_Filterung_Alle_Wechselrichter() As String
            Get
                Return ResourceManager.GetString("Projekt_UserFilterWR_Aktuelle_Filterung_Alle_Wechselrichter", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' WR_geloescht and WR_kopiert are fetched on every access like the rest. Any placeholders
        ''' in their entries stay unfilled until the caller formats them.
        ''' </summary>
        Friend ReadOnly Property WR_geloescht() As String
            Get
                Return ResourceManager.GetString("WR_geloescht", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WR_kopiert() As String
            Get
                Return ResourceManager.GetString("WR_kopiert", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Each Wechselrichter_* getter stands alone with its own literal key. Renaming a property
        ''' leaves the lookup intact, but renaming the resx entry without updating the literal makes
        ''' the getter return Nothing.
        ''' </summary>
        Friend ReadOnly Property Wechselrichter_AC_Leistung() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_AC_Leistung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_AC_Strom() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_AC_Strom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_Anzahl() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Anzahl", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The long key is matched in full; a shortened or reworded entry name in the resx is not
        ''' found and yields Nothing.
        ''' </summary>
        Friend ReadOnly Property Wechselrichter_Anzahl_MaximaleAbweichung() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Anzahl_MaximaleAbweichung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_Bemerkung() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Bemerkung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_DC_Leistung() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_DC_Leistung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_MPP_Bereich() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_MPP_Bereich", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_Produktname() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Produktname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_SmartMeter() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_SmartMeter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_Status() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_Typ() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Typ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_Zusatz1() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Zusatz1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Wechselrichter_Zusatz2() As String
            Get
                Return ResourceManager.GetString("Wechselrichter_Zusatz2", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
