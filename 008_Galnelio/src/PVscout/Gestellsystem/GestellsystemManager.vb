' Keeps a fixed catalogue of mounting-system types, each with a display name, manufacturer,
' allowed roof types, allowed coverings and calculation mode, built once by the shared constructor
' and held in shared fields. Query methods filter one ordered catalogue list by roof type,
' covering and manufacturer, and turn the matches into distinct manufacturers or fresh, unbuilt
' mounting objects. getGestellsystemTyp works the other way and maps a live mounting object to its
' catalogue entry by runtime type. getDefaultGestellsystem creates a LANDANEX object and passes it
' to erzeugeGestellsystem, which reads the manufacturer back through getGestellsystemTyp and
' builds the concrete system from drawing data.
Imports PVscout.Typ
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports PVscout.BaseGestellsystem
Imports Galnelio.[Interface].Gestellsystem
Imports Galnelio.Artikel.Typ
Imports Galnelio.Artikel.Datenbank
Imports Galnelio.Standort
Imports Galnelio.Typ.Konstruktionsauslegung
Imports PVscout.Dachzeichnung


Namespace PVscout.Gestellsystem
    ''' <summary>
    ''' Has only shared members and keeps no per-instance state. All lookups work on the catalogue
    ''' fields below, and the shared constructor fills them before any member of the class is first
    ''' used.
    ''' </summary>
    Public Class GestellsystemManager


#Region "Felder"

        ''' <summary>
        ''' The six sloped roof types. Most pitched-roof catalogue entries get this list, so a query
        ''' for any of these roof types can match them. DREIECKDACH appears here but not in the
        ''' Obrotor Mach 1 list.
        ''' </summary>
        Private Shared alleSchraegdaecher As List(Of Dachart)
        ''' <summary>
        ''' A one-item list, so the flat-roof entries that receive it match only when the queried
        ''' roof type is FLACHDACH.
        ''' </summary>
        Private Shared alleFlachdaecher As List(Of Dachart)
        Private Shared alleDaecherObrotorMach1 As List(Of Dachart)
        Private Shared SchraegdaecherWelvotia As List(Of Dachart)
        ''' <summary>
        ''' Holds only FASSADE. Because the field is private, the only entry here that receives it
        ''' is MINOVIO_FASSADE, so no other entry matches a facade query.
        ''' </summary>
        Private Shared Fassade As List(Of Dachart)

        ''' <summary>
        ''' These entries are assigned only in the shared constructor within this class. Every query
        ''' method here returns them straight from these fields, and getGestellsystemTyp returns
        ''' exactly one of them for each recognised mounting object.
        ''' </summary>
        Public Shared GALNELIO_EINLAGIG As Gestellsystemtyp
        Public Shared GALNELIO_AUFSTAENDERUNG As Gestellsystemtyp
        Public Shared CALNOVIA_EINLAGIG As Gestellsystemtyp
        Public Shared CALNOVIA_ZWEILAGIG As Gestellsystemtyp
        Public Shared CALNOVIA_AUFSTAENDERUNG As Gestellsystemtyp
        Public Shared CALNOVIA_ALUGRID As Gestellsystemtyp
        Public Shared CALNOVIA_ALUGRID_PLUS As Gestellsystemtyp
        Public Shared CALNOVIA_ALUGRID_100 As Gestellsystemtyp
        Public Shared CALNOVIA_ALUGRID_100_PLUS As Gestellsystemtyp
        Public Shared CALNOVIA_SINGLEFIX As Gestellsystemtyp
        Public Shared CALNOVIA_FIXZ As Gestellsystemtyp
        Public Shared RALLATIX_EINLAGIG As Gestellsystemtyp
        Public Shared RALLATIX_ZWEILAGIG As Gestellsystemtyp
        Public Shared RALLATIX_EINLEGE As Gestellsystemtyp
        Public Shared VELTEREX_VARIOSOLE As Gestellsystemtyp
        Public Shared VELTEREX_METASOLE As Gestellsystemtyp
        Public Shared VELTEREX_CONSOLE As Gestellsystemtyp
        Public Shared WELVOTIA_GARLEREN As Gestellsystemtyp
        Public Shared LANNELIA_EINLAGIG As Gestellsystemtyp
        Public Shared LANNELIA_ZWEILAGIG As Gestellsystemtyp
        Public Shared LANVOTRA_EINLAGIG As Gestellsystemtyp
        Public Shared LANVOTRA_ZWEILAGIG As Gestellsystemtyp
        Public Shared LANVOTRA_PLAN As Gestellsystemtyp
        Public Shared MiveTro_EINLAGIG As Gestellsystemtyp
        Public Shared MiveTro_ZWEILAGIG As Gestellsystemtyp
        Public Shared MiveTro_AUFSTAENDERUNG As Gestellsystemtyp
        Public Shared MiveTro_AUFSTAENDERUNG_OSTWEST As Gestellsystemtyp
        Public Shared IXRATEC_RELAY_EINLAGIG As Gestellsystemtyp
        Public Shared IXRATEC_REDUCE_EINLAGIG_TRAPEZ As Gestellsystemtyp
        Public Shared IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ As Gestellsystemtyp
        Public Shared IXRATEC_REJECTBA_AUFSTAENDERUNG As Gestellsystemtyp
        Public Shared IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST As Gestellsystemtyp
        Public Shared WELVINEX_SEWAFIX As Gestellsystemtyp
        Public Shared WELVINEX_WASEFIX As Gestellsystemtyp
        Public Shared SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST As Gestellsystemtyp
        Public Shared OBROTOR_MACH1_AUFSTAENDERUNG As Gestellsystemtyp
        Public Shared OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST As Gestellsystemtyp
        Public Shared OBROTOR_TRAPEZ_HF As Gestellsystemtyp
        Public Shared OBROTOR_TRAPEZ_QF As Gestellsystemtyp
        Public Shared MINOVIO_FASSADE As Gestellsystemtyp
        Public Shared FENRIMEX_SUNFIX_SINGLE As Gestellsystemtyp
        Public Shared FENRIMEX_SUNFIX_DOUBLE As Gestellsystemtyp
        Public Shared FENRIMEX_SUNFIX_AERO As Gestellsystemtyp
        Public Shared FENRIMEX_SUNFIX_AERO_DUO As Gestellsystemtyp
        Public Shared RENVOTRO_EINLAGIG As Gestellsystemtyp
        Public Shared RENVOTRO_ZWEILAGIG As Gestellsystemtyp
        Public Shared RENVOTRO_EINLAGIG_CHRONOS As Gestellsystemtyp
        Public Shared RENVOTRO_ZWEILAGIG_CHRONOS As Gestellsystemtyp
        Public Shared RENVOTRO_SUED As Gestellsystemtyp
        Public Shared RENVOTRO_OSTWEST As Gestellsystemtyp
        Public Shared RENVOTRO_EINLAGIG_TRAPEZ As Gestellsystemtyp
        Public Shared RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS As Gestellsystemtyp
        Public Shared LANDANEX_EINLEGE_EINLAGIG As Gestellsystemtyp
        Public Shared LANDANEX_EINLEGE_ZWEILAGIG As Gestellsystemtyp
        Public Shared LANDANEX_KLEMMEN_ZWEILAGIG As Gestellsystemtyp
        Public Shared LANDANEX_KLEMMEN_EINLAGIG As Gestellsystemtyp
        Public Shared LANDANEX_SUED As Gestellsystemtyp
        Public Shared LANDANEX_OSTWEST As Gestellsystemtyp
        Public Shared ZENLALIO_EINLAGIG As Gestellsystemtyp
        Public Shared ZENLALIO_ZWEILAGIG As Gestellsystemtyp
        Public Shared ZENLALIO_TRFIX_EINLAGIG_TRAPEZ As Gestellsystemtyp
        Public Shared ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG As Gestellsystemtyp
        Public Shared ZENLALIO_TRICFBOX_SUED As Gestellsystemtyp
        Public Shared ZENLALIO_TRICFBOX_OSTWEST As Gestellsystemtyp
        Public Shared ZENLALIO_TRICDUO_SUED10 As Gestellsystemtyp
        Public Shared ZENLALIO_TRICDUO_SUED18 As Gestellsystemtyp
        Public Shared ZENLALIO_TRICDUO_OSTWEST As Gestellsystemtyp
        Public Shared ELMENIA_EINLAGIG As Gestellsystemtyp
        Public Shared ELMENIA_ZWEILAGIG As Gestellsystemtyp
        Public Shared ELMENIA_EINLAGIG_TRAPEZ As Gestellsystemtyp
        Public Shared ELMENIA_AUFSTAENDERUNG_SUED As Gestellsystemtyp

#End Region


#Region "Gestellsystem Klassen erzeugen"


        ''' <summary>
        ''' Runs once, before the first use of any shared member. The roof-type lists must be built
        ''' before the entries because they are passed to each Gestellsystemtyp constructor. If the
        ''' order were swapped, Nothing would be passed and the filter in getMoeglicheTypen would
        ''' fail on those entries.
        ''' </summary>
        Shared Sub New()
            alleSchraegdaecher = New List(Of Dachart) From {
                        Dachart.DREIECKDACH,
                        Dachart.KRUEPPELWALMDACH,
                        Dachart.PULTDACH,
                        Dachart.SATTELDACH,
                        Dachart.SCHLEPPDACH,
                        Dachart.WALMDACH}
            alleFlachdaecher = New List(Of Dachart) From {
                        Dachart.FLACHDACH}
            ' Flat roof plus the sloped types except DREIECKDACH. These are the roof types offered
            ' for the two Obrotor Mach 1 entries.
            alleDaecherObrotorMach1 = New List(Of Dachart) From {
                        Dachart.FLACHDACH,
                        Dachart.KRUEPPELWALMDACH,
                        Dachart.PULTDACH,
                        Dachart.SATTELDACH,
                        Dachart.SCHLEPPDACH,
                        Dachart.WALMDACH}

            SchraegdaecherWelvotia = New List(Of Dachart) From {
                        Dachart.PULTDACH,
                        Dachart.SATTELDACH}


            Fassade = New List(Of Dachart) From {
                        Dachart.FASSADE}

            ' Each entry holds a display name, manufacturer, roof types, coverings and calculation
            ' mode. Most use StatischesModulfeld. The Galnelio and Calnovia elevations use
            ' AufstaenderungBerechnenAlt, and Velterex Variosole and Metasole use
            ' ExterneDLLVelterex. Velterex Console, Minovio and the SunFix entries use unbekannt.
            GALNELIO_EINLAGIG = New Gestellsystemtyp("Galnelio Einlagig", Hersteller.Galnelio, alleSchraegdaecher,
                                                          PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            GALNELIO_AUFSTAENDERUNG = New Gestellsystemtyp("Galnelio Aufständerung", Hersteller.Galnelio, alleFlachdaecher,
                                                                PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.AufstaenderungBerechnenAlt)
            CALNOVIA_EINLAGIG = New Gestellsystemtyp("Calnovia Einlagig", Hersteller.Calnovia, alleSchraegdaecher,
                                                      PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            CALNOVIA_ZWEILAGIG = New Gestellsystemtyp("Calnovia Zweilagig", Hersteller.Calnovia, alleSchraegdaecher,
                                                       PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            CALNOVIA_AUFSTAENDERUNG = New Gestellsystemtyp("Calnovia Aufständerung", Hersteller.Calnovia, alleFlachdaecher,
                                                            PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.AufstaenderungBerechnenAlt)
            CALNOVIA_ALUGRID = New Gestellsystemtyp("Calnovia AluGrid", Hersteller.Calnovia, alleFlachdaecher,
                                                     PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            CALNOVIA_ALUGRID_PLUS = New Gestellsystemtyp("Calnovia AluGrid Plus", Hersteller.Calnovia, alleFlachdaecher,
                                                          PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            CALNOVIA_ALUGRID_100 = New Gestellsystemtyp("Calnovia AluGrid 100", Hersteller.Calnovia, alleFlachdaecher,
                                                         PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            CALNOVIA_ALUGRID_100_PLUS = New Gestellsystemtyp("Calnovia AluGrid 100 Plus", Hersteller.Calnovia, alleFlachdaecher,
                                                              PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            ' Gets a one-item covering list instead of a shared one. getMoeglicheTypen therefore
            ' offers SingleFix only for TRAPEZBLECH. For example, SATTELDACH with TRAPEZBLECH
            ' matches, while SATTELDACH with any covering other than TRAPEZBLECH does not.
            CALNOVIA_SINGLEFIX = New Gestellsystemtyp("SingleFix", Hersteller.Calnovia, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)
            CALNOVIA_FIXZ = New Gestellsystemtyp("Calnovia Fix Z", Hersteller.Calnovia, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)

            RALLATIX_EINLAGIG = New Gestellsystemtyp("RallaTix Einlagig", Hersteller.rallatix, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            RALLATIX_ZWEILAGIG = New Gestellsystemtyp("RallaTix Zweilagig", Hersteller.rallatix, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            RALLATIX_EINLEGE = New Gestellsystemtyp("RallaTix EinlegeSystem", Hersteller.rallatix, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)

            VELTEREX_VARIOSOLE = New Gestellsystemtyp("Velterex Variosole", Hersteller.Velterex, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.ExterneDLLVelterex)
            VELTEREX_METASOLE = New Gestellsystemtyp("Velterex Metasole", Hersteller.Velterex, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.ExterneDLLVelterex)
            VELTEREX_CONSOLE = New Gestellsystemtyp("Velterex Console", Hersteller.Velterex, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.unbekannt)


            WELVOTIA_GARLEREN = New Gestellsystemtyp("Garleren", Hersteller.Welvotia, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)

            ' LANNELIA and Ixratec Relay use their own covering lists instead of the shared sloped-roof
            ' list.
            LANNELIA_EINLAGIG = New Gestellsystemtyp("LANNELIA Einlagig", Hersteller.LANNELIA, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdachLANNELIA, BerechnungsModus.StatischesModulfeld)
            LANNELIA_ZWEILAGIG = New Gestellsystemtyp("LANNELIA Zweilagig", Hersteller.LANNELIA, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdachLANNELIA, BerechnungsModus.StatischesModulfeld)

            LANVOTRA_EINLAGIG = New Gestellsystemtyp("Lanvotra Einlagig", Hersteller.Lanvotra, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            LANVOTRA_ZWEILAGIG = New Gestellsystemtyp("Lanvotra Zweilagig", Hersteller.Lanvotra, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            ' Like SingleFix, it is limited to TRAPEZBLECH by its own one-item list. It is still
            ' offered on every sloped roof type in alleSchraegdaecher.
            LANVOTRA_PLAN = New Gestellsystemtyp("Lanvotra Planklemme", Hersteller.Lanvotra, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)

            MiveTro_EINLAGIG = New Gestellsystemtyp("MiveTro Einlagig", Hersteller.MiveTro, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            MiveTro_ZWEILAGIG = New Gestellsystemtyp("MiveTro Zweilagig", Hersteller.MiveTro, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            MiveTro_AUFSTAENDERUNG = New Gestellsystemtyp("MiveTro Aufständerung", Hersteller.MiveTro, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            MiveTro_AUFSTAENDERUNG_OSTWEST = New Gestellsystemtyp("MiveTro Aufständerung", Hersteller.MiveTro, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)

            IXRATEC_RELAY_EINLAGIG = New Gestellsystemtyp("Ixratec Relay Einlagig", Hersteller.IXRATEC, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdachIXRATEC, BerechnungsModus.StatischesModulfeld)
            ' Both Reduce entries share roof and covering lists. getGestellsystemTyp tells them
            ' apart only by the rail type of a ReDuceEinlagigTrapez system, not by a separate
            ' system class.
            IXRATEC_REDUCE_EINLAGIG_TRAPEZ = New Gestellsystemtyp("Ixratec Reduce Einlagig Trapez", Hersteller.IXRATEC, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)
            IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ = New Gestellsystemtyp("Ixratec Reduce Stick Einlagig Trapez", Hersteller.IXRATEC, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)
            IXRATEC_REJECTBA_AUFSTAENDERUNG = New Gestellsystemtyp("Ixratec ReJect BA", Hersteller.IXRATEC, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST = New Gestellsystemtyp("Ixratec ReLight XB", Hersteller.IXRATEC, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)

            WELVINEX_SEWAFIX = New Gestellsystemtyp("Welvinex Sewafix", Hersteller.welvinex, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            WELVINEX_WASEFIX = New Gestellsystemtyp("Welvinex Wasefix", Hersteller.welvinex, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)

            SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST = New Gestellsystemtyp("Miralux3 Aufständerung", Hersteller.SelraRio, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)

            OBROTOR_MACH1_AUFSTAENDERUNG = New Gestellsystemtyp("Obrotor Mach 1", Hersteller.Obrotor, alleDaecherObrotorMach1, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdachObrotor, BerechnungsModus.StatischesModulfeld)
            OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST = New Gestellsystemtyp("Obrotor Mach 1 Fast West", Hersteller.Obrotor, alleDaecherObrotorMach1, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdachObrotor, BerechnungsModus.StatischesModulfeld)
            ' HF and QF take identical arguments apart from the display name. getGestellsystemTyp
            ' separates them through the ist_Trapez_HF flag of the Obrotor Trapez system.
            OBROTOR_TRAPEZ_HF = New Gestellsystemtyp("Obrotor Trapez LL", Hersteller.Obrotor, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)
            OBROTOR_TRAPEZ_QF = New Gestellsystemtyp("Obrotor Trapez QF", Hersteller.Obrotor, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)

            ' getGestellsystemTyp returns this entry for every Minovio object, whatever its
            ' IGestellsystem holds.
            MINOVIO_FASSADE = New Gestellsystemtyp("Minovio Fassade", Hersteller.Minovio, Fassade, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFassade, BerechnungsModus.unbekannt)

            FENRIMEX_SUNFIX_SINGLE = New Gestellsystemtyp("SunFix Single", Hersteller.Fenrimex, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.unbekannt)
            FENRIMEX_SUNFIX_DOUBLE = New Gestellsystemtyp("SunFix Double", Hersteller.Fenrimex, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.unbekannt)
            FENRIMEX_SUNFIX_AERO = New Gestellsystemtyp("SunFix Aero", Hersteller.Fenrimex, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.unbekannt)
            FENRIMEX_SUNFIX_AERO_DUO = New Gestellsystemtyp("SunFix Aero Duo", Hersteller.Fenrimex, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.unbekannt)

            RENVOTRO_EINLAGIG = New Gestellsystemtyp("Renvotro Einlagig", Hersteller.Renvotro, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            RENVOTRO_ZWEILAGIG = New Gestellsystemtyp("Renvotro Zweilagig", Hersteller.Renvotro, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            ' The CHRONOS pair allows only three coverings. SATTELDACH with BIBERSCHWANZ matches
            ' both, while SATTELDACH with TRAPEZBLECH matches neither and goes to the Trapez
            ' entries further down.
            RENVOTRO_EINLAGIG_CHRONOS = New Gestellsystemtyp("Renvotro Einlagig CHRONOS", Hersteller.Renvotro, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.WELLETERNIT}, BerechnungsModus.StatischesModulfeld)
            RENVOTRO_ZWEILAGIG_CHRONOS = New Gestellsystemtyp("Renvotro Zweilagig CHRONOS", Hersteller.Renvotro, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Galnelio.Typ.Dacheindeckung.WELLETERNIT}, BerechnungsModus.StatischesModulfeld)
            RENVOTRO_SUED = New Gestellsystemtyp("Renvotro Süd", Hersteller.Renvotro, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            RENVOTRO_OSTWEST = New Gestellsystemtyp("Renvotro Ost-West", Hersteller.Renvotro, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)

            RENVOTRO_EINLAGIG_TRAPEZ = New Gestellsystemtyp("Renvotro Einlagig Trapez", Hersteller.Renvotro, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)
            ' Identical to the plain Trapez entry apart from the name. getGestellsystemTyp picks
            ' between the two through the istChronos flag of an EinlagigTrapez system.
            RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS = New Gestellsystemtyp("Renvotro Einlagig Trapez CHRONOS", Hersteller.Renvotro, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)


            LANDANEX_EINLEGE_EINLAGIG = New Gestellsystemtyp("Landanex Einlegeklemmsystem Einlagig", Hersteller.LANDANEX, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            LANDANEX_EINLEGE_ZWEILAGIG = New Gestellsystemtyp("Landanex Einlegeklemmsystem Zweilagig", Hersteller.LANDANEX, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            LANDANEX_KLEMMEN_ZWEILAGIG = New Gestellsystemtyp("Landanex Klemmen Zweilagig", Hersteller.LANDANEX, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            LANDANEX_KLEMMEN_EINLAGIG = New Gestellsystemtyp("Landanex Klemmen Einlagig", Hersteller.LANDANEX, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            LANDANEX_SUED = New Gestellsystemtyp("Landanex Klemmen Südständerung", Hersteller.LANDANEX, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            LANDANEX_OSTWEST = New Gestellsystemtyp("Landanex Klemmen Ost/West", Hersteller.LANDANEX, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)


            ZENLALIO_EINLAGIG = New Gestellsystemtyp("Zenlalio Einlagig", Hersteller.Zenlalio, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            ZENLALIO_ZWEILAGIG = New Gestellsystemtyp("Zenlalio Zweilagig", Hersteller.Zenlalio, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            ZENLALIO_TRFIX_EINLAGIG_TRAPEZ = New Gestellsystemtyp("Zenlalio TRFix Einlagig Trapez", Hersteller.Zenlalio, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)
            ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG = New Gestellsystemtyp("Zenlalio TRFix Einlagig Trapez Lang", Hersteller.Zenlalio, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)

            ZENLALIO_TRICFBOX_SUED = New Gestellsystemtyp("Zenlalio TRICFbox Süd", Hersteller.Zenlalio, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            ZENLALIO_TRICFBOX_OSTWEST = New Gestellsystemtyp("Zenlalio TRICFbox Ost-West", Hersteller.Zenlalio, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            ' Sued10 and Sued18 share one system class. getGestellsystemTyp chooses between them
            ' by Aufstaenderungswinkel_Grad, 10 or 18.
            ZENLALIO_TRICDUO_SUED10 = New Gestellsystemtyp("Zenlalio TRICFduo Süd 10°", Hersteller.Zenlalio, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            ZENLALIO_TRICDUO_SUED18 = New Gestellsystemtyp("Zenlalio TRICFduo Süd 18°", Hersteller.Zenlalio, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
            ZENLALIO_TRICDUO_OSTWEST = New Gestellsystemtyp("Zenlalio TRICFduo Ost-West", Hersteller.Zenlalio, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)

            ELMENIA_EINLAGIG = New Gestellsystemtyp("Elmenia Einlagig", Hersteller.elmenia, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            ELMENIA_ZWEILAGIG = New Gestellsystemtyp("Elmenia Zweilagig", Hersteller.elmenia, alleSchraegdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach, BerechnungsModus.StatischesModulfeld)
            ELMENIA_EINLAGIG_TRAPEZ = New Gestellsystemtyp("Elmenia Einlagig Trapez", Hersteller.elmenia, alleSchraegdaecher, New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.TRAPEZBLECH}, BerechnungsModus.StatischesModulfeld)
            ELMENIA_AUFSTAENDERUNG_SUED = New Gestellsystemtyp("Elmenia Aufständerung Süd", Hersteller.elmenia, alleFlachdaecher, PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach, BerechnungsModus.StatischesModulfeld)
        End Sub
#End Region


        ''' <summary>
        ''' Gibt Liste aller möglichen Hersteller aus getMoeglicheTypen zurück
        ''' </summary>
        ''' <param name="p_Dachart"></param>
        ''' <param name="p_Eindeckung"></param>
        Public Shared Function getMoeglicheHersteller(ByVal p_Dachart As Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung) As List(Of Hersteller)
            ' Builds the distinct manufacturers of the matching types in order of first
            ' appearance. Because the catalogue list starts with the six LANDANEX entries,
            ' LANDANEX comes first whenever any of them matches. A roof and covering that no type
            ' accepts give an empty list, not an exception.
            getMoeglicheHersteller = New List(Of Hersteller)
            For Each item As Gestellsystemtyp In getMoeglicheTypen(p_Dachart, p_Eindeckung)
                ' Several types share one manufacturer. For example, a flat roof can match several
                ' Zenlalio elevation entries, so this check keeps Hersteller.Zenlalio to a single
                ' item.
                If Not getMoeglicheHersteller.Contains(item.Hersteller) Then
                    getMoeglicheHersteller.Add(item.Hersteller)
                End If
            Next
        End Function

        ''' <summary>
        ''' Gibt Liste aller möglichen Hersteller aus getMoeglicheTypen zurück
        ''' </summary>
        Public Shared Function getMoeglicheHersteller() As List(Of Hersteller)
            ' Takes the whole catalogue without filtering. The result is the fifteen manufacturers
            ' present there, plus Hersteller.Welvotia when Garleren modules are found. Minovio and
            ' Fenrimex never appear, because their entries are not in the catalogue list.
            getMoeglicheHersteller = New List(Of Hersteller)
            For Each item As Gestellsystemtyp In getMoeglicheTypen()
                If Not getMoeglicheHersteller.Contains(item.Hersteller) Then
                    getMoeglicheHersteller.Add(item.Hersteller)
                End If
            Next
        End Function

        ''' <summary>
        ''' Gibt Liste der möglichen Gestellsystemtypen für die angegebene Dachart und Eindeckung zurück
        ''' </summary>
        ''' <param name="p_Dachart"></param>
        ''' <param name="p_Eindeckung"></param>
        Private Shared Function getMoeglicheTypen(ByVal p_Dachart As Object, ByVal p_Eindeckung As Object) As List(Of Gestellsystemtyp)
            ' Parameters are typed Object, so erzeugeGestellsystem can pass late-bound values read
            ' from its Object drawing data. A type is kept only if its roof list and its covering
            ' list both contain the given values. The order of the result follows the order of the
            ' catalogue.
            getMoeglicheTypen = New List(Of Gestellsystemtyp)
            ' Each call rebuilds the catalogue list, so the Garleren database check runs again
            ' every time this filter is used.
            For Each moeglicherGestellsystemTyp As Gestellsystemtyp In getMoeglicheTypen()
                ' AndAlso skips the covering test once the roof type fails. For example,
                ' DREIECKDACH rules out both Obrotor Mach 1 entries here whatever the covering is.
                If moeglicherGestellsystemTyp.MoeglicheDacharten.Contains(p_Dachart) AndAlso moeglicherGestellsystemTyp.MoeglicheEindeckungen.Contains(p_Eindeckung) Then
                    getMoeglicheTypen.Add(moeglicherGestellsystemTyp)
                End If
            Next
        End Function

        ''' <summary>
        ''' Builds a fresh list on every call, so callers may change the result. It holds the six
        ''' LANDANEX types first, then every catalogue entry of a maker that getGestellklasseVonHersteller
        ''' builds and whose screen the frame can create (not Fenrimex, which has no class there, nor
        ''' Minovio, whose TypeGestellsystemGUI throws). Garleren is added, last, only when
        ''' ModDatenbankGarleRen reports Garleren modules present.
        ''' </summary>
        Private Shared Function getMoeglicheTypen() As List(Of Gestellsystemtyp)
            getMoeglicheTypen = New List(Of Gestellsystemtyp)
            getMoeglicheTypen.Add(LANDANEX_KLEMMEN_EINLAGIG)
            getMoeglicheTypen.Add(LANDANEX_KLEMMEN_ZWEILAGIG)
            getMoeglicheTypen.Add(LANDANEX_EINLEGE_EINLAGIG)
            getMoeglicheTypen.Add(LANDANEX_EINLEGE_ZWEILAGIG)
            getMoeglicheTypen.Add(LANDANEX_SUED)
            getMoeglicheTypen.Add(LANDANEX_OSTWEST)
            ' The order of this list sets the order of every query result here, and through
            ' getMoeglicheHersteller also the order of the objects that
            ' getAlleGestellsystemHersteller returns.
            getMoeglicheTypen.AddRange({GALNELIO_EINLAGIG, GALNELIO_AUFSTAENDERUNG, CALNOVIA_EINLAGIG, CALNOVIA_ZWEILAGIG, CALNOVIA_AUFSTAENDERUNG, CALNOVIA_ALUGRID, CALNOVIA_ALUGRID_PLUS,
                CALNOVIA_ALUGRID_100, CALNOVIA_ALUGRID_100_PLUS, CALNOVIA_SINGLEFIX, CALNOVIA_FIXZ, RALLATIX_EINLAGIG, RALLATIX_ZWEILAGIG, RALLATIX_EINLEGE, VELTEREX_VARIOSOLE,
                VELTEREX_METASOLE, VELTEREX_CONSOLE, LANNELIA_EINLAGIG, LANNELIA_ZWEILAGIG, LANVOTRA_EINLAGIG, LANVOTRA_ZWEILAGIG, LANVOTRA_PLAN, MiveTro_EINLAGIG, MiveTro_ZWEILAGIG,
                MiveTro_AUFSTAENDERUNG, MiveTro_AUFSTAENDERUNG_OSTWEST, IXRATEC_RELAY_EINLAGIG, IXRATEC_REDUCE_EINLAGIG_TRAPEZ, IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ,
                IXRATEC_REJECTBA_AUFSTAENDERUNG, IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST, WELVINEX_SEWAFIX, WELVINEX_WASEFIX, SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST,
                OBROTOR_MACH1_AUFSTAENDERUNG, OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST, OBROTOR_TRAPEZ_HF, OBROTOR_TRAPEZ_QF, RENVOTRO_EINLAGIG, RENVOTRO_ZWEILAGIG,
                RENVOTRO_EINLAGIG_CHRONOS, RENVOTRO_ZWEILAGIG_CHRONOS, RENVOTRO_SUED, RENVOTRO_OSTWEST, RENVOTRO_EINLAGIG_TRAPEZ, RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS,
                ZENLALIO_EINLAGIG, ZENLALIO_ZWEILAGIG, ZENLALIO_TRFIX_EINLAGIG_TRAPEZ, ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG, ZENLALIO_TRICFBOX_SUED, ZENLALIO_TRICFBOX_OSTWEST,
                ZENLALIO_TRICDUO_SUED10, ZENLALIO_TRICDUO_SUED18, ZENLALIO_TRICDUO_OSTWEST, ELMENIA_EINLAGIG, ELMENIA_ZWEILAGIG, ELMENIA_EINLAGIG_TRAPEZ, ELMENIA_AUFSTAENDERUNG_SUED})

            ' The check is made on each call and is not cached here. Garleren therefore shows up
            ' in results only while the module database reports such modules.
            If ModDatenbankGarleRen.GarlerenModuleVerhanden() Then
                getMoeglicheTypen.Add(WELVOTIA_GARLEREN)
            End If
        End Function

        Public Shared Function getMoeglicheTypen(p_Hersteller As Hersteller, ByVal p_Dachart As Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung) As List(Of Gestellsystemtyp)
            ' FindAll keeps the filtered order and returns a new list. A manufacturer with no
            ' matching type gives an empty list rather than an exception.
            getMoeglicheTypen = getMoeglicheTypen(p_Dachart, p_Eindeckung).FindAll(Function(x) x.Hersteller = p_Hersteller)
        End Function

        ''' <summary>
        ''' Maps a mounting object first by its own class, then by the runtime type of its
        ''' IGestellsystem, and the first matching test wins. Nearly every manufacturer branch ends
        ''' in a default entry, so an object whose IGestellsystem is not built yet still resolves to
        ''' the right manufacturer. erzeugeGestellsystem depends on that before it builds the
        ''' system.
        ''' </summary>
        Public Shared Function getGestellsystemTyp(p_gsys As PVscout.Dachzeichnung.BaseGestellsystem) As Gestellsystemtyp

            If TypeOf p_gsys Is PVscout.BaseGestellsystem.MelvaTo_OneFitsAll Then
                ' IGestellsystem is read afresh in every test. When it is Nothing, every TypeOf
                ' test is False and the Else default is returned.
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.EinlagigMelvaTo Then
                    Return GALNELIO_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.AufstaenderungMelvaTo Then
                    Return GALNELIO_AUFSTAENDERUNG
                Else
                    Return GALNELIO_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Calnovia Then
                ' An AluGridPlus object is excluded here, so it reaches the next test and gets the
                ' Plus entry, whatever the relation between the two classes is.
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid AndAlso Not TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                    Return CALNOVIA_ALUGRID
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGridPlus Then
                    Return CALNOVIA_ALUGRID_PLUS
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid100 Then
                    Return CALNOVIA_ALUGRID_100
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid100Plus AndAlso Not TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid100 Then
                    Return CALNOVIA_ALUGRID_100_PLUS
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig Then
                    Return CALNOVIA_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.FixZ Then
                    Return CALNOVIA_FIXZ
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.SingleFix Then
                    Return CALNOVIA_SINGLEFIX
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem Then
                    Return CALNOVIA_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Calnovia.Aufstaenderung Then
                    Return CALNOVIA_AUFSTAENDERUNG
                Else
                    ' Also the result for a Calnovia object without a built system, which is how
                    ' erzeugeGestellsystem can identify a fresh object as Hersteller.Calnovia.
                    Return CALNOVIA_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.RallaTix Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem Then
                    Return RALLATIX_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem Then
                    Return RALLATIX_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.RALLATIX.EinlegeSystem Then
                    Return RALLATIX_EINLEGE
                Else
                    Return RALLATIX_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Velterex Then
                ' Velterex is identified by its Gestellsystemart value rather than by the type of
                ' IGestellsystem. Any other value is reported as Metasole.
                If DirectCast(p_gsys, PVscout.BaseGestellsystem.Velterex).Gestellsystemart = Ixdalio.Typ.GestellsystemArt.METASOLE Then
                    Return VELTEREX_METASOLE
                ElseIf DirectCast(p_gsys, PVscout.BaseGestellsystem.Velterex).Gestellsystemart = Ixdalio.Typ.GestellsystemArt.VARIOSOLE Then
                    Return VELTEREX_VARIOSOLE
                ElseIf DirectCast(p_gsys, PVscout.BaseGestellsystem.Velterex).Gestellsystemart = Ixdalio.Typ.GestellsystemArt.CONSOLE Then
                    Return VELTEREX_CONSOLE
                Else
                    Return VELTEREX_METASOLE
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Welvotia Then
                ' Every Welvotia object maps to Garleren without looking at IGestellsystem.
                Return WELVOTIA_GARLEREN

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.LANNELIA Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem Then
                    Return LANNELIA_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem Then
                    Return LANNELIA_ZWEILAGIG
                Else
                    Return LANNELIA_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Lanvotra Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem Then
                    Return LANVOTRA_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem Then
                    Return LANVOTRA_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem Then
                    Return LANVOTRA_PLAN
                Else
                    Return LANVOTRA_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.MiveTro Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem Then
                    Return MiveTro_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.MiveTro.ZweilagigesKlemmsystem Then
                    Return MiveTro_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.MiveTro.Aufstaenderung Then
                    Return MiveTro_AUFSTAENDERUNG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.MiveTro.AufstaenderungOstWest Then
                    Return MiveTro_AUFSTAENDERUNG_OSTWEST
                Else
                    Return MiveTro_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.IXRATEC Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReLayEinlagig Then
                    Return IXRATEC_RELAY_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez Then
                    ' The rail type is compared with what the IXRATEC database returns for the
                    ' "Reduce Stick" key. Any other rail, including the "Reduce" rail that
                    ' erzeugeGestellsystem sets, gives the plain Reduce entry.
                    If TryCast(p_gsys.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez).Schienentyp = ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("Reduce Stick") Then
                        Return IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ
                    Else
                        Return IXRATEC_REDUCE_EINLAGIG_TRAPEZ
                    End If
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung Then
                    Return IXRATEC_REJECTBA_AUFSTAENDERUNG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung Then
                    Return IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST
                Else
                    Return IXRATEC_RELAY_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.welvinex Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.welvinex.SewafixEinlegeSystemHorizontal Then
                    Return WELVINEX_SEWAFIX
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.welvinex.WasefixEinlegeSystemVertikal Then
                    Return WELVINEX_WASEFIX
                Else
                    Return WELVINEX_SEWAFIX
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.SelraRio Then
                ' This is the only manufacturer branch without an Else default. A SelraRio object
                ' whose IGestellsystem is not a Miralux3 system, Nothing included, therefore
                ' reaches the Throw below, and so do getGestellsystemHersteller and
                ' erzeugeGestellsystem for it.
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest Then
                    Return SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Obrotor Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung Then
                    Return OBROTOR_MACH1_AUFSTAENDERUNG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest Then
                    Return OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Obrotor.Trapez Then
                    ' After the TypeOf test the TryCast yields the same object, and its flag
                    ' chooses HF when True and QF when False.
                    If TryCast(p_gsys.IGestellsystem, PVscout.Gestellsystem.Obrotor.Trapez).ist_Trapez_HF Then
                        Return OBROTOR_TRAPEZ_HF
                    Else
                        Return OBROTOR_TRAPEZ_QF
                    End If
                Else
                    Return OBROTOR_MACH1_AUFSTAENDERUNG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Renvotro Then
                If TypeOf p_gsys.IGestellsystem Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystem Then
                    Return RENVOTRO_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem Then
                    Return RENVOTRO_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos Then
                    Return RENVOTRO_EINLAGIG_CHRONOS
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos Then
                    Return RENVOTRO_ZWEILAGIG_CHRONOS
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.Renvotro.Gestellsystem.EinlagigTrapez Then
                    ' For EinlagigTrapez the entry is chosen by istChronos. True gives the CHRONOS
                    ' Trapez entry and False the plain one.
                    Return If(DirectCast(p_gsys.IGestellsystem, Global.Renvotro.Gestellsystem.EinlagigTrapez).istChronos, RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS, RENVOTRO_EINLAGIG_TRAPEZ)
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.Renvotro.Gestellsystem.TritonSuedAufstaenderung Then
                    Return RENVOTRO_SUED
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.Renvotro.Gestellsystem.TritonOstWestAufstaenderung Then
                    Return RENVOTRO_OSTWEST
                Else
                    Return RENVOTRO_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.LANDANEX Then
                ' The Else default, EINLEGE_EINLAGIG, is what a fresh LANDANEX object from
                ' getDefaultGestellsystem resolves to, which gives Hersteller.LANDANEX for the
                ' Select in erzeugeGestellsystem.
                If TypeOf p_gsys.IGestellsystem Is Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig Then
                    Return LANDANEX_EINLEGE_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.LANDANEX.Gestellsystem.EinlegesystemZweilagig Then
                    Return LANDANEX_EINLEGE_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.LANDANEX.Gestellsystem.FlexSuedAufstaenderung Then
                    Return LANDANEX_SUED
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.LANDANEX.Gestellsystem.KlemmsystemEinlagig Then
                    Return LANDANEX_KLEMMEN_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.LANDANEX.Gestellsystem.KlemmsystemZweilagig Then
                    Return LANDANEX_KLEMMEN_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is Global.LANDANEX.Gestellsystem.FlexOstWestAufstaenderung Then
                    Return LANDANEX_OSTWEST
                Else
                    Return LANDANEX_EINLEGE_EINLAGIG
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Minovio Then
                ' The Minovio object maps to the facade entry regardless of its system.
                Return MINOVIO_FASSADE

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.Zenlalio Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.Einlagig Then
                    Return ZENLALIO_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.Zweilagig Then
                    Return ZENLALIO_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRfixEinlagigTrapez Then
                    Return ZENLALIO_TRFIX_EINLAGIG_TRAPEZ
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFboxSuedAufstaenderung Then
                    Return ZENLALIO_TRICFBOX_SUED
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung Then
                    Return ZENLALIO_TRICFBOX_OSTWEST
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung AndAlso DirectCast(p_gsys.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).Aufstaenderungswinkel_Grad = 10 Then
                    Return ZENLALIO_TRICDUO_SUED10
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung AndAlso DirectCast(p_gsys.IGestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung).Aufstaenderungswinkel_Grad = 18 Then
                    Return ZENLALIO_TRICDUO_SUED18
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.Zenlalio.TRICFduoOstWestAufstaenderung Then
                    Return ZENLALIO_TRICDUO_OSTWEST
                Else
                    Return ZENLALIO_TRICFBOX_SUED
                End If

            ElseIf TypeOf p_gsys Is PVscout.BaseGestellsystem.elmenia Then
                If TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.elmenia.Einlagig Then
                    Return ELMENIA_EINLAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.elmenia.Zweilagig Then
                    Return ELMENIA_ZWEILAGIG
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.elmenia.EinlagigTrapez Then
                    Return ELMENIA_EINLAGIG_TRAPEZ
                ElseIf TypeOf p_gsys.IGestellsystem Is PVscout.Gestellsystem.elmenia.SuedAufstaenderung Then
                    Return ELMENIA_AUFSTAENDERUNG_SUED
                Else
                    Return ELMENIA_EINLAGIG
                End If
            End If

            ' Reached for Nothing, for a base class not listed above, and for the SelraRio
            ' case without Miralux3.
            Throw New Exception("Gestellsystem konnte nicht gefunden werden")

        End Function


        Public Shared Function getGestellsystemHersteller(ByVal p_gsys As PVscout.Dachzeichnung.BaseGestellsystem) As Hersteller
            ' Only the manufacturer of the mapped entry is passed on. It throws the same exception
            ' as getGestellsystemTyp for Nothing, for an unknown class and for the SelraRio case
            ' without Miralux3.
            Return getGestellsystemTyp(p_gsys).Hersteller
        End Function

        ''' <summary>
        ''' Erzeugt ein Gestellsystem vom angegebenen Hersteller, falls möglich.
        ''' </summary>
        ''' <param name="hersteller"></param>
        Private Shared Function getGestellklasseVonHersteller(ByVal hersteller As Hersteller) As PVscout.Dachzeichnung.BaseGestellsystem
            ' Returns a new, default-constructed object on each call. It does not build an
            ' IGestellsystem, so the object holds only what its own constructor sets until
            ' erzeugeGestellsystem is run on it.
            Select Case hersteller
                Case Hersteller.Galnelio
                    Return New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll()
                Case Hersteller.Calnovia
                    Return New PVscout.BaseGestellsystem.Calnovia()
                Case Hersteller.rallatix
                    Return New PVscout.BaseGestellsystem.RallaTix()
                Case Hersteller.Velterex
                    Return New PVscout.BaseGestellsystem.Velterex()
                Case Hersteller.Welvotia
                    Return New PVscout.BaseGestellsystem.Welvotia()
                Case Hersteller.LANNELIA
                    Return New PVscout.BaseGestellsystem.LANNELIA()
                Case Hersteller.Lanvotra
                    Return New PVscout.BaseGestellsystem.Lanvotra()
                Case Hersteller.MiveTro
                    Return New PVscout.BaseGestellsystem.MiveTro()
                Case Hersteller.IXRATEC
                    Return New PVscout.BaseGestellsystem.IXRATEC()
                Case Hersteller.welvinex
                    Return New PVscout.BaseGestellsystem.welvinex()
                Case Hersteller.SelraRio
                    Return New PVscout.BaseGestellsystem.SelraRio()
                Case Hersteller.Obrotor
                    Return New PVscout.BaseGestellsystem.Obrotor()
                Case Hersteller.Minovio
                    Return New PVscout.BaseGestellsystem.Minovio()
                Case Hersteller.Renvotro
                    Return New PVscout.BaseGestellsystem.Renvotro()
                Case Hersteller.LANDANEX
                    Return New PVscout.BaseGestellsystem.LANDANEX()
                ' This Case has no statement, so Hersteller.Fenrimex leaves the Select without a
                ' return and reaches the Throw below.
                Case Hersteller.Fenrimex

                Case Hersteller.Zenlalio
                    Return New PVscout.BaseGestellsystem.Zenlalio()
                Case Hersteller.elmenia
                    Return New PVscout.BaseGestellsystem.elmenia()
            End Select
            ' Reached for Hersteller.Fenrimex and for any manufacturer value without a Case above.
            Throw New Exception("GestellsystemKlasse konnte nicht gefunden werden")
        End Function

        Public Shared Function getAlleGestellsystemHersteller(ByVal p_Dachart As Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung) As List(Of PVscout.Dachzeichnung.BaseGestellsystem)
            ' Creates one new, unbuilt object per manufacturer that getMoeglicheHersteller finds,
            ' in the same order. If nothing matches, the list is empty. Fenrimex never gets here,
            ' because its entries are absent from the catalogue list, so the Throw in
            ' getGestellklasseVonHersteller is not reached through this method.
            getAlleGestellsystemHersteller = New List(Of PVscout.Dachzeichnung.BaseGestellsystem)
            For Each hersteller As Hersteller In getMoeglicheHersteller(p_Dachart, p_Eindeckung)
                getAlleGestellsystemHersteller.Add(getGestellklasseVonHersteller(hersteller))
            Next
        End Function

        ''' <summary>
        ''' Always creates a LANDANEX system, whatever the roof. It also stores the built
        ''' IGestellsystem in dz.Gestellsystem, which is why dz is ByRef.
        ''' </summary>
        Public Shared Function getDefaultGestellsystem(ByRef dz As PVscout.Dachzeichnung.DatenDachzeichnung) As PVscout.Dachzeichnung.BaseGestellsystem
            ' Starts from LANDANEX in every case. That makes getGestellsystemTyp resolve it
            ' through its LANDANEX Else default and sends erzeugeGestellsystem into its LANDANEX
            ' Case.
            Dim gestellklasse As New PVscout.BaseGestellsystem.LANDANEX

            ' Shared Object.Equals compares the boxed values. It is True only when dz.Dachart is
            ' FLACHDACH of the same enum type, and any other roof type takes the sloped branch.
            If Equals(Dachart.FLACHDACH, dz.Dachart) Then
                ' A flat roof gets a fixed tilt of 30 degrees, supports 1.5 m apart and supports
                ' 0.1 m wide. erzeugeGestellsystem later builds the LANDANEX east-west elevation
                ' for the same roof type.
                gestellklasse.Anstellwinkel_grad = 30
                gestellklasse.StuetzenAbstand_m = 1.5F
                gestellklasse.StuetzenBreite_m = 0.1F
            Else
                ' On sloped roofs the panels follow the roof, so the tilt is 0 and the support
                ' values are left as the constructor sets them.
                gestellklasse.Anstellwinkel_grad = 0
            End If
            ' Whichever branch runs, the object ends with the sun angle of the drawing. The
            ' comparison only skips the write when both values are already equal.
            If gestellklasse.SonnenEinfallwinkel_grad <> dz.SonnenEinfallwinkel_grad Then gestellklasse.SonnenEinfallwinkel_grad = dz.SonnenEinfallwinkel_grad

            ' The DirectCast expression is passed to the ByRef parameter, so a replacement made
            ' inside erzeugeGestellsystem stays with a temporary. The method still returns
            ' gestellklasse as created. The Calnovia branch, the only one that replaces the
            ' object, is not reached from here, because this method always starts from a LANDANEX
            ' object.
            dz.Gestellsystem = erzeugeGestellsystem(DirectCast(gestellklasse, PVscout.Dachzeichnung.BaseGestellsystem), dz)
            Return gestellklasse
        End Function

        ''' <summary>
        ''' Builds the concrete system for a new mounting object, chosen by manufacturer.
        ''' basegestell is ByRef because the Calnovia flat-roof fallback swaps in a different
        ''' object. datenDachzeichnung is typed Object, so its members are bound at run time. A
        ''' misspelt or missing member fails only when that branch runs. Manufacturers without a
        ''' Case here build nothing, and the return then gives whatever IGestellsystem the object
        ''' already held.
        ''' </summary>
        Private Shared Function erzeugeGestellsystem(ByRef basegestell As PVscout.Dachzeichnung.BaseGestellsystem, datenDachzeichnung As Object) As IGestellsystem

            ' Preset for manufacturers that take systemTyp unchanged. Flat roof means an angled
            ' elevation; any other roof type means a single-layer clamp system. The Renvotro and
            ' LANDANEX branches overwrite it.
            Dim systemTyp As Galnelio.Typ.Gestellsystem = Nothing
            ' The drawing data is an Object, so Dachart is read late-bound. If datenDachzeichnung
            ' is Nothing, this read already throws, before any manufacturer is looked at.
            If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                systemTyp = Galnelio.Typ.Gestellsystem.AufstaenderungWinkel
            Else
                systemTyp = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem
            End If

            ' The manufacturer comes from basegestell's own class, so each implicit conversion in
            ' the Cases below matches the object's real type. There is no Case for Velterex,
            ' LANNELIA, MiveTro, welvinex or SelraRio, so those objects are returned without a
            ' newly built system.
            Select Case getGestellsystemHersteller(basegestell)
                Case Hersteller.Galnelio
                    Dim gestellsystem As PVscout.BaseGestellsystem.MelvaTo_OneFitsAll = basegestell
                    ' Sun angle and tilt are read from the object itself, so they must be set
                    ' before this call. The drawing supplies only the module and the roof pitch.
                    gestellsystem.erzeugeIGestellsystem(systemTyp, datenDachzeichnung.PVModul, gestellsystem.SonnenEinfallwinkel_grad, gestellsystem.Anstellwinkel_grad, datenDachzeichnung.DachNeigung_grad, 22, 22, 22)

                Case Hersteller.Calnovia
                    If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                        ' AluGrid is built only when the AluGrid catalogue entry is among the
                        ' types getMoeglicheTypen lists for this roof and covering. Otherwise a
                        ' Galnelio elevation system is used instead.
                        If getMoeglicheTypen(datenDachzeichnung.Dachart, datenDachzeichnung.Dacheindeckung).Contains(CALNOVIA_ALUGRID) Then
                            Dim gestellsystem As PVscout.BaseGestellsystem.Calnovia = basegestell
                            ' Every branch that uses this pair passes its second item before its
                            ' first to erzeugeIGestellsystem, so the argument order follows the
                            ' tuple order reversed.
                            Dim WindSchneelast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                            gestellsystem.erzeugeIGestellsystem(Global.Calnovia.Typ.Gestellsystem.AluGrid,
                                                                datenDachzeichnung.PVModul,
                                                                WindSchneelast.Item2,
                                                                WindSchneelast.Item1,
                                                                datenDachzeichnung.DachNeigung_grad,
                                                                False, datenDachzeichnung.DachKonstruktion, datenDachzeichnung.HochsickenAnzeigen, datenDachzeichnung.AbstandDachkonstruktion_cm, Nothing)
                            ' Writes back to the drawing data, late-bound. After this, the
                            ' drawing's PVModul is whatever module the built AluGrid system holds.
                            ' The DirectCast throws if the built system is not an AluGrid.
                            datenDachzeichnung.PVModul = DirectCast(gestellsystem.IGestellsystem, PVscout.Gestellsystem.Calnovia.AluGrid).Modul
                        Else
                            ' Fallback for flat roofs: a new Galnelio object takes over the
                            ' sun angle and tilt of the Calnovia object. It is then built as an
                            ' angled elevation with the same fixed values 22, 22, 22 as the
                            ' Galnelio branch.
                            Dim gestellsystem As New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll
                            gestellsystem.SonnenEinfallwinkel_grad = basegestell.SonnenEinfallwinkel_grad
                            gestellsystem.Anstellwinkel_grad = basegestell.Anstellwinkel_grad
                            gestellsystem.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.AufstaenderungWinkel, datenDachzeichnung.PVModul, gestellsystem.SonnenEinfallwinkel_grad, gestellsystem.Anstellwinkel_grad, datenDachzeichnung.DachNeigung_grad, 22,
                                                             22, 22)
                            ' Replaces the caller's variable through ByRef. From here on,
                            ' getGestellsystemTyp reports this object as Galnelio, not
                            ' Calnovia.
                            basegestell = gestellsystem
                        End If

                    Else
                        Dim gestellsystem As PVscout.BaseGestellsystem.Calnovia = basegestell
                        Dim WindSchneelast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)

                        ' SingleFix is chosen only when a hook is already set, is a Calnovia hook
                        ' and is flagged istSingleFix. Every other sloped roof gets systemTyp, the
                        ' single-layer clamp system. For SingleFix the raised-bead flag is always
                        ' passed as False, whatever the drawing says.
                        If Not gestellsystem.Dachhaken Is Nothing AndAlso TypeOf gestellsystem.Dachhaken Is Global.Calnovia.Artikel.Haken AndAlso DirectCast(gestellsystem.Dachhaken, Global.Calnovia.Artikel.Haken).istSingleFix Then
                            gestellsystem.erzeugeIGestellsystem(Global.Calnovia.Typ.Gestellsystem.SingleFix,
                                                                datenDachzeichnung.PVModul,
                                                                WindSchneelast.Item2,
                                                                WindSchneelast.Item1,
                                                                datenDachzeichnung.DachNeigung_grad,
                                                                False, datenDachzeichnung.DachKonstruktion, False, datenDachzeichnung.AbstandDachkonstruktion_cm, Nothing)
                        Else
                            gestellsystem.erzeugeIGestellsystem(systemTyp,
                                                                datenDachzeichnung.PVModul,
                                                                WindSchneelast.Item2,
                                                                WindSchneelast.Item1,
                                                                datenDachzeichnung.DachNeigung_grad,
                                                                False, datenDachzeichnung.DachKonstruktion, datenDachzeichnung.HochsickenAnzeigen, datenDachzeichnung.AbstandDachkonstruktion_cm, Nothing)
                        End If
                    End If

                Case Hersteller.rallatix
                    ' The manufacturer was read from this object's type, so the implicit
                    ' conversion to RallaTix does not fail here.
                    Dim gestellsystem As PVscout.BaseGestellsystem.RallaTix = basegestell
                    Dim Wind_SchneeLast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' Unlike Calnovia, the RallaTix call takes DachKonstruktion before the False
                    ' flag and the raised-bead flag last, so its argument order cannot be copied
                    ' from the other branches.
                    gestellsystem.erzeugeIGestellsystem(systemTyp, datenDachzeichnung.PVModul, Wind_SchneeLast.Item2, Wind_SchneeLast.Item1, datenDachzeichnung.DachNeigung_grad, datenDachzeichnung.DachKonstruktion, False, datenDachzeichnung.HochsickenAnzeigen)

                Case Hersteller.Welvotia
                    Dim gestellsystem As PVscout.BaseGestellsystem.Welvotia = basegestell
                    Dim WindSchneelast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' Defaults to "kZi". It switches to "welvinex" only when the Garleren module
                    ' found by article number has "welvinex" somewhere in its GarleRen text. The
                    ' match is case-sensitive, and a missing module leaves the default.
                    Dim garlerenTyp As String = "kZi"
                    If Not datenDachzeichnung Is Nothing AndAlso Not datenDachzeichnung.PVModul Is Nothing Then
                        Dim welvinexModul As ModDatenbankGarleRen.GarleRenModul = ModDatenbankGarleRen.getGarleRenModul(datenDachzeichnung.PVModul.Artikelnummer)
                        If Not welvinexModul Is Nothing AndAlso welvinexModul.GarleRen.IndexOf("welvinex") <> -1 Then
                            garlerenTyp = "welvinex"
                        End If
                    End If
                    ' Besides the module, the loads and the roof pitch, every argument is a fixed
                    ' default, such as BLEIROLLE_300_75m, KEINZUSCHNITT, BLANK and GLASDICKE3_2MM.
                    ' Only garlerenTyp depends on the drawing.
                    gestellsystem.erzeugeIGestellsystem(
                        datenDachzeichnung.PVModul,
                        WindSchneelast.Item2,
                        WindSchneelast.Item1,
                        datenDachzeichnung.DachNeigung_grad,
                        False,
                        Global.Welvotia.Typ.Traufschuerze.BLEIROLLE_300_75m,
                        90,
                        Global.Welvotia.Typ.TraufSchuerzeZuschnitt.KEINZUSCHNITT,
                        0, 0, 0, False, Global.Welvotia.Typ.GarlerenOberflaeche.BLANK, Global.Welvotia.Typ.Glasdicke.GLASDICKE3_2MM, False, 0, 0, garlerenTyp)

                Case Hersteller.Lanvotra
                    Dim gestellsystem As PVscout.BaseGestellsystem.Lanvotra = basegestell
                    Dim WindSchneeLast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' Hook, screws and rail are each fetched from the Lanvotra database under the
                    ' key "Standard". systemTyp keeps its preset: elevation for a flat roof and
                    ' single-layer clamp system otherwise.
                    gestellsystem.erzeugeIGestellsystem(
                        systemTyp,
                        datenDachzeichnung.PVModul,
                        WindSchneeLast.Item2,
                        WindSchneeLast.Item1,
                        datenDachzeichnung.DachNeigung_grad,
                        datenDachzeichnung.DachKonstruktion,
                        datenDachzeichnung.HochsickenAnzeigen,
                        ModDatenbankLanvotra.getDatabaseHakenLanvotra("Standard"),
                        ModDatenbankLanvotra.getDatabaseSchraubenLanvotra("Standard"),
                        False,
                        ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp("Standard"),
                        Nothing,
                        False,
                        Nothing,
                        False)

                Case Hersteller.Minovio
                    Dim gestellsystem As PVscout.BaseGestellsystem.Minovio = basegestell
                    Dim WindSchneelast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' Always builds the FASSADE_MINOVIO system. It ignores systemTyp and passes 0
                    ' as the last argument.
                    gestellsystem.erzeugeIGestellsystem(Global.Minovio.Typ.Gestellsystem.FASSADE_MINOVIO, datenDachzeichnung.PVModul, WindSchneelast.Item2, WindSchneelast.Item1, datenDachzeichnung.DachNeigung_grad, 0)

                Case Hersteller.Obrotor
                    Dim gestellsystem As PVscout.BaseGestellsystem.Obrotor = basegestell
                    Dim WindSchneeLast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' Starts as standard protection and switches to ALU for FOLIE, BITUMENBAHN or
                    ' BITUMEN. For example, a FOLIE roof gets BAUTENSCHUTZ_ALU, while
                    ' ZIEGEL_DACHPFANNE keeps BAUTENSCHUTZ_STANDARD.
                    Dim bautenschutz As Global.Obrotor.Typ.Bautenschutz = Global.Obrotor.Typ.Bautenschutz.BAUTENSCHUTZ_STANDARD
                    If datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.FOLIE OrElse
                       datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BITUMENBAHN OrElse
                       datenDachzeichnung.Dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then
                        bautenschutz = Global.Obrotor.Typ.Bautenschutz.BAUTENSCHUTZ_ALU
                    End If
                    ' Only the roof type decides here, so every non-flat roof, whatever its
                    ' covering, gets the Trapez system with NIETE fastening. For example,
                    ' SATTELDACH with ZIEGEL_DACHPFANNE still builds GESTELLSYSTEMART_TRAPEZ.
                    If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                        gestellsystem.erzeugeIGestellsystem(Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1, datenDachzeichnung.PVModul, WindSchneeLast.Item2, WindSchneeLast.Item1,
                                                            datenDachzeichnung.DachNeigung_grad, datenDachzeichnung.DachKonstruktion, getSonnenEinfallsWinkel_grad(), 10, 100, 100, 100, 100,
                                                            bautenschutz, False, False, False, 1, 0, 0, 0, Nothing, True, False)
                    Else
                        gestellsystem.erzeugeIGestellsystem(Global.Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ, datenDachzeichnung.PVModul, WindSchneeLast.Item2, WindSchneeLast.Item1,
                                                            datenDachzeichnung.DachNeigung_grad, datenDachzeichnung.DachKonstruktion, getSonnenEinfallsWinkel_grad(), 10, 100, 100, 100, 100,
                                                            bautenschutz, False, False, False, 1, 0, 0, 0, Global.Obrotor.Typ.BefestigungselementBfmTrapez.NIETE, True, False)
                    End If

                Case Hersteller.IXRATEC
                    Dim gestellsystem As PVscout.BaseGestellsystem.IXRATEC = basegestell
                    Dim WindSchneeLast = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' The roof type is tested before the covering. A FLACHDACH with TRAPEZBLECH
                    ' therefore gets ReJect BA with the "Aluminium" rail, not the Reduce system.
                    If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                        gestellsystem.erzeugeIGestellsystem(
                            Global.IXRATEC.Typ.Gestellsystem.IXRATEC_REJECTBA_AUFSTAENDERUNG,
                            datenDachzeichnung.PVModul,
                            WindSchneeLast.Item2,
                            WindSchneeLast.Item1,
                            datenDachzeichnung.DachNeigung_grad,
                            datenDachzeichnung.DachKonstruktion,
                            datenDachzeichnung.HochsickenAnzeigen,
                            Nothing,
                            Nothing,
                            False,
                            ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("Aluminium"),
                            False,
                            getSonnenEinfallsWinkel_grad(), 15, 0, datenDachzeichnung.Materialart
                            )
                    ElseIf datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                        ' TRAPEZBLECH on a sloped roof gets the Reduce Classic system with the
                        ' "Reduce" rail and no hook. It passes the fixed 19 where the flat-roof
                        ' call passes the computed sun angle and 15.
                        gestellsystem.erzeugeIGestellsystem(
                            Global.IXRATEC.Typ.Gestellsystem.IXRATEC_REDUCE_CLASSIC_EINLAGIG_TRAPEZ,
                            datenDachzeichnung.PVModul,
                            WindSchneeLast.Item2,
                            WindSchneeLast.Item1,
                            datenDachzeichnung.DachNeigung_grad,
                            datenDachzeichnung.DachKonstruktion,
                            datenDachzeichnung.HochsickenAnzeigen,
                            Nothing,
                            Nothing,
                            False,
                            ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("Reduce"),
                            False,
                            19, 0, 0, datenDachzeichnung.Materialart
                            )
                    ElseIf datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ Then
                        ' Standing-seam roofs get the Relay system with the hook stored under
                        ' "Blechfalz". Apart from the hook, the arguments match the Kalzip and
                        ' default branches.
                        gestellsystem.erzeugeIGestellsystem(
                            Global.IXRATEC.Typ.Gestellsystem.IXRATEC_RELAY_EINLAGIG,
                            datenDachzeichnung.PVModul,
                            WindSchneeLast.Item2,
                            WindSchneeLast.Item1,
                            datenDachzeichnung.DachNeigung_grad,
                            datenDachzeichnung.DachKonstruktion,
                            datenDachzeichnung.HochsickenAnzeigen,
                            ModDatenbankIXRATEC.getDatabaseHakenIXRATEC("Blechfalz"),
                            Nothing,
                            False,
                            ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("Aluminium"),
                            False,
                            19, 0, 0, datenDachzeichnung.Materialart
                            )
                    ElseIf datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                        ' KALZIPDACH differs from the standing-seam branch only in the hook key,
                        ' "Kalzip".
                        gestellsystem.erzeugeIGestellsystem(
                            Global.IXRATEC.Typ.Gestellsystem.IXRATEC_RELAY_EINLAGIG,
                            datenDachzeichnung.PVModul,
                            WindSchneeLast.Item2,
                            WindSchneeLast.Item1,
                            datenDachzeichnung.DachNeigung_grad,
                            datenDachzeichnung.DachKonstruktion,
                            datenDachzeichnung.HochsickenAnzeigen,
                            ModDatenbankIXRATEC.getDatabaseHakenIXRATEC("Kalzip"),
                            Nothing,
                            False,
                            ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("Aluminium"),
                            False,
                            19, 0, 0, datenDachzeichnung.Materialart
                            )
                    Else
                        ' Every other sloped covering, tiles included, gets Relay with the hook
                        ' stored under "Relay 19".
                        gestellsystem.erzeugeIGestellsystem(
                            Global.IXRATEC.Typ.Gestellsystem.IXRATEC_RELAY_EINLAGIG,
                            datenDachzeichnung.PVModul,
                            WindSchneeLast.Item2,
                            WindSchneeLast.Item1,
                            datenDachzeichnung.DachNeigung_grad,
                            datenDachzeichnung.DachKonstruktion,
                            datenDachzeichnung.HochsickenAnzeigen,
                            ModDatenbankIXRATEC.getDatabaseHakenIXRATEC("Relay 19"),
                            Nothing,
                            False,
                            ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("Aluminium"),
                            False,
                            19, 0, 0, datenDachzeichnung.Materialart
                            )
                    End If

                Case Hersteller.Renvotro
                    Dim gestellsystem As PVscout.BaseGestellsystem.Renvotro = basegestell
                    Dim a = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' systemTyp is declared with the Galnelio enum, so this Renvotro value is held
                    ' by its underlying number and converted again at the call. Only two outcomes
                    ' exist: east-west elevation on a flat roof, single-layer on any other roof.
                    If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                        systemTyp = Global.Renvotro.Typ.Gestellsystem.AUFSTAENDERUNG_OSTWEST
                    Else
                        systemTyp = Global.Renvotro.Typ.Gestellsystem.EINLAGIG
                    End If
                    ' Hook "Triton", screws "Standard" and the same "Standard" rail twice come
                    ' from the Renvotro database. All the numbers and flags after them are fixed
                    ' and do not depend on the drawing.
                    gestellsystem.erzeugeIGestellsystem(
                        systemTyp,
                        datenDachzeichnung.PVModul,
                        a.Item2,
                        a.Item1,
                        datenDachzeichnung.DachNeigung_grad,
                        datenDachzeichnung.DachKonstruktion,
                        Global.Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken("Triton"),
                        Global.Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben("Standard"),
                        False,
                        Global.Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp("Standard"),
                        Global.Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp("Standard"),
                        15, 18,
                        Nothing, True, 50, 1, 0.75, 0.9, False, False, 1, 25, 25, False, 1, 1, 1, 1, 1, 1
                        )

                Case Hersteller.LANDANEX
                    ' getDefaultGestellsystem always arrives here, because it always starts from a
                    ' LANDANEX object.
                    Dim gestellsystem As PVscout.BaseGestellsystem.LANDANEX = basegestell
                    Dim a = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' As in getDefaultGestellsystem, a flat roof gets the LANDANEX east-west
                    ' elevation. Any other roof keeps the Galnelio single-layer clamp value that
                    ' the preset already held.
                    If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                        systemTyp = Global.LANDANEX.Typ.Gestellsystem.AUFSTAENDERUNG_OSTWEST
                    Else
                        systemTyp = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem
                    End If
                    ' Hook "SM Klemmen" and the "L_quer" rail, used twice, come from the LANDANEX
                    ' database. The covering argument is always ZIEGEL_DACHPFANNE, whatever
                    ' covering the drawing has.
                    gestellsystem.erzeugeIGestellsystem(
                        systemTyp,
                        datenDachzeichnung.PVModul,
                        a.Item2,
                        a.Item1,
                        datenDachzeichnung.DachNeigung_grad,
                        datenDachzeichnung.DachKonstruktion,
                        Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken("SM Klemmen"),
                        Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben("Standard"),
                        False,
                        Global.LANDANEX.Datenbank.ModDatenbank.GetDatabase_Schienentyp("L_quer"),
                        Global.LANDANEX.Datenbank.ModDatenbank.GetDatabase_Schienentyp("L_quer"),
                        15, 18,
                        Nothing, False, False, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)

                Case Hersteller.Zenlalio
                    Dim gestellsystem As PVscout.BaseGestellsystem.Zenlalio = basegestell
                    Dim a = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' As with IXRATEC, the flat roof is tested first, then TRAPEZBLECH, then
                    ' KALZIPDACH, and everything else takes the last branch. The covering passed
                    ' in each call is fixed per branch, not read from the drawing.
                    If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                        ' The flat-roof TRICFduo call passes Nothing for hook and rail and
                        ' ZIEGEL_DACHPFANNE as the covering, even though the roof is flat.
                        gestellsystem.erzeugeIGestellsystem(Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG,
                                                                datenDachzeichnung.PVModul,
                                                                a.Item2,
                                                                a.Item1,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                datenDachzeichnung.DachNeigung_grad,
                                                                datenDachzeichnung.DachKonstruktion,
                                                                datenDachzeichnung.HochsickenAnzeigen,
                                                                Nothing, Nothing, Nothing, Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM,
                                                                getSonnenEinfallsWinkel_grad(),
                                                                  10, 12,
                                                                  1.74, False, Nothing, 0,
                                                                  6000, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE,
                                                                  New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0, 100, 0, 18000))
                    ElseIf datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                        ' Trapezoidal sheet uses the hook key "TRfix Standard" and the rail
                        ' "Standard Süd", and its Dehnungsfuge arguments differ from the other
                        ' sloped branches.
                        gestellsystem.erzeugeIGestellsystem(Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG_TRAPEZ,
                                                                datenDachzeichnung.PVModul,
                                                                a.Item2,
                                                                a.Item1,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                datenDachzeichnung.DachNeigung_grad,
                                                                datenDachzeichnung.DachKonstruktion,
                                                                datenDachzeichnung.HochsickenAnzeigen,
                                                                ModDatenbankZenlalio.getDatabaseHakenZenlalio("TRfix Standard"), ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("Standard Süd"), Nothing, Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM,
                                                                getSonnenEinfallsWinkel_grad(),
                                                                  10, 12,
                                                                  1.74, False, Nothing, 0,
                                                                  6000, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH,
                                                                  New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 0, 6000, 0))
                    ElseIf datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                        ' KALZIPDACH uses the single-layer system with the "Einlagig Standard"
                        ' hook and passes KALZIPDACH as the covering.
                        gestellsystem.erzeugeIGestellsystem(Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG,
                                                                datenDachzeichnung.PVModul,
                                                                a.Item2,
                                                                a.Item1,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                datenDachzeichnung.DachNeigung_grad,
                                                                datenDachzeichnung.DachKonstruktion,
                                                                datenDachzeichnung.HochsickenAnzeigen,
                                                                ModDatenbankZenlalio.getDatabaseHakenZenlalio("Einlagig Standard"), ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("Standard Süd"), Nothing, Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM,
                                                                getSonnenEinfallsWinkel_grad(),
                                                                  10, 12,
                                                                  1.74, False, Nothing, 0,
                                                                  6000, Galnelio.Typ.Dacheindeckung.KALZIPDACH,
                                                                  New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 50, 12000, 12000))
                    Else
                        ' The default sloped branch passes KIESSCHUETTUNG as the covering. For
                        ' example, a SATTELDACH with ZIEGEL_DACHPFANNE is built with that value,
                        ' not with its own covering.
                        gestellsystem.erzeugeIGestellsystem(Global.Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG,
                                                                datenDachzeichnung.PVModul,
                                                                a.Item2,
                                                                a.Item1,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                Nothing,
                                                                datenDachzeichnung.DachNeigung_grad,
                                                                datenDachzeichnung.DachKonstruktion,
                                                                datenDachzeichnung.HochsickenAnzeigen,
                                                                ModDatenbankZenlalio.getDatabaseHakenZenlalio("Einlagig Standard"), ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("Standard Süd"), Nothing, Global.Zenlalio.Typ.Klemmsystem.ALUMINIUM,
                                                                getSonnenEinfallsWinkel_grad(),
                                                                  10, 12,
                                                                  1.74, False, Nothing, 0,
                                                                  6000, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG,
                                                                  New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 50, 12000, 12000))
                    End If

                Case Hersteller.elmenia
                    Dim gestellsystem As PVscout.BaseGestellsystem.elmenia = basegestell
                    Dim wind = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
                    ' The flat roof is again tested before TRAPEZBLECH. The flat-roof elevation
                    ' gets no hook or rail, KIESSCHUETTUNG as the covering and the fixed 10.
                    If datenDachzeichnung.Dachart = Dachart.FLACHDACH Then
                        gestellsystem.erzeugeIGestellsystem(Global.elmenia.Typ.Gestellsystem.ELMENIA_AUFSTAENDERUNG, datenDachzeichnung.PVModul, Nothing, wind.Item2, wind.Item1, Nothing, Nothing, Nothing, Nothing, datenDachzeichnung.DachNeigung_grad,
                            Nothing, Nothing, datenDachzeichnung.DachKonstruktion, Global.elmenia.Typ.Klemmsystem.ALUMINIUM, Nothing, False, Nothing, 0, 6000, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, 10, False,
                            New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0, 100, 0, 18000))
                    ElseIf datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                        ' Trapezoidal sheet gets the "U 50/20/2" hook and the "Standard" rail from
                        ' the elmenia database, with Materialart.Stahl and the fixed 5.
                        gestellsystem.erzeugeIGestellsystem(Global.elmenia.Typ.Gestellsystem.ELMENIA_EINLAGIG_TRAPEZ, datenDachzeichnung.PVModul, ModDatenbankElmenia.getDatabaseHakenelmenia("U 50/20/2"), wind.Item2, wind.Item1, Nothing, Nothing, Nothing, Nothing, datenDachzeichnung.DachNeigung_grad,
                            ModDatenbankElmenia.getDatabase_elmeniaSchienentyp("Standard"), Nothing, datenDachzeichnung.DachKonstruktion, Global.elmenia.Typ.Klemmsystem.ALUMINIUM, Nothing, datenDachzeichnung.HochsickenAnzeigen, Galnelio.Typ.Materialart.Stahl, 5, 6000, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, 0, False,
                            New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 0, 6000, 0))
                    Else
                        ' All other sloped coverings get the single-layer system with
                        ' GestellBelegung.JEDEDK and ZIEGEL_DACHPFANNE as the covering, whatever
                        ' the drawing's covering is.
                        gestellsystem.erzeugeIGestellsystem(Global.elmenia.Typ.Gestellsystem.ELMENIA_EINLAGIG, datenDachzeichnung.PVModul, ModDatenbankElmenia.getDatabaseHakenelmenia("U 50/20/2"), wind.Item2, wind.Item1, Nothing, Nothing, Nothing, Nothing, datenDachzeichnung.DachNeigung_grad,
                            ModDatenbankElmenia.getDatabase_elmeniaSchienentyp("Standard"), Nothing, datenDachzeichnung.DachKonstruktion, Global.elmenia.Typ.Klemmsystem.ALUMINIUM, Galnelio.Typ.GestellBelegung.JEDEDK, datenDachzeichnung.HochsickenAnzeigen, Nothing, 0, 6000, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, 0, False,
                            New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 50, 12000, 12000))
                    End If

            End Select
            ' This is read after the Select, so after the Calnovia fallback it returns the
            ' Galnelio system that replaced basegestell, not the Calnovia one.
            Return basegestell.IGestellsystem

        End Function

        ''' <summary>
        ''' Name of the embedded resource stream that pictures the rail type (its NameResourceStreamIcon),
        ''' String.Empty where it names none.
        ''' </summary>
        Public Shared Function GetGestellsystemBild(ByVal p_Schienentyp As Global.elmenia.Typ.Schienentyp) As String
            ' A name that is Nothing becomes String.Empty here, so callers never receive Nothing.
            ' An empty name gives the same String.Empty result as a missing one.
            If String.IsNullOrEmpty(p_Schienentyp.NameResourceStreamIcon) Then Return String.Empty
            Return p_Schienentyp.NameResourceStreamIcon
        End Function

    End Class
End Namespace
