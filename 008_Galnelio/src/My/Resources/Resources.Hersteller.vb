' Provides the keys, article numbers, table column headings, messages and placeholder images that
' the manufacturer article, type, database and UI classes read, all as read-only properties of the
' shared Resources module. String getters call ResourceManager.GetString, and image getters call
' GetObject followed by CType to Bitmap. Both use resourceCulture, so each value comes from the
' matching culture's resources and falls back to the neutral set. Nothing is cached or transformed
' in this code, so every access performs a fresh lookup and returns the stored value unchanged.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Einträge, die die Artikel-, Typ-, Datenbank- und Oberflächenklassen der Gestellsystem-Hersteller
    ''' lesen. Schlüssel und Artikelnummern tragen ihren eigenen Namen, Artikeltabellen die Spaltenköpfe,
    ''' Bilder den Platzhalter.
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' The key is the literal ResourceText190 as it stands. The property name and the key must
        ''' be changed together, or callers receive Nothing.
        ''' </summary>
        Friend ReadOnly Property ResourceText190() As String
            Get
                Return ResourceManager.GetString("ResourceText190", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The message is returned verbatim. No String.Format or other placeholder filling happens
        ''' here.
        ''' </summary>
        Friend ReadOnly Property AUSNAHMEAUFGETREFFEN() As String
            Get
                Return ResourceManager.GetString("AUSNAHMEAUFGETREFFEN", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The _Xml entries return their stored text with no trimming or case folding, so spaces or
        ''' case differences in the resource value reach the caller unchanged.
        ''' </summary>
        Friend ReadOnly Property AbstandPVModule_Xml() As String
            Get
                Return ResourceManager.GetString("AbstandPVModule_Xml", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The ArtNr_Schiene getters each read one article-number entry. Changing a number means
        ''' editing the resource value rather than this code, and a culture without its own value
        ''' falls back to the neutral one.
        ''' </summary>
        Friend ReadOnly Property ArtNr_SchieneBig101() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneBig101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchieneBig121() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneBig121", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchieneBig150() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneBig150", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchieneGiant200() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneGiant200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchieneLight() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneLight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchienePremiumPlus() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchienePremiumPlus", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' ArtNr_SchieneStandard, StandardPlus, StandardPlusPro and StandardPro are four separate
        ''' keys. A lookup of one never falls back to another, so each needs its own entry.
        ''' </summary>
        Friend ReadOnly Property ArtNr_SchieneStandard() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneStandard", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchieneStandardPlus() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneStandardPlus", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchieneStandardPlusPro() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneStandardPlusPro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ArtNr_SchieneStandardPro() As String
            Get
                Return ResourceManager.GetString("ArtNr_SchieneStandardPro", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The Artikel_ getters return table texts. Their order in this module has no effect on any
        ''' table, because each getter stands alone.
        ''' </summary>
        Friend ReadOnly Property Artikel_Endklemme() As String
            Get
                Return ResourceManager.GetString("Artikel_Endklemme", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Artikel_Mittelklemme() As String
            Get
                Return ResourceManager.GetString("Artikel_Mittelklemme", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Artikel_Profil_UK40() As String
            Get
                Return ResourceManager.GetString("Artikel_Profil_UK40", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Artikel_Profil_UK40oVS and Artikel_Profil_UK40ohneSchraube read two separately stored
        ''' entries. Nothing here keeps their values in agreement.
        ''' </summary>
        Friend ReadOnly Property Artikel_Profil_UK40oVS() As String
            Get
                Return ResourceManager.GetString("Artikel_Profil_UK40oVS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Artikel_Profil_UK40ohneSchraube() As String
            Get
                Return ResourceManager.GetString("Artikel_Profil_UK40ohneSchraube", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Artikel_StockschraubeAdapter() As String
            Get
                Return ResourceManager.GetString("Artikel_StockschraubeAdapter", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The underscores and the digits 8, x and 170 are all part of the literal key, so the
        ''' resource name must contain them exactly.
        ''' </summary>
        Friend ReadOnly Property Artikel_Stockschraube_8_x_170_Edelstahl() As String
            Get
                Return ResourceManager.GetString("Artikel_Stockschraube_8_x_170_Edelstahl", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Artikel_UK40AdapterSchraube() As String
            Get
                Return ResourceManager.GetString("Artikel_UK40AdapterSchraube", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Artikel_UK40Schraube() As String
            Get
                Return ResourceManager.GetString("Artikel_UK40Schraube", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Artikel_Xml and Artikel_Endklemme differ only in suffix but are independent entries.
        ''' Editing one leaves the other untouched.
        ''' </summary>
        Friend ReadOnly Property Artikel_Xml() As String
            Get
                Return ResourceManager.GetString("Artikel_Xml", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BefestigungsmittelAufDachziegel() As String
            Get
                Return ResourceManager.GetString("BefestigungsmittelAufDachziegel", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The key mixes upper and lower case, so with the default case-sensitive lookup an entry
        ''' named with different casing is not found and the getter returns Nothing.
        ''' </summary>
        Friend ReadOnly Property DACStockschraubeSW36_mS() As String
            Get
                Return ResourceManager.GetString("DACStockschraubeSW36_mS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dachkonstruktion() As String
            Get
                Return ResourceManager.GetString("Dachkonstruktion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Druckschraube() As String
            Get
                Return ResourceManager.GetString("Druckschraube", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Druckschraube and DruckschraubeSW13 are distinct keys. Neither getter derives its value
        ''' from the other.
        ''' </summary>
        Friend ReadOnly Property DruckschraubeSW13() As String
            Get
                Return ResourceManager.GetString("DruckschraubeSW13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eloxiert_Xml() As String
            Get
                Return ResourceManager.GetString("Eloxiert_Xml", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Haken() As String
            Get
                Return ResourceManager.GetString("Haken", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The MitErsetzung and OhneErsetzung variants are two independent strings. Any replacement
        ''' the names refer to is done by callers, not by this getter.
        ''' </summary>
        Friend ReadOnly Property HakenStatikFelderMitErsetzung() As String
            Get
                Return ResourceManager.GetString("HakenStatikFelderMitErsetzung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HakenStatikFelderOhneErsetzung() As String
            Get
                Return ResourceManager.GetString("HakenStatikFelderOhneErsetzung", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' HakenStockschraubeM12_Bogen and StockschraubeM12_Bogen are separate entries, even though
        ''' one name contains the other.
        ''' </summary>
        Friend ReadOnly Property HakenStockschraubeM12_Bogen() As String
            Get
                Return ResourceManager.GetString("HakenStockschraubeM12_Bogen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Klemme_Xml() As String
            Get
                Return ResourceManager.GetString("Klemme_Xml", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MaxModulDicke_Xml() As String
            Get
                Return ResourceManager.GetString("MaxModulDicke_Xml", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MinModulDicke_Xml() As String
            Get
                Return ResourceManager.GetString("MinModulDicke_Xml", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MitErdung_Xml() As String
            Get
                Return ResourceManager.GetString("MitErdung_Xml", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Rahmen_Xml() As String
            Get
                Return ResourceManager.GetString("Rahmen_Xml", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' STACKTRACE and msgTraceStack read different entries. Changing the wording of one does
        ''' not change the other.
        ''' </summary>
        Friend ReadOnly Property STACKTRACE() As String
            Get
                Return ResourceManager.GetString("STACKTRACE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Schienentyp() As String
            Get
                Return ResourceManager.GetString("Schienentyp", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The Stockschraube getters for M8, M10, M12 and the M12 variants each look up their own
        ''' key. No value is built from a base name plus a size here.
        ''' </summary>
        Friend ReadOnly Property Stockschraube() As String
            Get
                Return ResourceManager.GetString("Stockschraube", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StockschraubeM10() As String
            Get
                Return ResourceManager.GetString("StockschraubeM10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StockschraubeM12() As String
            Get
                Return ResourceManager.GetString("StockschraubeM12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StockschraubeM12_Bogen() As String
            Get
                Return ResourceManager.GetString("StockschraubeM12_Bogen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StockschraubeM12_X() As String
            Get
                Return ResourceManager.GetString("StockschraubeM12_X", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StockschraubeM8() As String
            Get
                Return ResourceManager.GetString("StockschraubeM8", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The key is used exactly as written, including its truncated ending. The resource entry
        ''' must carry the same name.
        ''' </summary>
        Friend ReadOnly Property StringEinAllgemeinerFehlerUnterP() As String
            Get
                Return ResourceManager.GetString("StringEinAllgemeinerFehlerUnterP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Typ() As String
            Get
                Return ResourceManager.GetString("Typ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ziegelstockschraube() As String
            Get
                Return ResourceManager.GetString("Ziegelstockschraube", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' msgErr and msgErrCopy are independent texts. A culture that defines only one of them
        ''' uses the neutral value for the other.
        ''' </summary>
        Friend ReadOnly Property msgErr() As String
            Get
                Return ResourceManager.GetString("msgErr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgErrCopy() As String
            Get
                Return ResourceManager.GetString("msgErrCopy", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' msgStandardName and msgVersetztName are read separately. Neither lookup affects the
        ''' other or any cached state.
        ''' </summary>
        Friend ReadOnly Property msgStandardName() As String
            Get
                Return ResourceManager.GetString("msgStandardName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgTraceStack() As String
            Get
                Return ResourceManager.GetString("msgTraceStack", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgVersetztName() As String
            Get
                Return ResourceManager.GetString("msgVersetztName", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The key uFlsterungChr3878 must appear in the resources spelled exactly this way. A
        ''' lookup under any other spelling returns Nothing.
        ''' </summary>
        Friend ReadOnly Property uFlsterungChr3878() As String
            Get
                Return ResourceManager.GetString("uFlsterungChr3878", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This getter and the next four share a prefix and differ only in the suffix. Each is a
        ''' separate key, so adding a suffix means adding both a property and an entry.
        ''' </summary>
        Friend ReadOnly Property Renvotro_Befestigungsmittel() As String
            Get
                Return ResourceManager.GetString("Renvotro_Befestigungsmittel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renvotro_Klemmen() As String
            Get
                Return ResourceManager.GetString("Renvotro_Klemmen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renvotro_Schienen() As String
            Get
                Return ResourceManager.GetString("Renvotro_Schienen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renvotro_Schrauben() As String
            Get
                Return ResourceManager.GetString("Renvotro_Schrauben", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renvotro_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("Renvotro_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' From here on the getters return images. A missing entry gives Nothing, and an entry of
        ''' another type, such as an icon or a string, makes CType throw InvalidCastException.
        ''' </summary>
        Friend ReadOnly Property Wind_AluGrid100() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wind_AluGrid100", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Einlagig and Zweilagig, with their _Trapez variants, are four independent images.
        ''' Callers choosing between them get no fallback from one key to another.
        ''' </summary>
        Friend ReadOnly Property Einlagig() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Einlagig", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Einlagig_Trapez() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Einlagig_Trapez", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The _Lang image is stored under its own key. A culture without a localized copy of it
        ''' receives the neutral image.
        ''' </summary>
        Friend ReadOnly Property TrFix_Einlagig_Trapez() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TrFix_Einlagig_Trapez", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TrFix_Einlagig_Trapez_Lang() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TrFix_Einlagig_Trapez_Lang", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The three images below with a shared prefix differ only by suffix and are looked up
        ''' independently by their full names.
        ''' </summary>
        Friend ReadOnly Property TricDuo_OstWest() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TricDuo_OstWest", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TricDuo_Sued10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TricDuo_Sued10", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TricDuo_Sued18() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TricDuo_Sued18", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' As with every image getter here, the returned Bitmap comes straight from GetObject.
        ''' Nothing in this code holds a reference to it afterwards.
        ''' </summary>
        Friend ReadOnly Property TricFBox_OstWest() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TricFBox_OstWest", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TricFBox_Sued() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TricFBox_Sued", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' This lookup depends on resourceCulture just as the string getters do, so a
        ''' culture-specific resource set can supply a different image under the same key.
        ''' </summary>
        Friend ReadOnly Property Wasefix() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Wasefix", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zweilagig() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zweilagig", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The last image getter follows the same rules as Zweilagig: a missing key gives Nothing,
        ''' and a non-Bitmap entry throws on the cast.
        ''' </summary>
        Friend ReadOnly Property Zweilagig_Trapez() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zweilagig_Trapez", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
