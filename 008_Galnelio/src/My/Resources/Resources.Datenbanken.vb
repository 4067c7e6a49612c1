' Extends the partial Resources module with string properties, each a single GetString call on the
' shared ResourceManager with resourceCulture and the property's own name as the key. None of them
' caches or checks the result: a missing key returns Nothing, so the gap shows up only where the
' text is used. Because all of them share resourceCulture, setting it switches every text here at
' once; while it is Nothing, the thread's current UI culture picks the set.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Einträge, die die Artikeldatenbanken (ModDatenbank*: Export-Kopfzeilen mit ihrem Trennzeichen,
    ''' Dateinamen, Hersteller, Material und Schienentypen der Artikel) und ModPVscout lesen (dort auch die
    ''' Wechselrichterbezeichnungen c_Sputnik_*, gegen die die Wechselrichtergruppen prüfen).
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' AnzeigeExel keeps its spelling in both the property and the key. Correcting one without
        ''' the other breaks the lookup, because keys are matched exactly and case-sensitively.
        ''' </summary>
        Friend ReadOnly Property AnzeigeExel() As String
            Get
                Return ResourceManager.GetString("AnzeigeExel", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Beschreibung, like Datum, Einheit, Hersteller, Nummer, Verfuegbar and Verpackung further
        ''' down, is a single generic key. Changing its text in the resource file changes it for
        ''' every caller that reads it.
        ''' </summary>
        Friend ReadOnly Property Beschreibung() As String
            Get
                Return ResourceManager.GetString("Beschreibung", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The hook entries run from here to the galvsendzimverzinkt entry. They are listed in text
        ''' order of key, so Hak10 to Hak19 come before Hak2, and Hak31 and Hak33 come before Hak4.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak1() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak1", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Only the numbers 1 to 13, 19, 31 and 33 have properties. Asking the ResourceManager
        ''' directly for another number compiles, but returns Nothing unless the resource file holds
        ''' that key.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak10() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak11() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak12() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak13", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Hak19 directly follows Hak13. A further number is added as one more property whose
        ''' getter string matches the resource key exactly.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak19() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak19", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Hak2 comes after Hak19 because the comparison is by character: at the fourth character,
        ''' 2 sorts after 1.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak2() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak3() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak3", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Hak31 sorts after Hak3 because "Hak3" is a prefix of "Hak31", and the shorter string
        ''' comes first.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak31() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak33() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak4() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak5() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak6() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak7() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak8() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_Hak9() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_Hak9", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This key ends in a word rather than a number, and nothing in code ties it to the
        ''' numbered entries above.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Artikeldatenbank_haken_galvsendzimverzinkt() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Artikeldatenbank_haken_galvsendzimverzinkt", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The two material entries return culture-dependent text. The same key can yield different
        ''' strings under different cultures, which matters to any code that stores the returned
        ''' text and compares it later.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Material_27MnCr5() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Material_27MnCr5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Material_ALU() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Material_ALU", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The rail-type entries start here. Each key repeats its property name, so the digits and
        ''' underscores in the name are the resource key itself and must not be reformatted.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_21_2xV1() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_21_2xV1", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Keys that look alike, such as the two ending in _36_12 and _36_18 below, are separate
        ''' entries with nothing shared between them.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_21_35() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_21_35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_21_HW6_35_12() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_21_HW6_35_12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_21_R4_10_36_12() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_21_R4_10_36_12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_21_R4_10_36_18() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_21_R4_10_36_18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_21_V2_35() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_21_V2_35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_27_R4_12_55_13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_27_R4_12_55_13", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The getter passes the key as one literal and does not split it at the underscores.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_27_SW_6_46_8() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_27_SW_6_46_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_31_R4_15_50() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_31_R4_15_50", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The _Level12 key is a separate entry, not derived from the one above. The two can hold
        ''' unrelated texts, and each must exist in the resource file.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_31_R4_15_50_Level12() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_31_R4_15_50_Level12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_35_35uni_60_12() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_35_35uni_60_12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_41_R4_15_63_13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_41_R4_15_63_13", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The longest key in the group is still matched as one whole string by this getter.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_51_R4_15_63_R4_18_63_13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_51_R4_15_63_R4_18_63_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_51_R6_15_50_13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_51_R6_15_50_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_51_R6_15_63_13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_51_R6_15_63_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_51_R6_15_80_13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_51_R6_15_80_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_51_SW_8_78_8() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_51_SW_8_78_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_55_30uni_150_12() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_55_30uni_150_12", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Last rail-type entry. The group follows key text order, which here also matches the
        ''' numeric order of the first number after the prefix: 21, 27, 31, 35, 41, 51, 55, 61.
        ''' </summary>
        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_61_DW_12_155_10() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_61_DW_12_155_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLENEX_Schienentyp_CALLENEX_61_R8_25_63_13() As String
            Get
                Return ResourceManager.GetString("CALLENEX_Schienentyp_CALLENEX_61_R8_25_63_13", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The entries named Datenbank are read one by one. DatenbankPreisanpassung and
        ''' DatenbankPreisanpassungund further down are two separate keys, the second ending in und,
        ''' and each needs its own entry.
        ''' </summary>
        Friend ReadOnly Property DatenbankCalnovia() As String
            Get
                Return ResourceManager.GetString("DatenbankCalnovia", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DatenbankPreisanpassung() As String
            Get
                Return ResourceManager.GetString("DatenbankPreisanpassung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DatenbankPreisanpassungund() As String
            Get
                Return ResourceManager.GetString("DatenbankPreisanpassungund", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The two Verschattung entries differ only in their ending. A lookup with the wrong suffix
        ''' returns Nothing rather than the other entry's text.
        ''' </summary>
        Friend ReadOnly Property DatenbankVerschattungMultidachflaechen() As String
            Get
                Return ResourceManager.GetString("DatenbankVerschattungMultidachflaechen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DatenbankVerschattungObjekt() As String
            Get
                Return ResourceManager.GetString("DatenbankVerschattungObjekt", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Datum returns a resource text, not a date value.
        ''' </summary>
        Friend ReadOnly Property Datum() As String
            Get
                Return ResourceManager.GetString("Datum", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DetaillierteBerechnungErgebnis() As String
            Get
                Return ResourceManager.GetString("DetaillierteBerechnungErgebnis", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The trailing underscore makes this key distinct from DetaillierteBerechnungErgebnis.
        ''' Both properties exist side by side, and each reads only its own entry.
        ''' </summary>
        Friend ReadOnly Property DetaillierteBerechnungErgebnis_() As String
            Get
                Return ResourceManager.GetString("DetaillierteBerechnungErgebnis_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Einheit() As String
            Get
                Return ResourceManager.GetString("Einheit", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Formatierungzeichen keeps its spelling as the key. Formularbemerkung and
        ''' FormularbemerkungHaken after it are two separate keys, the second ending in Haken.
        ''' </summary>
        Friend ReadOnly Property Formatierungzeichen() As String
            Get
                Return ResourceManager.GetString("Formatierungzeichen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Formularbemerkung() As String
            Get
                Return ResourceManager.GetString("Formularbemerkung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormularbemerkungHaken() As String
            Get
                Return ResourceManager.GetString("FormularbemerkungHaken", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Hersteller() As String
            Get
                Return ResourceManager.GetString("Hersteller", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The manufacturer-specific entry sits next to the generic Hersteller key. The two are
        ''' read independently, and nothing here falls back from one to the other.
        ''' </summary>
        Friend ReadOnly Property Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH() As String
            Get
                Return ResourceManager.GetString("Hersteller_CALLENEX_Metallprodukte_Lormeto_GmbH", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' NationeleLOC keeps its spelling as the key; a lookup with a corrected spelling would
        ''' return Nothing.
        ''' </summary>
        Friend ReadOnly Property NationeleLOC() As String
            Get
                Return ResourceManager.GetString("NationeleLOC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nummer() As String
            Get
                Return ResourceManager.GetString("Nummer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Verfuegbar() As String
            Get
                Return ResourceManager.GetString("Verfuegbar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Verpackung() As String
            Get
                Return ResourceManager.GetString("Verpackung", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The five entries from here on share a prefix only by name. The ResourceManager has no
        ''' notion of groups, so a caller that lists them must name each one.
        ''' </summary>
        Friend ReadOnly Property Zenlalio_Befestigungsmittel() As String
            Get
                Return ResourceManager.GetString("Zenlalio_Befestigungsmittel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Zenlalio_Klemmen() As String
            Get
                Return ResourceManager.GetString("Zenlalio_Klemmen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Zenlalio_Schienen() As String
            Get
                Return ResourceManager.GetString("Zenlalio_Schienen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Zenlalio_Schrauben() As String
            Get
                Return ResourceManager.GetString("Zenlalio_Schrauben", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' If a culture-specific resource file lacks one of these keys, ResourceManager falls back
        ''' to the neutral file's value, as it does for any key.
        ''' </summary>
        Friend ReadOnly Property Zenlalio_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("Zenlalio_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The ausgabe_ entries are returned as stored. If a value holds format placeholders,
        ''' filling them is left to the caller; this getter neither checks nor fills them.
        ''' </summary>
        Friend ReadOnly Property ausgabe_hinweis() As String
            Get
                Return ResourceManager.GetString("ausgabe_hinweis", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ausgabe_von_prozent_mit_summe_kw() As String
            Get
                Return ResourceManager.GetString("ausgabe_von_prozent_mit_summe_kw", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This key extends the previous one by _akkus. It is a separate entry, so the two texts
        ''' are kept apart in every culture.
        ''' </summary>
        Friend ReadOnly Property ausgabe_von_prozent_mit_summe_kw_akkus() As String
            Get
                Return ResourceManager.GetString("ausgabe_von_prozent_mit_summe_kw_akkus", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The four dachzeichnung_verschaltung_ keys form a two-by-two set: with and without the
        ''' ohne_speicher part, each in an _ac and a _dc form. Each property reads exactly one of
        ''' the four.
        ''' </summary>
        Friend ReadOnly Property dachzeichnung_verschaltung_pv_ist_maximal_ac() As String
            Get
                Return ResourceManager.GetString("dachzeichnung_verschaltung_pv_ist_maximal_ac", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dachzeichnung_verschaltung_pv_ist_maximal_dc() As String
            Get
                Return ResourceManager.GetString("dachzeichnung_verschaltung_pv_ist_maximal_dc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dachzeichnung_verschaltung_pv_ohne_speicher_ist_maximal_ac() As String
            Get
                Return ResourceManager.GetString("dachzeichnung_verschaltung_pv_ohne_speicher_ist_maximal_ac", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Last of the four. It shares its _dc ending with the entry two properties up, and only
        ''' the ohne_speicher part tells them apart.
        ''' </summary>
        Friend ReadOnly Property dachzeichnung_verschaltung_pv_ohne_speicher_ist_maximal_dc() As String
            Get
                Return ResourceManager.GetString("dachzeichnung_verschaltung_pv_ohne_speicher_ist_maximal_dc", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The c_ entries begin here and run to the end of the module. Each is read on every
        ''' access, so a change of resourceCulture between two reads can give two different texts
        ''' for one key.
        ''' </summary>
        Friend ReadOnly Property c_Sputnik_Banking_1500() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Banking_1500", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Compact_2600() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Compact_2600", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_MT_1100() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1100", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This key shares its stem with the entry before it, but the two are unrelated lookups. No
        ''' getter falls back to the shorter key when the longer one is missing.
        ''' </summary>
        Friend ReadOnly Property c_Sputnik_MT_1100_411() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1100_411", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_MT_1100_480() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1100_480", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_MT_1100_681() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1100_681", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_MT_1300() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1300", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_MT_1400() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1400", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' These numbered keys are read the same way; their numbers are part of the key text and
        ''' are not parsed as values by this code.
        ''' </summary>
        Friend ReadOnly Property c_Sputnik_MT_1600() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1600", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_MT_1800_1000() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_MT_1800_1000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Master_SPMC_2000() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Master_SPMC_2000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_10002_HV_2172() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_10002_HV_2172", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_1000_5() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_1000_5", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' From here, several keys extend one stem with further suffixes, each forming a full
        ''' separate key. They are ordered by key text, with uppercase suffixes before lowercase
        ''' ones.
        ''' </summary>
        Friend ReadOnly Property c_Sputnik_Solar_1000_5_AKO_R3() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_1000_5_AKO_R3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_1000_5_R3() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_1000_5_R3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_1000_5_delta() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_1000_5_delta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_1000_5_delta_R3() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_1000_5_delta_R3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_15002_HV_UL1741() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_15002_HV_UL1741", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_2170_HV_2172() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_2170_HV_2172", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_5501_HV_2172() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_5501_HV_2172", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Sputnik_Solar_6000TL() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_6000TL", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Last entry of the module. A new entry follows the same pattern: a ReadOnly property
        ''' whose getter passes its exact key and resourceCulture to GetString.
        ''' </summary>
        Friend ReadOnly Property c_Sputnik_Solar_8302_HV_2172() As String
            Get
                Return ResourceManager.GetString("c_Sputnik_Solar_8302_HV_2172", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
