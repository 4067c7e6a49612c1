' Obrotor keeps the settings of an Obrotor mounting system and builds from them the concrete
' system object it holds in m_IGestellsystem. The long erzeugeIGestellsystem overload copies each
' value into the properties, fills in a missing row pitch, then creates a south Mach1, a Mach1
' FastWest east-west or a Trapez object according to the kind. ini calls it with values from the
' user interface. The overload taking an IGestellsystem works the other way: it adopts a ready
' object and copies its values back into the properties, or rebuilds from the properties when
' given Nothing. Equality compares the held system objects, and berechneStueckliste finds the roof
' drawing by ID and passes it with this object to berechneSystemKomponentenSTL to fill the bill of
' materials.
Option Explicit On

Namespace PVscout.BaseGestellsystem
    Partial Public Class Obrotor
        Inherits PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable

        ''' <summary>
        ''' Plain stored value with no range check, so any Double, negatives included, is kept
        ''' exactly as given.
        ''' </summary>
        Public Property BallastGleitenGesamt() As Double
            Get
                Return m_BallastGleitenGesamt
            End Get
            Set(ByVal value As Double)
                m_BallastGleitenGesamt = value
            End Set
        End Property

        Public Property BallastGleitenAnzahlModule() As Integer
            Get
                Return m_BallastGleitenAnzahlModule
            End Get
            Set(ByVal value As Integer)
                m_BallastGleitenAnzahlModule = value
            End Set
        End Property

        ''' <summary>
        ''' Passes the name of the Obrotor member of the Hersteller enumeration as the manufacturer
        ''' string to the other constructor.
        ''' </summary>
        Public Sub New()
            Me.New(PVscout.Gestellsystem.Hersteller.Obrotor.ToString())
        End Sub

        Public Sub New(ByVal p_GestellsystemHersteller As String)
            MyBase.New(p_GestellsystemHersteller)
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Anything that is not a Obrotor becomes Nothing here and therefore compares unequal.
            Return Equals(Me, TryCast(obj, Obrotor))
        End Function

        ''' <summary>
        ''' The checks run from cheapest to most specific: the same reference (including two
        ''' Nothing) is equal, a single Nothing is not, and differing runtime types are not.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean

            If objA Is objB Then
                Return True
            End If

            If objA Is Nothing OrElse objB Is Nothing Then
                Return False
            End If

            ' The exact runtime types must match, so a derived class never equals a plain
            ' Obrotor.
            If objA.GetType Is objB.GetType = False Then
                Return False
            End If

            ' After the type match this rejects pairs of the same non-Obrotor type, for example
            ' two strings, which would otherwise reach the casts below as Nothing.
            If TypeOf objA Is Obrotor = False Then
                Return False
            End If

            Dim thisGS As Obrotor, thatGS As Obrotor
            thisGS = TryCast(objA, Obrotor)
            thatGS = TryCast(objB, Obrotor)

            ' Object.Equals is true when both held systems are Nothing, false when only one is,
            ' and otherwise defers to the first system's own Equals, so two Obrotor objects with
            ' different settings still count as equal if their system objects do.
            Return Global.System.Object.Equals(thisGS.IGestellsystem, thatGS.IGestellsystem)

        End Function

        ''' <summary>
        ''' A constant keeps the hash consistent with Equals whatever the held systems are, since
        ''' equal objects then share a hash. Every Obrotor lands in the same bucket of a hash table.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 4711
        End Function


        ''' <summary>
        ''' Gives the user control type the interface creates to edit this system.
        ''' </summary>
        Public Overrides ReadOnly Property TypeGestellsystemGUI As System.Type
            Get
                Return GetType(UserGestellsystemObrotor)
            End Get
        End Property


        Public ReadOnly Property AttikaAktiv As Galnelio.Typ.Entscheidung
            Get
                ' Any one wall height above zero makes the attica active. For example, Nord 0,
                ' West 0, Sued 300, Ost 0 gives JA, while all four at zero or below give NEIN.
                If Not (Me.HoeheAttikaNord_mm > 0 OrElse Me.HoeheAttikaWest_mm > 0 OrElse Me.HoeheAttikaSued_mm > 0 OrElse Me.HoeheAttikaOst_mm > 0) Then Return Galnelio.Typ.Entscheidung.NEIN
                Return Galnelio.Typ.Entscheidung.JA
            End Get
        End Property


        ''' <summary>
        ''' Always writes every setting into the properties first and then replaces the held system
        ''' object, so callers see both sides updated together.
        ''' </summary>
        Public Overloads Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Sonneneinfallswinkel As Integer, ByVal p_Aufstaenderungswinkel As Integer, ByVal p_HoeheAttikaNord_mm As Double, ByVal p_HoeheAttikaSued_mm As Double, ByVal p_HoeheAttikaWest_mm As Double, ByVal p_HoeheAttikaOst_mm As Double, ByVal p_OptionBSMA As Global.Obrotor.Typ.Bautenschutz, ByVal p_OptionKabelklemmen As Boolean, ByVal p_OptionErdung As Boolean, ByVal p_OptionGeschraubteReihenverbinder As Boolean, ByVal p_AnzahlBiegeWerkzeuge As Integer, ByVal p_ReihenTeilung As Double, ByVal p_SteinGroessePrimaer As Double, ByVal p_SteinGroesseSekondaer As Double, ByVal p_Befestiger As Global.Obrotor.Typ.BefestigungselementBfmTrapez, ByVal p_istTrapezHF As Boolean, ByVal p_OptionModulTraegerVormontiert As Boolean)

            Dim iGS As Galnelio.Interface.Gestellsystem.IGestellsystem

            ' The Galnelio kind is converted to the Obrotor kind that GsysArt holds.
            Me.GsysArt = CType(p_Art, Global.Obrotor.Typ.Gestellsystem)
            Me.Modul = p_modul
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_m2
            Me.Dachneigung_Grad = p_Neigung_Grad
            Me.Sonneneinfallswinkel_Grad = p_Sonneneinfallswinkel
            Me.m_AufstaenderungsWinkel = p_Aufstaenderungswinkel
            Me.HoeheAttikaNord_mm = p_HoeheAttikaNord_mm
            Me.HoeheAttikaSued_mm = p_HoeheAttikaSued_mm
            Me.HoeheAttikaWest_mm = p_HoeheAttikaWest_mm
            Me.HoeheAttikaOst_mm = p_HoeheAttikaOst_mm
            Me.OptionBSMA = p_OptionBSMA
            Me.OptionKabelklemmen = p_OptionKabelklemmen
            Me.OptionErdung = p_OptionErdung
            Me.ReihenverbinderGeschraubt = p_OptionGeschraubteReihenverbinder
            Me.ModultraegerVormontiert = p_OptionModulTraegerVormontiert
            Me.AnzahlBiegeWerkzeuge = p_AnzahlBiegeWerkzeuge

            ' A row pitch of 0 means "derive it". For Mach1 the computed pitch is rounded to three
            ' decimals (2.34567 becomes 2.346); every other kind gets 2.31. The filled value goes
            ' into ReihenTeilung and into the constructor below.
            If p_ReihenTeilung = 0 Then
                If p_Art = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1 Then
                    ' The properties above are already assigned when berechneReihenTeilung is
                    ' called here, so it runs after the new values are stored.
                    p_ReihenTeilung = CDbl(Math.Round(Me.berechneReihenTeilung(False), 3))
                Else
                    p_ReihenTeilung = 2.31
                End If
            End If
            Me.ReihenTeilung = p_ReihenTeilung
            Me.SteinGroessePrimaer = p_SteinGroessePrimaer
            Me.SteinGroesseSekondaer = p_SteinGroesseSekondaer
            Me.Befestiger = p_Befestiger
            Me.istTrapezHF = p_istTrapezHF

            ' A missing kind falls back to the south Mach1 system. An unrecognised kind leaves the
            ' held object as Nothing, while the properties above keep the new values.
            If p_Art Is Nothing OrElse p_Art = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1 Then
                ' Each system object receives its own two new empty dictionaries, so no dictionary
                ' is shared between objects.
                iGS = New PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung(p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_HoeheAttikaNord_mm, p_HoeheAttikaSued_mm, p_HoeheAttikaWest_mm, p_HoeheAttikaOst_mm, p_OptionBSMA, p_OptionKabelklemmen, p_OptionErdung, p_Aufstaenderungswinkel, p_Sonneneinfallswinkel, New Generic.Dictionary(Of String, Double), New Generic.Dictionary(Of String, Double), p_OptionGeschraubteReihenverbinder, p_AnzahlBiegeWerkzeuge, p_ReihenTeilung, p_SteinGroessePrimaer, p_SteinGroesseSekondaer, p_Befestiger, p_OptionModulTraegerVormontiert)
            ElseIf p_Art = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST Then
                iGS = New PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest(p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_HoeheAttikaNord_mm, p_HoeheAttikaSued_mm, p_HoeheAttikaWest_mm, p_HoeheAttikaOst_mm, p_OptionBSMA, p_OptionKabelklemmen, p_OptionErdung, p_Aufstaenderungswinkel, p_Sonneneinfallswinkel, New Generic.Dictionary(Of String, Double), New Generic.Dictionary(Of String, Double), p_OptionGeschraubteReihenverbinder, p_AnzahlBiegeWerkzeuge, p_ReihenTeilung, p_SteinGroessePrimaer, p_SteinGroesseSekondaer, p_Befestiger, p_OptionModulTraegerVormontiert)
            ElseIf p_Art = Global.Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ Then
                ' The Trapez system takes the HF flag but neither the sun angle nor the tilt
                ' angle.
                iGS = New PVscout.Gestellsystem.Obrotor.Trapez(p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_HoeheAttikaNord_mm, p_HoeheAttikaSued_mm, p_HoeheAttikaWest_mm, p_HoeheAttikaOst_mm, p_OptionBSMA, p_OptionKabelklemmen, p_OptionErdung, New Generic.Dictionary(Of String, Double), New Generic.Dictionary(Of String, Double), p_OptionGeschraubteReihenverbinder, p_AnzahlBiegeWerkzeuge, p_ReihenTeilung, p_SteinGroessePrimaer, p_SteinGroesseSekondaer, p_Befestiger, p_istTrapezHF, p_OptionModulTraegerVormontiert)
            Else
                iGS = Nothing
            End If

            m_IGestellsystem = iGS

        End Sub

        ''' <summary>
        ''' Legt das Gestell mit den Werten der Oberfläche an (UserGestellsystemObrotor.erstelleGestellsystemVonGUI).
        ''' Art, Modul, Lasten, Neigung, Anstellwinkel, Bautenschutz, Befestiger und HF/QF gehen an erzeugeIGestellsystem;
        ''' Attika, Optionen und Steingrößen bleiben, wie dieses Objekt sie hält; die Reihenteilung wird neu bestimmt.
        ''' </summary>
        Public Sub ini(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Gebaeudehoehe As Double, ByVal p_PlzRegion As Integer, ByVal p_Aufstaenderungswinkel As Integer, ByVal p_VorgabeFlaechenanteil As Double, ByVal p_VorgabeAbstandReihen As Double, ByVal p_VorgabeAbstPvModule As Double, ByVal p_VorgabeLL As Double, ByVal p_OptionBSMA As Global.Obrotor.Typ.Bautenschutz, ByVal p_AlleModulTypen As Boolean, ByVal p_ExtraPVModule As Boolean, ByVal p_ReihenJePVModul As Boolean, ByVal p_AnzahlModuleUeberMoeneLandschaft As Integer, ByVal p_AbstandVerbinder As Double, ByVal p_HoeheVorne As Double, ByVal p_HoeheHinten As Double, ByVal p_Befestiger As Global.Obrotor.Typ.BefestigungselementBfmTrapez, ByVal p_istTrapezHF As Boolean, ByVal p_Leicht As Boolean)
            ' ini takes snow before wind, while erzeugeIGestellsystem takes wind before snow, so
            ' the two arguments are swapped in this call. The row pitch is passed as 0, and the
            ' roof construction is fixed to BETONDACH.
            Me.erzeugeIGestellsystem(p_Art, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, Galnelio.Typ.Dachkonstruktion.BETONDACH, Me.Sonneneinfallswinkel_Grad, p_Aufstaenderungswinkel, Me.HoeheAttikaNord_mm, Me.HoeheAttikaSued_mm, Me.HoeheAttikaWest_mm, Me.HoeheAttikaOst_mm, p_OptionBSMA, Me.OptionKabelklemmen, Me.OptionErdung, Me.ReihenverbinderGeschraubt, Me.AnzahlBiegeWerkzeuge, 0, Me.SteinGroessePrimaer, Me.SteinGroesseSekondaer, p_Befestiger, p_istTrapezHF, Me.ModultraegerVormontiert)
        End Sub

        ''' <summary>
        ''' Erzeugt aus den globalen Properties ein neues Gestellsystem
        ''' </summary>
        Public Overloads Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)

            Dim iGestellsystem As PVscout.Gestellsystem.Obrotor.BasisGestellObrotor
            Dim iGS As Galnelio.Interface.Gestellsystem.IGestellsystem

            ' With no object given, the system is rebuilt from the current properties. The stored
            ' row pitch is reused and is only recomputed if it is 0.
            If p_iGSys Is Nothing Then
                Me.erzeugeIGestellsystem(Me.GsysArt, Me.Modul, Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2, Me.Dachneigung_Grad, Galnelio.Typ.Dachkonstruktion.BETONDACH, Me.Sonneneinfallswinkel_Grad, m_AufstaenderungsWinkel, Me.HoeheAttikaNord_mm, Me.HoeheAttikaSued_mm, Me.HoeheAttikaWest_mm, Me.HoeheAttikaOst_mm, Me.OptionBSMA, Me.OptionKabelklemmen, Me.OptionErdung, Me.ReihenverbinderGeschraubt, Me.AnzahlBiegeWerkzeuge, Me.ReihenTeilung, Me.SteinGroessePrimaer, Me.SteinGroesseSekondaer, Me.Befestiger, Me.istTrapezHF, Me.ModultraegerVormontiert)
                Return
            End If

            iGS = p_iGSys
            ' The object is stored before the cast below. If that cast throws, m_IGestellsystem
            ' already holds the new object while the properties still hold the old values.
            m_IGestellsystem = iGS
            ' This cast throws unless the object is a BasisGestellObrotor.
            iGestellsystem = CType(m_IGestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor)

            If TypeOf iGestellsystem Is PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest Then

                Me.GsysArt = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST
                Me.Sonneneinfallswinkel_Grad = CType(m_IGestellsystem, PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest).Sonneneinfallswinkwel_Grad
                ' CInt rounds halves to the even neighbour, so a tilt of 12.5 becomes 12 and 13.5
                ' becomes 14.
                Me.m_AufstaenderungsWinkel = CInt(CType(m_IGestellsystem, PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest).Aufstaenderungswinkel_Grad)

            ElseIf TypeOf iGestellsystem Is PVscout.Gestellsystem.Obrotor.Trapez Then

                Me.GsysArt = Global.Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ
                ' For Trapez only the fastener and the HF flag are read back. The sun angle and
                ' the tilt angle keep their previous values.
                Me.Befestiger = CType(m_IGestellsystem, PVscout.Gestellsystem.Obrotor.Trapez).Befestigungsart
                Me.istTrapezHF = CType(m_IGestellsystem, PVscout.Gestellsystem.Obrotor.Trapez).ist_Trapez_HF

            Else

                ' Any other BasisGestellObrotor is treated as the south Mach1 system. The casts
                ' below throw unless it is a Mach1SuedAufstaenderung.
                Me.GsysArt = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1
                Me.Sonneneinfallswinkel_Grad = CType(m_IGestellsystem, PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung).Sonneneinfallswinkwel_Grad
                Me.m_AufstaenderungsWinkel = CInt(CType(m_IGestellsystem, PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung).Aufstaenderungswinkel_Grad)

            End If

            ' These values are read through the common base type, so all three kinds copy them the
            ' same way.
            Me.Modul = iGestellsystem.Modul
            Me.Winddruck_kN_pro_m2 = iGestellsystem.Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = iGestellsystem.SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = iGestellsystem.Dachneigung_Grad
            Me.HoeheAttikaNord_mm = iGestellsystem.HoeheAttikaNord_mm
            Me.HoeheAttikaSued_mm = iGestellsystem.HoeheAttikaSued_mm
            Me.HoeheAttikaWest_mm = iGestellsystem.HoeheAttikaWest_mm
            Me.HoeheAttikaOst_mm = iGestellsystem.HoeheAttikaOst_mm
            Me.OptionBSMA = iGestellsystem.OptionBSMA
            Me.OptionKabelklemmen = iGestellsystem.OptionKabelklemmen
            Me.OptionErdung = iGestellsystem.OptionErdung
            Me.ReihenverbinderGeschraubt = iGestellsystem.ReihenverbinderGeschraubt
            Me.ModultraegerVormontiert = iGestellsystem.ModultraegerVormontiert
            Me.AnzahlBiegeWerkzeuge = iGestellsystem.AnzahlBiegeWerkzeuge
            Me.ReihenTeilung = iGestellsystem.ReihenTeilung
            Me.SteinGroessePrimaer = iGestellsystem.SteinGroessePrimaer
            Me.SteinGroesseSekondaer = iGestellsystem.SteinGroesseSekondaer

        End Sub

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Return Nothing
        End Function

        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            ' A missing table, a missing roof ID or an empty entry leaves the bill unchanged and
            ' returns it as it came in.
            If r_DachDaten Is Nothing Then Return r_bill

            Dim p_dachZeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung

            ' Hashtable keys match through Equals on the boxed key, so the roof must have been
            ' added under an Integer key. A Long key with the same number would not be found.
            If False = r_DachDaten.ContainsKey(p_DachID) Then Return r_bill

            ' This cast throws if the entry stored under the roof ID is not a Dachzeichnung.
            p_dachZeichnung = CType(r_DachDaten(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)

            If p_dachZeichnung Is Nothing Then Return r_bill

            ' The shared component calculation receives this object, the drawing, the field ID and
            ' the bill. Its result is cast back to BillOfMaterials, which throws if it is some
            ' other type.
            Return CType(Obrotor.berechneSystemKomponentenSTL(Me, p_dachZeichnung, p_FeldID, r_bill), Galnelio.Stueckliste.BillOfMaterials)

        End Function

        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            Return Nothing
        End Function


    End Class
End Namespace
