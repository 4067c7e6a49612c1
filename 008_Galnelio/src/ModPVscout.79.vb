' Bridges callers that hold Galnelio objects only as Object to typed members: each helper
' DirectCasts its arguments to one concrete type, then reads or writes a single member or forwards
' to a module routine. With Option Strict on, a wrong runtime type raises InvalidCastException at
' the cast, while Nothing passes the cast and then fails when an instance member is used. The
' weather-synthesis helpers fit together: a transfer object holds raw data and step parameters,
' and their fields are filled from yield raw data. The design-worker helpers share one module
' field holding the current BackgroundWorker.
#Region "Option/Import"

Option Strict On
Option Explicit On
Option Infer Off

Imports Galnelio.Forms
Imports System.Collections.Generic

Imports Galnelio.Auslegung
Imports Galnelio.Interface
Imports Galnelio.Statik
Imports Galnelio.Auslegung.String
Imports Galnelio.Berechnung
Imports Galnelio.Auslegung.WechselrichterString

Imports Galnelio.WetSynService
Imports Galnelio.WetterdatenSynthese.Interface.Zeitschritte
Imports Galnelio.WetterdatenSynthese.Interface


#End Region

Partial Module ModPVscout

#Region "Events"

#End Region

#Region "Hilfsfunktionen"

    Friend Function ProjektMinModulTemperaturUmpp(ByVal p_Projekt As Object) As Decimal
        Return DirectCast(p_Projekt, Projekt).MinModulTemperaturUmpp
    End Function

    ''' <summary>
    ''' Returns the Stream member as Object without converting it. StandortMaxAuslegungsverhaeltnis,
    ''' StandortMinAuslegungsverhaeltnis and StandortEinstrahlungsdaten accept it only if that
    ''' object is a System.IO.StreamReader at runtime, because DirectCast does not wrap a plain
    ''' Stream in a reader.
    ''' </summary>
    Friend Function StandortStreamLesen(ByVal p_StandortStream As Object) As Object
        Return DirectCast(p_StandortStream, Galnelio.Standort.StandortStream).Stream
    End Function

    ''' <summary>
    ''' The cast needs DatenDachzeichnung from PVscout.Dachzeichnung. The Dachzeichnung class from
    ''' Galnelio.Dachzeichnung.Data is a different type and throws here.
    ''' </summary>
    Friend Function DachzeichnungModulNeigung(ByVal p_Daten As Object, ByVal p_NurModulNeigungZurueckGeben As Boolean) As Integer
        Return DirectCast(p_Daten, PVscout.Dachzeichnung.DatenDachzeichnung).getModulNeigung_grad(p_NurModulNeigungZurueckGeben)
    End Function

    ''' <summary>
    ''' The azimuth comes back as whole degrees. When it feeds ParameterAusrichtungSetzen, the
    ''' Integer widens to Double implicitly, so 180 arrives as 180.0 with no explicit conversion
    ''' even under Option Strict.
    ''' </summary>
    Friend Function DachzeichnungGeneratorAusrichtung(ByVal p_Dachzeichnung As Object) As Integer
        Return DirectCast(p_Dachzeichnung, Galnelio.Dachzeichnung.Data.Dachzeichnung).GeneratorAusrichtung_grad
    End Function

    ''' <summary>
    ''' Needs a Standort instance plus a reader, unlike StandortEinstrahlungsdaten, which calls a
    ''' shared method and needs no instance. The result is Single, while the project limits and the
    ''' parameterless site helpers return Decimal, so comparing them needs a conversion.
    ''' </summary>
    Friend Function StandortMaxAuslegungsverhaeltnis(ByVal p_Standort As Object, ByVal p_Reader As Object, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Single
        Return DirectCast(p_Standort, Galnelio.Standort.Standort).getMaxAuslegungsverhaeltnis_prozent(DirectCast(p_Reader, System.IO.StreamReader), p_Neigung, p_Azimut)
    End Function

    Friend Function StandortMinAuslegungsverhaeltnis(ByVal p_Standort As Object, ByVal p_Reader As Object, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Single
        Return DirectCast(p_Standort, Galnelio.Standort.Standort).getMinAuslegungsverhaeltnis_prozent(DirectCast(p_Reader, System.IO.StreamReader), p_Neigung, p_Azimut)
    End Function

    ''' <summary>
    ''' Only reports the project's manual flag. Choosing between the project limits and the site
    ''' limits is left to the caller, which can read either pair through the helpers that follow.
    ''' </summary>
    Friend Function ProjektManuellesAuslegungsverhaeltnis(ByVal p_Projekt As Object) As Boolean
        Return DirectCast(p_Projekt, Projekt).ManuellesAuslegungsveraheltnis
    End Function

    Friend Function ProjektMaxAuslegungsverhaeltnis(ByVal p_Projekt As Object) As Decimal
        Return DirectCast(p_Projekt, Projekt).MaxAuslegungsverhaeltnis
    End Function

    ''' <summary>
    ''' Unlike StandortMaxAuslegungsverhaeltnis, nothing is passed in, so the result cannot vary
    ''' with a caller's Standort, reader, tilt or azimuth.
    ''' </summary>
    Friend Function StandortMaxAuslegungsverhaeltnisAbrufen() As Decimal
        Return getStandortMaxAuslegungsverhaeltnis_prozent()
    End Function

    Friend Function ProjektMinAuslegungsverhaeltnis(ByVal p_Projekt As Object) As Decimal
        Return DirectCast(p_Projekt, Projekt).MinAuslegungsverhaeltnis
    End Function

    Friend Function StandortMinAuslegungsverhaeltnisAbrufen() As Decimal
        Return getStandortMinAuslegungsverhaeltnis_prozent()
    End Function

    ''' <summary>
    ''' Returns the encoding object itself so it can be handed to EntschluesselteDateiLesen, whose
    ''' third argument must be a System.Text.Encoding at runtime.
    ''' </summary>
    Friend Function KodierungUTF7() As Object
        Return System.Text.Encoding.UTF7
    End Function

    ''' <summary>
    ''' Both the file name and the encoding are cast rather than converted. The name must therefore
    ''' already be a String; a number or other object in p_Dateiname throws InvalidCastException.
    ''' </summary>
    Friend Function EntschluesselteDateiLesen(ByVal p_Serialisation As Object, ByVal p_Dateiname As Object, ByVal p_Kodierung As Object) As Object
        Return DirectCast(p_Serialisation, Galnelio.Serialisation).getDecryptedDecompressedFile(DirectCast(p_Dateiname, String), DirectCast(p_Kodierung, System.Text.Encoding))
    End Function

    ''' <summary>
    ''' DirectoryInfo.GetFiles without a pattern lists only the directory's own files, not the
    ''' contents of subdirectories, in no guaranteed order. It throws DirectoryNotFoundException if
    ''' the directory does not exist. The FileInfo array comes back typed as Object.
    ''' </summary>
    Friend Function VerzeichnisDateien(ByVal p_Verzeichnis As Object) As Object
        Return DirectCast(p_Verzeichnis, System.IO.DirectoryInfo).GetFiles()
    End Function

    Friend Function EinstrahlungsHaefigkeitenarrayAbrufen(ByVal p_Pfad As Object, ByVal p_Name As Object, ByVal p_Neigung_grad As Integer, ByVal p_Ausrichtung_grad As Integer) As Object
        Return getEinstrahlungsHaefigkeitenarray(DirectCast(p_Pfad, String), DirectCast(p_Name, String), p_Neigung_grad, p_Ausrichtung_grad)
    End Function

    Friend Function StandortEinstrahlungsdaten(ByVal p_Reader As Object, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Object
        Return Galnelio.Standort.Standort.getEinstrahlungsdaten(DirectCast(p_Reader, System.IO.StreamReader), p_Neigung, p_Azimut)
    End Function

    Friend Function RohdatenAusDBAbrufen(ByVal p_Name As Object) As Object
        Return getRohdatenAusDB(DirectCast(p_Name, String))
    End Function

    ''' <summary>
    ''' The raw data object must implement IRohdaten. The Rohdaten setters below act on whichever
    ''' IRohdaten object they are given, so the caller decides whether that is the one stored here
    ''' by passing what UebergabeRohdaten returns.
    ''' </summary>
    Friend Sub UebergabeRohdatenSetzen(ByVal p_Uebergabe As Object, ByVal p_Rohdaten As Object)
        DirectCast(p_Uebergabe, Galnelio.WetSynService.ZeitschritteUebergabe).Rohdaten = DirectCast(p_Rohdaten, Galnelio.WetterdatenSynthese.Interface.IRohdaten)
    End Sub

    Friend Function UebergabeRohdaten(ByVal p_Uebergabe As Object) As Object
        Return DirectCast(p_Uebergabe, Galnelio.WetSynService.ZeitschritteUebergabe).Rohdaten
    End Function

    Friend Sub RohdatenBreitengradSetzen(ByVal p_Rohdaten As Object, ByVal p_Wert As Double)
        DirectCast(p_Rohdaten, Galnelio.WetterdatenSynthese.Interface.IRohdaten).Breitengrad = p_Wert
    End Sub

    Friend Sub RohdatenLaengengradSetzen(ByVal p_Rohdaten As Object, ByVal p_Wert As Double)
        DirectCast(p_Rohdaten, Galnelio.WetterdatenSynthese.Interface.IRohdaten).Laengengrad = p_Wert
    End Sub

    ''' <summary>
    ''' The values must already be a Double() array. A Single() or a List(Of Double) is not
    ''' converted by DirectCast and throws InvalidCastException; the same holds for
    ''' RohdatenTemperaturwerteSetzen.
    ''' </summary>
    Friend Sub RohdatenEinstrahlungsdatenSetzen(ByVal p_Rohdaten As Object, ByVal p_Werte As Object)
        DirectCast(p_Rohdaten, Galnelio.WetterdatenSynthese.Interface.IRohdaten).Einstrahlungsdaten = DirectCast(p_Werte, Double())
    End Sub

    Friend Sub RohdatenTemperaturwerteSetzen(ByVal p_Rohdaten As Object, ByVal p_Werte As Object)
        DirectCast(p_Rohdaten, Galnelio.WetterdatenSynthese.Interface.IRohdaten).Temperaturwerte = DirectCast(p_Werte, Double())
    End Sub

    ''' <summary>
    ''' The step parameters object is stored on the transfer object like the raw data. The Parameter
    ''' setters below take an IZeitschritteParameter instance as their first argument, which can be
    ''' the one read back with UebergabeZeitschritteParameter.
    ''' </summary>
    Friend Sub UebergabeZeitschritteParameterSetzen(ByVal p_Uebergabe As Object, ByVal p_Parameter As Object)
        DirectCast(p_Uebergabe, Galnelio.WetSynService.ZeitschritteUebergabe).ZeitschritteParameter = DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter)
    End Sub

    Friend Function UebergabeZeitschritteParameter(ByVal p_Uebergabe As Object) As Object
        Return DirectCast(p_Uebergabe, Galnelio.WetSynService.ZeitschritteUebergabe).ZeitschritteParameter
    End Function

    Friend Sub ParameterAlbedoSetzen(ByVal p_Parameter As Object, ByVal p_Wert As Double)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Albedo = p_Wert
    End Sub

    Friend Sub ParameterAusrichtungSetzen(ByVal p_Parameter As Object, ByVal p_Wert As Double)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Ausrichtung = p_Wert
    End Sub

    ''' <summary>
    ''' HNN is already Double, so it can go straight into ParameterHoeheUeberNormalNullSetzen,
    ''' unlike the zone values below, which come back as Object.
    ''' </summary>
    Friend Function ErtragRohdatenHNN(ByVal p_Rohdaten As Object) As Double
        Return DirectCast(p_Rohdaten, ALVAVEL.Ertrag.Rohdaten).HNN
    End Function

    Friend Sub ParameterHoeheUeberNormalNullSetzen(ByVal p_Parameter As Object, ByVal p_Wert As Double)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).HoeheUeberNormalNull = p_Wert
    End Sub

    Friend Sub ParameterNeigungSetzen(ByVal p_Parameter As Object, ByVal p_Wert As Double)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Neigung = p_Wert
    End Sub

    ''' <summary>
    ''' The zone is returned as Object while ParameterTemperaturzoneSetzen takes Integer, so a
    ''' conversion such as InGanzzahl is needed in between; a boxed 3 gives 3.
    ''' </summary>
    Friend Function ErtragRohdatenTemperaturzone(ByVal p_Rohdaten As Object) As Object
        Return DirectCast(p_Rohdaten, ALVAVEL.Ertrag.Rohdaten).Temperaturzone
    End Function

    Friend Sub ParameterTemperaturzoneSetzen(ByVal p_Parameter As Object, ByVal p_Wert As Integer)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Temperaturzone = p_Wert
    End Sub

    ''' <summary>
    ''' The turbidity zone cannot be set directly. Its Object value first has to become an Integer
    ''' zone number, then TruebungszoneAbrufen turns that into a Truebungszone object. Only that
    ''' object fits ParameterTruebungszoneSetzen, whose cast rejects a bare number.
    ''' </summary>
    Friend Function ErtragRohdatenTruebungszone(ByVal p_Rohdaten As Object) As Object
        Return DirectCast(p_Rohdaten, ALVAVEL.Ertrag.Rohdaten).Truebungszone
    End Function

    Friend Function TruebungszoneAbrufen(ByVal p_Zone As Integer) As Object
        Return Galnelio.WetterdatenSynthese.Truebungszone.getTruebungszone(p_Zone)
    End Function

    Friend Sub ParameterTruebungszoneSetzen(ByVal p_Parameter As Object, ByVal p_Zone As Object)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Truebungszone = DirectCast(p_Zone, Galnelio.WetterdatenSynthese.Truebungszone)
    End Sub

    Friend Function ParameterTruebungszone(ByVal p_Parameter As Object) As Object
        Return DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Truebungszone
    End Function

    ''' <summary>
    ''' Returned as Object, but ParameterZeitzoneSetzen takes Double, so the value needs an explicit
    ''' conversion to Double under Option Strict. Passing it through InGanzzahl instead would round
    ''' away any fractional part, turning 5.5 into 6.
    ''' </summary>
    Friend Function ErtragRohdatenZeitzone(ByVal p_Rohdaten As Object) As Object
        Return DirectCast(p_Rohdaten, ALVAVEL.Ertrag.Rohdaten).Zeitzone
    End Function

    Friend Sub ParameterZeitzoneSetzen(ByVal p_Parameter As Object, ByVal p_Wert As Double)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Zeitzone = p_Wert
    End Sub

    Friend Sub ParameterZufallszahleninitialisierungSetzen(ByVal p_Parameter As Object, ByVal p_Wert As Integer)
        DirectCast(p_Parameter, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter).Zufallszahleninitialisierung = p_Wert
    End Sub

    ''' <summary>
    ''' No cast is applied, so any two objects can be passed. The comparison follows whatever
    ''' two-argument Equals the PVModul type exposes.
    ''' </summary>
    Friend Function PVModuleGleich(ByVal p_Erstes As Object, ByVal p_Zweites As Object) As Boolean
        Return Galnelio.Artikel.PVModul.Equals(p_Erstes, p_Zweites)
    End Function

    ''' <summary>
    ''' The module is passed on uncast, so the accepted type is decided by
    ''' ModDatenbankGarleRen.getGarleRenModul, not here.
    ''' </summary>
    Friend Function GarleRenModulAbrufen(ByVal p_Modul As Object) As Object
        Return ModDatenbankGarleRen.getGarleRenModul(p_Modul)
    End Function

    Friend Function GarlerenLaengeModulOhneRahmen(ByVal p_Garleren As Object) As Double
        ' Garleren dimensions come back as Double millimetres. The drawing module dimensions below
        ' are Decimal millimetres, so comparing them needs an explicit conversion under Option
        ' Strict.
        Return DirectCast(p_Garleren, PVscout.Gestellsystem.Welvotia.Garleren).LaengeModulOhneRahmen_mm
    End Function

    Friend Function GarlerenBreiteModulOhneRahmen(ByVal p_Garleren As Object) As Double
        Return DirectCast(p_Garleren, PVscout.Gestellsystem.Welvotia.Garleren).BreiteModulOhneRahmen_mm
    End Function

    ''' <summary>
    ''' Drawing dimensions are read through the drawing interface IPVModul. That is a different cast
    ''' target from the Galnelio.Artikel.PVModul class the mounting-system setters below expect.
    ''' </summary>
    Friend Function ZeichnungsModulBreite(ByVal p_Modul As Object) As Decimal
        Return DirectCast(p_Modul, Galnelio.Interface.Zeichnung.IPVModul).Breite_mm
    End Function

    Friend Function ZeichnungsModulLaenge(ByVal p_Modul As Object) As Decimal
        Return DirectCast(p_Modul, Galnelio.Interface.Zeichnung.IPVModul).Laenge_mm
    End Function

    ''' <summary>
    ''' Each mounting-system setter from here on casts to its own family's base class, so an object
    ''' from another family throws InvalidCastException. The module must be a
    ''' Galnelio.Artikel.PVModul.
    ''' </summary>
    Friend Sub GestellsystemModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.BasisGestellsystem).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    ''' <summary>
    ''' The target here is Calnovia.BasisGestellsystem. EloxierteKlemmenVerwendenSetzen casts to
    ''' Calnovia.BasisGestellCalnovia instead, so one object fits both only if its class derives
    ''' from both casts.
    ''' </summary>
    Friend Sub CalnoviaGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    ''' <summary>
    ''' Reads back through the same Calnovia.BasisGestellsystem cast as CalnoviaGestellModulSetzen,
    ''' so an object accepted by one is accepted by the other.
    ''' </summary>
    Friend Function CalnoviaGestellModul(ByVal p_Gestell As Object) As Object
        Return DirectCast(p_Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Modul
    End Function

    Friend Sub RallaTixGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub GarlerenModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.Welvotia.Garleren).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub LanvotraGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub MiveTroGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.MiveTro.BasisGestellMiveTro).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub IxratecGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub WelvinexGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.welvinex.BasisGestellWelvinex).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub SelraRioGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Function SelraRioGestellModul(ByVal p_Gestell As Object) As Object
        Return DirectCast(p_Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).Modul
    End Function

    Friend Sub ObrotorGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    ''' <summary>
    ''' PVscout.BaseGestellsystem.Obrotor is a different type from
    ''' Gestellsystem.Obrotor.BasisGestellObrotor. Use the setter that matches the object's
    ''' actual class.
    ''' </summary>
    Friend Sub ObrotorBasisModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.BaseGestellsystem.Obrotor).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub MinovioGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.Minovio.BasisGestellMinovio).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    ''' <summary>
    ''' This setter casts to Renvotro.Gestellsystem.Basis, outside the PVscout.Gestellsystem
    ''' namespace used by the other families.
    ''' </summary>
    Friend Sub RenvotroGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, Renvotro.Gestellsystem.Basis).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub ZenlalioGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    Friend Sub ElmeniaGestellModulSetzen(ByVal p_Gestell As Object, ByVal p_Modul As Object)
        DirectCast(p_Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).Modul = DirectCast(p_Modul, Galnelio.Artikel.PVModul)
    End Sub

    ''' <summary>
    ''' Only the colour test runs here. Nothing in this module ties its result to
    ''' EloxierteKlemmenVerwendenSetzen, which takes its flag exactly as given.
    ''' </summary>
    Friend Function PVModulIstSchwarz(ByVal p_Modul As Object) As Boolean
        Return istPVModulSchwarz(DirectCast(p_Modul, Galnelio.Artikel.PVModul))
    End Function

    Friend Sub EloxierteKlemmenVerwendenSetzen(ByVal p_Gestell As Object, ByVal value As Boolean)
        DirectCast(p_Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).EloxierteKlemmenVerwenden = value
    End Sub

    ''' <summary>
    ''' p_Modul must implement the drawing interface IPVModul, and the flag is passed to UpdateModul
    ''' unchanged.
    ''' </summary>
    Friend Sub DachModulAktualisieren(ByVal p_Dach As Object, ByVal p_Modul As Object, ByVal p_Wert As Boolean)
        DirectCast(p_Dach, Galnelio.Dachzeichnung.UserRoofComplete).UpdateModul(DirectCast(p_Modul, Galnelio.Interface.Zeichnung.IPVModul), p_Wert)
    End Sub

    ''' <summary>
    ''' Works on the roof element collection, which is a different object from the UserRoofComplete
    ''' that DachModulAktualisieren updates.
    ''' </summary>
    Friend Sub DachAktualisieren(ByVal p_Elemente As Object)
        DirectCast(p_Elemente, Galnelio.Dachzeichnung.RoofElemente).UpdateRoof()
    End Sub

    ''' <summary>
    ''' CInt on an Object converts at runtime with banker's rounding: 2.5 gives 2, 3.5 gives 4, the
    ''' string "12" gives 12 and Nothing gives 0. A non-numeric string or a value outside the
    ''' Integer range throws.
    ''' </summary>
    Friend Function InGanzzahl(ByVal p_Wert As Object) As Integer
        Return CInt(p_Wert)
    End Function

    ''' <summary>
    ''' List.ToArray copies the elements into a new PVModul() array, the shape SchreibeWerteAufrufen
    ''' expects, so later changes to the list do not reach that array.
    ''' </summary>
    Friend Function PVModulListeAlsArray(ByVal p_Liste As Object) As Object
        Return DirectCast(p_Liste, List(Of Galnelio.Artikel.PVModul)).ToArray()
    End Function

    ''' <summary>
    ''' Invokes the delegate synchronously on the calling thread. Both module arguments must be
    ''' PVModul() arrays at runtime, and the filter, filter list and name are cast, not converted.
    ''' </summary>
    Friend Sub SchreibeWerteAufrufen(ByVal p_Delegat As Object, ByVal p_Filter As Object, ByVal p_Module As Object, ByVal p_GefilterteModule As Object, ByVal p_FilterListe As Object, ByVal p_useFilterPVModule As Boolean, ByVal p_Name As Object)
        DirectCast(p_Delegat, GUI.PVGenerator.UserFilterPVModule.schreibeWerte).Invoke(DirectCast(p_Filter, Galnelio.PVGenerator.FilterPVModule), DirectCast(p_Module, Galnelio.Artikel.PVModul()), DirectCast(p_GefilterteModule, Galnelio.Artikel.PVModul()), DirectCast(p_FilterListe, Galnelio.PVGenerator.FilterPVModulListe), p_useFilterPVModule, DirectCast(p_Name, String))
    End Sub

    Friend Function EinstellungDefaultPVFilterVerwenden(ByVal p_Settings As Object) As Boolean
        Return DirectCast(p_Settings, Galnelio.Settings).DefaultPVFilterVerwenden
    End Function

    Friend Function EinstellungDefaultPVFilterName(ByVal p_Settings As Object) As Object
        Return DirectCast(p_Settings, Galnelio.Settings).DefaultPVFilterName
    End Function

    Friend Sub PVModuleFilterAufGuiSchreibenAufrufen(ByVal p_Filter As Object, ByVal p_Gui As Object)
        PVModuleFilterAufGuiSchreiben(p_Filter, p_Gui)
    End Sub

    Friend Sub SelektierePVModulAufrufen(ByVal p_Delegat As Object, ByVal p_Modul As Object)
        DirectCast(p_Delegat, UserAuswahlModul.selektierePVModul).Invoke(DirectCast(p_Modul, Galnelio.Artikel.PVModul))
    End Sub

    Friend Function EinstellungDefaultPVM(ByVal p_Settings As Object) As Object
        Return DirectCast(p_Settings, Galnelio.Settings).DefaultPVM
    End Function

    ''' <summary>
    ''' Returns the project's inverter filter as Object. ProjektFilterWechselrichterSetzen replaces
    ''' it, and its argument must be a FilterWechselrichter.
    ''' </summary>
    Friend Function ProjektFilterWechselrichter(ByVal p_Projekt As Object) As Object
        Return DirectCast(p_Projekt, Projekt).FilterWechselrichter
    End Function

    Friend Function EinstellungDefaultWRFilterVerwenden(ByVal p_Settings As Object) As Boolean
        Return DirectCast(p_Settings, Galnelio.Settings).DefaultWRFilterVerwenden
    End Function

    Friend Function EinstellungDefaultWRFilterName(ByVal p_Settings As Object) As Object
        Return DirectCast(p_Settings, Galnelio.Settings).DefaultWRFilterName
    End Function

    Friend Sub ProjektFilterWechselrichterSetzen(ByVal p_Projekt As Object, ByVal p_Filter As Object)
        DirectCast(p_Projekt, Projekt).FilterWechselrichter = DirectCast(p_Filter, Galnelio.PVGenerator.FilterWechselrichter)
    End Sub

    ''' <summary>
    ''' The project and the inverter filter each hold their own CosPhi value. This setter and
    ''' FilterLeistungsfaktorSetzen each write only their own object, so keeping both equal takes
    ''' two calls.
    ''' </summary>
    Friend Sub ProjektLeistungsfaktorSetzen(ByVal p_Projekt As Object, ByVal value As Decimal)
        DirectCast(p_Projekt, Projekt).Leistungsfaktor_CosPhi = value
    End Sub

    Friend Sub FilterLeistungsfaktorSetzen(ByVal p_Filter As Object, ByVal value As Decimal)
        DirectCast(p_Filter, Galnelio.PVGenerator.FilterWechselrichter).Leistungsfaktor_CosPhi = value
    End Sub

    Friend Function ProjektLeistungsfaktor(ByVal p_Projekt As Object) As Decimal
        Return DirectCast(p_Projekt, Projekt).Leistungsfaktor_CosPhi
    End Function

    Friend Function WechselrichterAusDBAbrufen(ByVal p_Name As Object) As Object
        Return getWechselrichterAusDB(DirectCast(p_Name, String))
    End Function

    ''' <summary>
    ''' UseWaitCursor also applies to the control's child controls, so setting it on a form covers
    ''' everything inside it.
    ''' </summary>
    Friend Sub WarteCursorSetzen(ByVal p_Control As Object, ByVal p_Wert As Boolean)
        DirectCast(p_Control, System.Windows.Forms.Control).UseWaitCursor = p_Wert
    End Sub

    Friend Sub AuslegungBerechnenStoppen()
        stopAuslegungBerechnen()
    End Sub

    ''' <summary>
    ''' Returns the module field that AuslegungsBackgroundWorkerSetzen writes, so callers see
    ''' whichever worker was stored last.
    ''' </summary>
    Friend Function AuslegungsBackgroundWorker() As Object
        Return m_auslegungsBackgroundWorker
    End Function

    ''' <summary>
    ''' CancelAsync only sets CancellationPending, and the DoWork handler has to check it to stop.
    ''' The call throws InvalidOperationException if the worker's WorkerSupportsCancellation is
    ''' False.
    ''' </summary>
    Friend Sub BackgroundWorkerAbbrechen(ByVal p_Worker As Object)
        DirectCast(p_Worker, System.ComponentModel.BackgroundWorker).CancelAsync()
    End Sub

    ''' <summary>
    ''' RemoveHandler detaches only a delegate equal to one that was added, meaning the same method
    ''' on the same target. Removing one that is not attached does nothing; the same applies to
    ''' RunWorkerCompletedHandlerEntfernen.
    ''' </summary>
    Friend Sub DoWorkHandlerEntfernen(ByVal p_Worker As Object, ByVal p_Handler As Object)
        RemoveHandler DirectCast(p_Worker, System.ComponentModel.BackgroundWorker).DoWork, DirectCast(p_Handler, System.ComponentModel.DoWorkEventHandler)
    End Sub

    Friend Sub RunWorkerCompletedHandlerEntfernen(ByVal p_Worker As Object, ByVal p_Handler As Object)
        RemoveHandler DirectCast(p_Worker, System.ComponentModel.BackgroundWorker).RunWorkerCompleted, DirectCast(p_Handler, System.ComponentModel.RunWorkerCompletedEventHandler)
    End Sub

    ''' <summary>
    ''' Overwrites the shared field without cancelling or unhooking the previous worker. That worker
    ''' can be reached through AuslegungsBackgroundWorker only before this call.
    ''' </summary>
    Friend Sub AuslegungsBackgroundWorkerSetzen(ByVal p_Worker As Object)
        m_auslegungsBackgroundWorker = DirectCast(p_Worker, System.ComponentModel.BackgroundWorker)
    End Sub

    ''' <summary>
    ''' Each inverter-family check from here down casts to PVscout.Artikel.Wechselrichter and
    ''' forwards to its own classifier. An object of another class therefore throws
    ''' InvalidCastException rather than returning False.
    ''' </summary>
    Friend Function WechselrichterIstKacoTL3(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKacoTL3Wechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoTR3(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOTR3Wechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoTL3M(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOTL3MWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoTL3XL(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOTL3XLWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoXPHV(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOXPHVWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoXPHVTL(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOXPHVTLWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoMWStation(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOMWSTATIONWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoPOW(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOPOWWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoKWStation(ByVal p_Wechselrichter As Object) As Boolean
        Return IstKACOKWSTATIONWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

    Friend Function WechselrichterIstKacoSUP(ByVal p_Wechselrichter As Object) As Boolean
        Return IsKACOSUPWechselrichter(DirectCast(p_Wechselrichter, PVscout.Artikel.Wechselrichter))
    End Function

#End Region

End Module
