''' <summary>
''' The tens digit groups the keys: 1x without Windsafe, 2x with Windsafe, 31 AluLight, 4x
''' AluGrid100. The numbers are explicit, so renaming a member keeps its stored value.
''' </summary>
Public Enum enumSchluesselFarbgebung
    ohneWindsafe_ab10Grad_AttikaKleiner50cm = 11
    ohneWindsafe_ab10Grad_AttikaKleiner100cm = 12
    ohneWindsafe_ab10Grad_AttikaAb100cm = 13
    ohneWindsafe_kleiner10Grad_AttikaKleiner50cm = 14
    ohneWindsafe_kleiner10Grad_AttikaKleiner100cm = 15
    ohneWindsafe_kleiner10Grad_AttikaAb100cm = 16

    mitWindsafe_ab10Grad_AttikaKleiner50cm = 21
    mitWindsafe_ab10Grad_AttikaKleiner100cm = 22
    mitWindsafe_ab10Grad_AttikaAb100cm = 23
    mitWindsafe_kleiner10Grad_AttikaKleiner50cm = 24
    mitWindsafe_kleiner10Grad_AttikaKleiner100cm = 25
    mitWindsafe_kleiner10Grad_AttikaAb100cm = 26

    AluLight = 31
    AluGrid100_AttikaKleiner50cm = 41
    AluGrid100_AttikaKleiner100cm = 42
    AluGrid100_AttikaAb100cm = 43
End Enum

Public Enum Ballastierungstyp
    Punktlasten = 0
    Streckenlasten = 1
    Kiesschuettung = 2
End Enum

''' <summary>
''' As a structure, GeoData is copied on assignment. Changing a copy leaves the original
''' unchanged.
''' </summary>
Friend Structure GeoData
    Public Schneelast As Double
    Public Windlast As Double
    Public IsoCode As String
    Public UsedStandard As EnumUsedStandard
    Public Breitengrad As Double
    Public Produktebene As ProduktEbene
    Public ProduktLinie As EnumProduktlinie
    Public Modulgewicht As Double
    Public Zuverlaessigkeitsklasse As Zuverlaessigkeitsklasse
    Public Zuverlaessigkeitsverfahren As Integer
    Public HoeheNN As Integer
End Structure


Public Enum Kieswannentyp
    SolRack = 0
    SolRack_Alu = 1
    SolCube = 2
End Enum


Public Enum Laststellung As Integer
    Teillast = 0
    Teillast50 = 1
    Volllast = 2
End Enum


Public Enum ModulKlemme
    Gerahmt = 0
    LaminatEco = 1
    LaminatProfi = 2
    KlickLaminat = 3
    KlickGerahmt = 4
    LaminatProfiS = 5
    LaminatProfiB = 6
    GerahmtErdung = 7
    Ohne = 8
    Rapid = 9
    RapidErdung = 10
End Enum

Public Enum Modulausrichtung
    Landscape = 0
    Portrait = 1
End Enum

Public Enum Rahmung
    Laminat = 0
    Aluminium = 1
End Enum

Public Structure Schraube
    Public Bezeichnung As String
    Public Schaft As Double
    Public Gewinde As Double
    Public vorgespannt As Double
    Public NRd As Double
    Public NRdPassschraube As Double
    Public Schaftdicke As Double
    Public Auslastung As Double
End Structure

''' <summary>
''' Here the second row is 2 and the interior is 1, the reverse of AuflastZone. Casting between
''' the two enums mixes the zones up.
''' </summary>
Public Enum TischLage As Integer
    Randbereich = 0
    Innenbereich = 1
    Reihe2 = 2
End Enum

''' <summary>
''' The values are implicit, so RC1 is 0, not 1.
''' </summary>
Public Enum Zuverlaessigkeitsklasse
    RC1
    RC2
    RC3
    RC4
End Enum


''' <summary>
''' Schwarz is -1, so a cast of a 0-based index never yields it.
''' </summary>
Public Enum enumColorsBelegung
    Schwarz = -1
    Gelb = 0
    Blau = 1
    Rot = 2
    Grau = 3
End Enum

''' <summary>
'''Die Eingabewerte, die für den Klemmpunktabstand eingegeben werden können. siehe: properties/enumKlemmpunkt_Eingabewert
''' </summary>
''' <remarks>A disabled combobox is not an input value of the customer. It is defined automatically from the programm. 
''' The calculation-code doesn´t treat a disabled combobox as input value. therefore a disabled combobox is called nicht definiert
''' true195mm cc195mm, true cc, true mm true195mm (Eingabewert: Wenn cc eingegeben wird, dann automatisch 18%)</remarks>
Public Enum enumKlemmpunkt_Eingabewert
    ''' <summary>
    ''' Nicht definiert. Die Combobox ist in diesem Fall disabled
    ''' </summary>
    ''' <remarks>In diesem Fall liegt kein Eingabewert für das Klemmpunktabstand in Pixel vor. 
    ''' Keine Zeichnung wird erstellt, die Funktionen zur Klemmpunktverschiebung sind disabled.</remarks>
    nichtDefiniert = 0

    ''' <summary>
    ''' in Prozent des Modulabstandes eingegeben
    ''' </summary>
    Prozentwert = 1

    ''' <summary>
    ''' Absoluter Wert: Abstand der Klemme zum rechten Modulrand in mm. Der Prozentwert wird analog eruiert. 
    ''' Er spielt keine Rolle für die Kernberechnung, dient nur als Information für den Kunden. 
    ''' </summary>
    ''' <remarks>Ist enumKlemmpunkt_Eingabewert = mm, dann ist KlemmpunktwertZuEingabewert verfügbar. </remarks>
    Millimeter = 2
End Enum

Public Enum enumModulstatus
    aktiv = 0
    inaktiv = 1
End Enum

Public Enum enumModulAnzeigestatus
    demarkiert = 0
    markiert = 1
End Enum

''' <summary>
''' Interne Verwendung
''' </summary>
Public Enum enumZeichnungsmodus
    Bildschirmausgabe = 0
    Druck = 1
    BildschirmausgabeKlein = 2
    DruckKlein = 3
    Bearbeiten = 4
End Enum

Public Structure sStatik
    Public GammaG_guenstig As Double
    Public GammaG As Double
    Public GammaQ As Double
    Public PsiS As Double
    Public PsiW As Double
    Public Grenzwert As Integer
    Public PsiS2 As Double
    Public Land As String
End Structure
