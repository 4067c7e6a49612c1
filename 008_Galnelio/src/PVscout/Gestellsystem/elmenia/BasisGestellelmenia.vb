' Abstract base for mounting-rack systems behind IGestellsystem. It stores the site loads (wind
' pressure, snow load, terrain category, wind and snow zones), the chosen hook, module, clamp
' system, wood screw and rail length. From these it derives module dimensions, clamp choices, hook
' density, parts-list entries and wind, snow and weight loads. Subclasses supply spacing, field
' limits, orientation rules and Copy, and may override geometry, parts lists and XML reading. An
' instance is filled either through the full constructor or through the empty constructor followed
' by ReadXml, which hands each child element to ReadXmlSelect; every element WriteXml emits is one
' that ReadXmlSelect recognises. The load methods read the global ModPVscout.g_projekt and
' dereference Modul directly, so both must be set before they are called.
Option Explicit On
Option Strict On
Imports System.Collections.Generic
Imports elmenia.Artikel
Imports Galnelio
Imports Galnelio.Standort.Typ


Namespace PVscout.Gestellsystem.elmenia
    ''' <summary>
    ''' Equality is value-based over all stored parameters through the shared Equals below. Spacing,
    ''' field sizes, orientation checks, IModulfeld and Copy are left abstract for each concrete
    ''' rack system.
    ''' </summary>
    Public MustInherit Class BasisGestellelmenia
        Implements Galnelio.Interface.Gestellsystem.IGestellsystem, System.IEquatable(Of Object)

        ''' <summary>
        ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Kopie: alle Werte der Basis aus der Vorlage, auch Holzschraube und HolzschraubeAktiv.
        ''' </summary>
        Protected Sub New(ByVal p_Vorlage As BasisGestellelmenia)
            ' Delegates to the full constructor so every base value passes through the same
            ' property setters. The wood screw and its active flag are not constructor parameters,
            ' so they are assigned afterwards. Object-typed values such as hook, module and clamp
            ' system are taken over by reference, so the copy and the template share those
            ' instances.
            Me.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.GelaendeKategorie, p_Vorlage.Windlastzone, p_Vorlage.Schneelastzone, p_Vorlage.VerfeinerungGelaendekategorie, p_Vorlage.Dachneigung_Grad, p_Vorlage.Klemmsystem, p_Vorlage.Schienenlaenge_mm, p_Vorlage.Dehnungsfuge)
            Me.Holzschraube = p_Vorlage.Holzschraube
            Me.HolzschraubeAktiv = p_Vorlage.HolzschraubeAktiv
        End Sub


#Region "Klassenvariablen"

        ''' <summary>
        ''' These names are the contract between ReadXmlSelect and WriteXml. Renaming one side only
        ''' means the other no longer matches, and the element is then skipped on reading.
        ''' </summary>
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
        Protected Const c_XML_ELEMENT_KLEMMSYSTEM As String = "Klemmsystem"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE As String = "Holzschraube"
        Protected Const c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV As String = "HolzschraubeAktiv"
        ''' <summary>
        ''' The module is stored under this element name, not under c_XML_ELEMENT_MODUL.
        ''' </summary>
        Protected Const c_XML_ELEMENT_GESTELLBELEGUNG As String = "Gestellbelegung"
        Protected Const c_XML_ELEMENT_BAUTENSCHUTZ As String = "Bautenschutz"
        ''' <summary>
        ''' Reading and writing in this class both use c_XML_ATTRIBUTE_TYPE ("Type"). The two
        ''' constants differ in spelling and are not interchangeable.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"
        Protected Const c_XML_ATTRIBUTE_TYPE As String = "Type"
        Protected Const c_XML_ELEMENT_GELAENDEKATEGORIE As String = "Gelaendekategorie"
        Protected Const c_XML_ELEMENT_WINDLASTZONE As String = "Windlastzone"
        Protected Const c_XML_ELEMENT_SCHNEELASTZONE As String = "Schneelastzone"
        Protected Const c_XML_VERFEINERUNGGK As String = "GelaendekategorieVerfeinerung"
        Protected Const c_XML_ELEMENT_SCHIENENLAENGE As String = "Schienenlaenge_mm"
        Protected Const c_XML_ELEMENT_DEHNUNGSFUGE As String = "Dehnungsfuge"

        ''' <summary>
        ''' Befestigungsmittelabmessung_m returns a literal 0.1F × 0.1F of the same size rather than
        ''' these constants, so changing these alone does not change that property.
        ''' </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D

        ''' <summary>
        ''' A single minimum fixing-point distance is served for both the horizontal and the
        ''' vertical property.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

        Private m_Befestigungsmittel As Haken
        Private m_Modul As Galnelio.Artikel.PVModul
        Private m_Winddruck_kN_pro_m2 As Decimal
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Private m_Dachneigung_Grad As Decimal
        Private m_Klemmsystem As Global.elmenia.Typ.Klemmsystem
        Private m_Holzschraube As Schraube
        ''' <summary>
        ''' Kept separately from m_Holzschraube so a screw can stay selected while being switched
        ''' off. Both values are written, read, copied and compared.
        ''' </summary>
        Private m_HolzschraubeAktiv As Boolean
        Private m_GelaendeKategorie As Gelaendekategorie
        Private m_Windlastzone As Windlastzone
        Private m_Schneelastzone As Schneelastzone
        Private m_VerfeinerungGelaendekategorie As GelaendekategorieVerfeinerung
        Private m_Schienenlaenge_mm As Double
        ''' <summary>
        ''' Backing field of Dehnungsfuge, set by the constructor and by ReadXmlSelect.
        ''' </summary>
        Private m_Dehungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge

#End Region

#Region "Eigenschaften"

        Public Property Befestigungsmittel As Haken
            Get
                Return m_Befestigungsmittel
            End Get
            Set(value As Haken)
                m_Befestigungsmittel = value
            End Set
        End Property

        Public Property Modul As Galnelio.Artikel.PVModul
            Get
                Return m_Modul
            End Get
            Set(value As Galnelio.Artikel.PVModul)
                m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Stores the whole module object, not just a name. Module-size getters and
            ' GesamtHoehe_mm then reflect it at once.
            Me.Modul = p_PVModul
        End Sub

        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        Public Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property

        Public Property Klemmsystem As Global.elmenia.Typ.Klemmsystem
            Get
                Return m_Klemmsystem
            End Get
            Set(value As Global.elmenia.Typ.Klemmsystem)
                m_Klemmsystem = value
            End Set
        End Property

        Public Property Holzschraube As Schraube
            Get
                Return m_Holzschraube
            End Get
            Set(value As Schraube)
                m_Holzschraube = value
            End Set
        End Property

        Public Property HolzschraubeAktiv As Boolean
            Get
                Return m_HolzschraubeAktiv
            End Get
            Set(value As Boolean)
                m_HolzschraubeAktiv = value
            End Set
        End Property

        Public Property GelaendeKategorie As Gelaendekategorie
            Get
                Return m_GelaendeKategorie
            End Get
            Set(value As Gelaendekategorie)
                m_GelaendeKategorie = value
            End Set
        End Property

        Public Property Windlastzone As Windlastzone
            Get
                Return m_Windlastzone
            End Get
            Set(value As Windlastzone)
                m_Windlastzone = value
            End Set
        End Property

        Public Property Schneelastzone As Schneelastzone
            Get
                Return m_Schneelastzone
            End Get
            Set(value As Schneelastzone)
                m_Schneelastzone = value
            End Set
        End Property

        Public Property VerfeinerungGelaendekategorie As GelaendekategorieVerfeinerung
            Get
                Return m_VerfeinerungGelaendekategorie
            End Get
            Set(value As GelaendekategorieVerfeinerung)
                m_VerfeinerungGelaendekategorie = value
            End Set
        End Property

        Public Property Schienenlaenge_mm As Double
            Get
                Return m_Schienenlaenge_mm
            End Get
            Set(value As Double)
                m_Schienenlaenge_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Implemented per rack system. The result may depend on the roof construction passed in.
        ''' </summary>
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich
        ''' <summary>
        ''' Distanz zwischen zwei Modulen
        ''' </summary>
        ''' <param name="p_Hochkant">On: Abstand zweier hochkant benachbarter Module (bereits gedreht um 90 Grad)
        ''' Off: Abstand zweier quer benachbarter Module</param>
        ''' <remarks>Einheitlich in Metern</remarks>
        Public MustOverride ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m

        Public MustOverride ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich


        ''' <summary>
        ''' Distanz zwischen zwei Modulen
        ''' </summary>
        ''' <param name="p_Hochkant">On: Abstand zweier quer benachbarter Module (un gedrehten zustand)
        ''' Off: Abstand zweier hochkant benachbarter Module (kein Drehen nötig)</param>
        ''' <remarks>Einheitlich in Metern</remarks>
        Public MustOverride ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m

        ''' <summary>
        ''' Both sizes are in metres as SizeF, consistent with the other _m members.
        ''' </summary>
        Public MustOverride ReadOnly Property MaximaleFelddimension_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m

        Public MustOverride ReadOnly Property MinimaleFelddimension_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m

        ''' <summary>
        ''' Each concrete rack system exposes its own module-field object here.
        ''' </summary>
        Public MustOverride ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld

        ''' <summary>
        ''' Subclasses can build their copy on the protected copy constructor so base values are
        ''' carried over.
        ''' </summary>
        Public MustOverride Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy

        ''' <summary>
        ''' Defaults to the effective module height for the given orientation. For a 1700 × 1000 mm
        ''' module, True gives 1.7 and False gives 1.0. Subclasses with tilted modules can override
        ''' it.
        ''' </summary>
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                Return CType(ModulAbmessungEffektiv_m(p_Hochkant).Height, Decimal)
            End Get
        End Property

        ''' <summary>
        ''' The base rack lies flat on the roof. Tilting subclasses override this, and
        ''' NeigungWinkel_Grad follows them.
        ''' </summary>
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' CInt rounds to the nearest integer, with halves going to the even neighbour.
                ' 12.5 becomes 12 and 13.5 becomes 14.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module there is no height to report, so the drawing receives 0 instead
                ' of an exception.
                If Me.Modul Is Nothing Then Return 0
                ' getModulHoehe_m(True) returns Laenge_mm / 1000, so this normally gives back
                ' Laenge_mm, e.g. 1700. A subclass overriding getModulHoehe_m changes it too.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        ''' <summary>
        ''' Horizontal and vertical minimum distances are the same 0.33 m constant. They differ only
        ''' if a subclass adds its own members.
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property


        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m

            Get
                ' Width and height come from the two overridable getters and are narrowed from
                ' Decimal to Single. For 1700 × 1000 mm, portrait yields 1.0 × 1.7 and landscape
                ' yields 1.7 × 1.0; without a module both are 0.
                Dim l_GesizeF As New SizeF(CSng(getModulBreite_m(p_Hochkant)), CSng(getModulHoehe_m(p_Hochkant)))
                Return l_GesizeF
            End Get
        End Property

        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' Same size as c_BEFESTIGUNGSSMITTEL_BREITE_M/HOEHE_M, written as a literal.
                Dim l_GesizeF As New SizeF(0.1F, 0.1F)
                Return l_GesizeF
            End Get
        End Property

        Public Property Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge
            Get
                Return m_Dehungsfuge
            End Get
            Set(value As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
                m_Dehungsfuge = value
            End Set
        End Property

#End Region

#Region "Konstruktor"

        ''' <summary>
        ''' Every value goes through its property setter. None of these setters is Overridable and
        ''' none depends on another, so the assignment order has no effect.
        ''' </summary>
        Public Sub New(p_Befestigungsmittel As Haken,
                       p_Modul As Galnelio.Artikel.PVModul,
                       p_Winddruck_kN_pro_m2 As Decimal,
                       p_SchneelastAmBoden_kN_pro_m2 As Decimal,
                       p_GelaendeKategorie As Gelaendekategorie,
                       p_Windlastzone As Windlastzone,
                       p_Schneelastzone As Schneelastzone,
                       p_GelaendekategorieVerfeinerung As GelaendekategorieVerfeinerung,
                       p_Dachneigung_Grad As Decimal,
                       p_Klemmsystem As Global.elmenia.Typ.Klemmsystem,
                       p_Schienenlaenge_mm As Double,
                       p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)


            Dachneigung_Grad = p_Dachneigung_Grad

            Klemmsystem = p_Klemmsystem
            VerfeinerungGelaendekategorie = p_GelaendekategorieVerfeinerung
            SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            GelaendeKategorie = p_GelaendeKategorie
            Schienenlaenge_mm = p_Schienenlaenge_mm
            Dehnungsfuge = p_Dehnungsfuge
            Befestigungsmittel = p_Befestigungsmittel
            Modul = p_Modul
            Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Windlastzone = p_Windlastzone
            Schneelastzone = p_Schneelastzone
        End Sub

#End Region

#Region "Methoden"

        ''' <summary>
        ''' Portrait (True) means the module's length is its height on the roof, and landscape means
        ''' its width. Millimetres are divided by 1000D, so the result stays Decimal, e.g. 1765 mm
        ''' gives 1.765.
        ''' </summary>
        Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
            'Modul ist nichts gewält, somit gibt es keine Moduldaten
            If Me.Modul Is Nothing Then
                Return 0
            End If
            If p_Hochkant = True Then
                Return Modul.Laenge_mm / 1000D
            Else
                Return Modul.Breite_mm / 1000D
            End If
        End Function

        ''' <summary>
        ''' Mirror of getModulHoehe_m: portrait returns the width and landscape the length. Both
        ''' getters return 0 without a module, so callers receive a zero size instead of an
        ''' exception.
        ''' </summary>
        Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
            If Me.Modul Is Nothing Then
                Return 0
            End If
            If p_Hochkant = True Then
                Return Modul.Breite_mm / 1000D
            Else
                Return Modul.Laenge_mm / 1000D
            End If
        End Function

        ''' <summary>
        ''' erstellt die Stückliste für die Montage
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GetStueckliste
            ' The list is returned even when empty, so callers never receive Nothing from the base
            ' implementation.
            Dim Liste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            ' The parameter must be a Dachzeichnung. Another type makes CType throw, and Nothing
            ' leads to an exception on the next line.
            Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim l_BedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_Dachzeichnung.BedarfsListe

            ' A drawing without a demand list yields an empty parts list rather than an error.
            If (l_BedarfsListe Is Nothing) Then
                Return Liste
            End If
            Dim Bef As Galnelio.Artikel.Artikel = Nothing
            Dim AnzahlBefestigungsmittel As Double = 0

            '(Summe) Anzahl gesetzter Haken ist nicht gleich gesetzter Haken => Diagnose
            If l_BedarfsListe.AnzahlBefestigungsmittel_St <> l_Dachzeichnung.getAnzahlGesetzterHaken() Then
                AnzahlBefestigungsmittel = l_Dachzeichnung.getAnzahlGesetzterHaken()
            Else
                AnzahlBefestigungsmittel = l_BedarfsListe.AnzahlBefestigungsmittel_St
            End If

            '
            'Haken
            '
            Bef = Me.Befestigungsmittel
            If Not Bef Is Nothing Then
                ' One item per parts-list call for the selected hook, with the hook count as
                ' quantity and the drawing's ID as roof reference.
                Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(AnzahlBefestigungsmittel), 1D, Bef, l_Dachzeichnung.ID))
            End If
            '
            'Unterkonstruktion
            If Not Bef Is Nothing _
                AndAlso Bef.getBeschreibung1() IsNot Nothing AndAlso Bef.getBeschreibung1().IndexOf("Prokal") <> -1 Then

                ' The underlay is looked up by fixed article key. If the database has no such
                ' article, nothing is added and no error is raised.
                Dim UK As Object = ModDatenbankElmenia.getDatabaseUnterkonstruktionelmenia("Unterlegplatte")
                If Not UK Is Nothing Then
                    Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(AnzahlBefestigungsmittel), 1D, CType(UK, Galnelio.Artikel.Artikel), l_Dachzeichnung.ID))
                End If

            End If

            Return Liste
        End Function


        ''' <summary>
        ''' Berechnung der Bedarfsliste ( Summe der Schienenlängen )
        ''' </summary>
        ''' <param name="r_Bill"></param>
        ''' <param name="p_Schienen"></param>
        ''' <remarks></remarks>
        Protected Sub getSchienen(ByRef r_Bill As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem), p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), p_aktuellerSchienentyp As Global.elmenia.Typ.Schienentyp, p_SchienenLaenge_mm As Double, p_DachID As Integer, p_istModultraeger As Boolean, p_AnzahlEndkappen As Integer)

            ' Sums the needed rail length from the demand items and converts it into whole rails
            ' of the chosen database rail. It then appends rails, connectors and end caps to
            ' r_Bill. The list is only appended to and never replaced, although it is passed
            ' ByRef.
            Dim l_Packungseinheit As Decimal
            Dim l_Anzahl_St As Integer
            'Summe Schienenlänge
            Dim l_Sum_SchienenlaengeMm As Decimal = 0
            Dim l_GesamtSchienenlaengeMm As Double = 1
            Dim l_anteiliger_Schienentyp As Double = 1
            Dim l_Anzahl_M As Double

            If p_aktuellerSchienentyp IsNot Nothing Then

                ' All early exits leave r_Bill unchanged. A Nothing rail type skips the whole
                ' body, as does a Nothing or empty demand list.
                If r_Bill Is Nothing Then Return
                'Schienenlängen sind nicht geliefert...
                If p_Schienen Is Nothing Then Return
                If p_Schienen.Count = 0 Then Return
                'Anzahl Schienenmeter
                l_Anzahl_St = 0

                'Hauptschiene passend zum Typ, Länge, ....
                Dim l_Verbinder As Tuple(Of String, Integer) = getVerbinderZuSchienenTyp(p_aktuellerSchienentyp)

                Dim l_Enklappen As String = ""
                Dim l_Eingesetzteschiene As Schiene

                ' Picks the first available rail of the requested type whose stock length lies
                ' within ±100 mm of p_SchienenLaenge_mm, in database order. A request of 2400 mm
                ' accepts anything from 2300 to 2500 mm.
                l_Eingesetzteschiene = (From ArtSchiene As Schiene In ModDatenbankElmenia.getDatabaseSchieneelmenia()
                    Where ArtSchiene.ArtikelIstVerfuegbar AndAlso
                        ArtSchiene.Schienentyp = p_aktuellerSchienentyp AndAlso
                        Math.Abs(ArtSchiene.SchienenLaenge_mm - p_SchienenLaenge_mm) <= 100
                    Select ArtSchiene).FirstOrDefault()

                ' Without a matching stock rail nothing at all is booked, not even connectors or
                ' end caps.
                If l_Eingesetzteschiene Is Nothing Then Return

                l_Packungseinheit = 0
                l_Sum_SchienenlaengeMm = 0
                l_anteiliger_Schienentyp = 1
                l_GesamtSchienenlaengeMm = 1
                ' Each item's unit length is extended by a fixed 56 mm for module carriers,
                ' otherwise by 100 mm. It is then multiplied by the item count. The two factors
                ' set to 1 keep the sum unchanged.
                For Each item In p_Schienen
                    l_Packungseinheit = item.Verpackungseinheit
                    If p_istModultraeger Then
                        l_Packungseinheit += 56D
                    ElseIf p_istModultraeger = False Then
                        l_Packungseinheit += 100D
                    End If
                    ' Example: two items of 1000 mm × 3 and 500 mm × 2 without module carrier give
                    ' (1100 × 3) + (600 × 2) = 4500 mm.
                    l_Sum_SchienenlaengeMm = CType(l_Sum_SchienenlaengeMm + l_Packungseinheit * l_GesamtSchienenlaengeMm * item.Anzahl, Decimal)
                Next

                If l_Sum_SchienenlaengeMm > 0 Then
                    l_Sum_SchienenlaengeMm = CType(l_Sum_SchienenlaengeMm * l_anteiliger_Schienentyp, Decimal)

                    'Berechnen des Bedarfes in Metern
                    l_Anzahl_M = Math.Ceiling(l_Sum_SchienenlaengeMm / l_Eingesetzteschiene.SchienenLaenge_mm)

                    l_Anzahl_St = CInt(l_Anzahl_M)
                    If l_Anzahl_M > 0 Then
                        ' Books the rails as metres: 2 rails × 2.4 m = 4.8 m total, with 2.4 m as
                        ' the length per piece.
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_Anzahl_M * l_Eingesetzteschiene.SchienenLaenge_mm / 1000.0), CDec(l_Eingesetzteschiene.SchienenLaenge_mm / 1000.0), l_Eingesetzteschiene, p_DachID))
                    End If
                End If

                ' Connectors are booked only when rails were booked and a connector name exists.
                ' The quantity is rail count times the per-rail count from the tuple.
                If l_Anzahl_St > 0 AndAlso (l_Verbinder.Item1 <> "") Then

                    Dim l_UnterKonstruktionVerbinder As Unterkonstruktion =
                               CType(ModDatenbankElmenia.getDatabaseArtikelelmenia(l_Verbinder.Item1), Unterkonstruktion)
                    If l_UnterKonstruktionVerbinder IsNot Nothing AndAlso r_Bill IsNot Nothing Then

                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(l_Anzahl_St * l_Verbinder.Item2),
                                                                                         1D,
                                                                                         l_UnterKonstruktionVerbinder,
                                                                                         p_DachID))

                    End If
                End If
                'Endklappen
                If p_AnzahlEndkappen > 0 AndAlso (l_Enklappen <> "") Then
                    Dim l_UnterKonstruktionEndklammer As Unterkonstruktion =
                    CType(ModDatenbankElmenia.getDatabaseArtikelelmenia(l_Enklappen), Unterkonstruktion)
                    If l_UnterKonstruktionEndklammer IsNot Nothing AndAlso r_Bill IsNot Nothing Then
                        r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(p_AnzahlEndkappen),
                                               1D,
                                               l_UnterKonstruktionEndklammer,
                                               p_DachID))

                    End If
                End If
            End If
        End Sub


        ''' <summary>
        ''' gibt den passenden Verbinder zum Schienentyp zurück
        ''' </summary>
        ''' <param name="p_SchienenTyp"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function getVerbinderZuSchienenTyp(p_SchienenTyp As Global.elmenia.Typ.Schienentyp) As Tuple(Of String, Integer)
            ' Returns an empty name and a count of 1 for every rail type, so getSchienen adds
            ' connectors only for subclasses that fill these values some other way.
            Dim l_Verbinder As String = ""
            Dim l_Anzahl_St As Integer = 1

            Return New Tuple(Of String, Integer)(l_Verbinder, l_Anzahl_St)
        End Function


        ''' <summary>
        ''' Hooks per square metre from the hook's static table for the given material. A missing
        ''' hook, table or empty table gives 0 rather than an error.
        ''' </summary>
        Public Overridable Function getHakenProQm(p_MaterialArt As Galnelio.Typ.Materialart) As Decimal

            Dim l_Hakenanzahl As Double = 0

            If Me.Befestigungsmittel Is Nothing Then Return 0

            ' Uses the hook's default indexed property to fetch the table for the material kind.
            ' The result must be a StatikWerteTabelle, otherwise CType throws.
            Dim l_Haken As Galnelio.Statik.StatikWerteTabelle = CType(Me.Befestigungsmittel(p_MaterialArt), Galnelio.Statik.StatikWerteTabelle)

            If l_Haken Is Nothing Then Return 0
            If l_Haken.Werte Is Nothing Then Return 0
            If l_Haken.Werte.Count <= 0 Then Return 0

            ' Table lookup by roof pitch, portrait module height in metres, wind pressure and
            ' ground snow load, in that order. The Double result is converted back to Decimal.
            l_Hakenanzahl = CDbl(l_Haken.getTabellenwert(Me.Dachneigung_Grad,
                                                    Me.getModulHoehe_m(True),
                                                    Me.Winddruck_kN_pro_m2,
                                                    Me.SchneelastAmBoden_kN_pro_m2))

            Return CType(l_Hakenanzahl, Decimal)
        End Function

        ''' <summary>
        ''' True only when both clamp kinds exist for the current module. Because OrElse stops
        ''' early, getMittelKlemme, and the Aluminium default it sets, runs only after an end clamp
        ''' has been found.
        ''' </summary>
        Public Function gibtEsMittelUndEndKlemmen() As Boolean
            If getEndKlemme(Me.Modul) Is Nothing OrElse
               getMittelKlemme(Me.Modul) Is Nothing Then Return False
            Return True
        End Function

        Public Function getEndKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Klemme

            ' Both telescopic clamp systems use one fixed end-clamp article from the database. The
            ' frame and thickness checks below are then skipped entirely.
            If Me.Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT OrElse
               Me.Klemmsystem = Global.elmenia.Typ.Klemmsystem.TELESKOPKLEMME Then Return CType(ModDatenbankElmenia.getDatabaseKlemmenelmenia("EndklemmenSunfix1.5Profil2.5"), Klemme)

            ' The first database clamp passing every filter wins, so database order decides
            ' between overlapping clamps.
            For Each l_Klemme As Klemme In ModDatenbankElmenia.getDatabaseKlemmenelmenia()
                ' A frameless module fails this test for every clamp, so the loop ends with
                ' Nothing.
                If Not p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                If Not l_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                'Kontrolle auf Eloxiert, wenn auf eloxiert kontroliert werden soll
                If Me.Klemmsystem.IstEloxiert <> l_Klemme.Eloxiert Then Continue For
                If Not Galnelio.Typ.KlemmenArt.Equals(l_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then Continue For
                'Kontrolle auf richtigen Moduldecke
                'Modul Dicke kleiner Klemmenbereich 
                'Bsp Modul Dicke=35 Klemmenbereich =27-47
                If p_PVModul.Dicke_mm > l_Klemme.MaxModulDicke_mm Then Continue For
                If p_PVModul.Dicke_mm < l_Klemme.MinModulDicke_mm Then Continue For
                Return l_Klemme
            Next
            Return Nothing
        End Function

        Public Function getMittelKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Klemme

            ' Side effect: an unset clamp system is permanently set to Aluminium on this instance.
            ' It then also affects later serialisation and equality.
            If Me.Klemmsystem Is Nothing Then Me.Klemmsystem = Global.elmenia.Typ.Klemmsystem.ALUMINIUM

            For Each l_Klemme As Klemme In ModDatenbankElmenia.getDatabaseKlemmenelmenia()
                If Not p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                If Not l_Klemme.RahmenArt = Galnelio.Typ.PVModulrahmen.RAHMEN Then Continue For
                'Kontrolle auf Eloxiert, wenn auf eloxiert kontroliert werden soll
                If Me.Klemmsystem.IstEloxiert <> l_Klemme.Eloxiert Then Continue For
                If Not Galnelio.Typ.KlemmenArt.Equals(l_Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then Continue For
                'Kontrolle auf richtigen Moduldecke
                'Modul Dicke kleiner Klemmenbereich 
                'Bsp Modul Dicke=35 Klemmenbereich =27-47
                If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                    Return l_Klemme
                End If
            Next
            Return Nothing
        End Function
#End Region

#Region "Implementierung von IXMLSerialisierung und IXmlSerializable"

        Public Function GetSchema() As System.Xml.Schema.XmlSchema _
          Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GetSchema
            ' Returning Nothing is the usual IXmlSerializable convention when no schema is
            ' provided.
            Return Nothing
        End Function
        ''' <summary>
        ''' Expects the reader on the wrapper element written by the caller. It reads that element's
        ''' children until the matching end tag and leaves the reader behind it. Values absent from
        ''' the XML keep whatever the instance already had.
        ''' </summary>
        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) _
            Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ReadXml
            Try
                Dim elementname As String

                'Is positated
                If reader.IsEmptyElement Then
                    reader.Read()
                    'No more data 
                    Return
                End If

                ' The wrapper's name is kept so the loop can recognise its own closing tag.
                elementname = CStr(reader.LocalName)

                reader.ReadStartElement()

                ' Loops until the end tag of the wrapper. Each child element is offered to
                ' ReadXmlSelect, which subclasses override to add their own elements.
                While Not ((reader.LocalName = elementname And reader.NodeType = System.Xml.XmlNodeType.EndElement))

                    'X Element sind NodeType = 1 
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        ' Unrecognised elements are not skipped as a whole. The reader just steps
                        ' into them, so their children are offered to ReadXmlSelect as well.
                        If Not Me.ReadXmlSelect(reader) Then
                            reader.Read()
                        End If
                    ElseIf Not reader.Read() Then
                        Return
                    End If
                End While
                reader.ReadEndElement()
            Catch ex As Exception
                Dim l_Text As String = "Fehler beim Einlesen von Daten in Typ: " & ex.Message & ex.StackTrace
                Console.WriteLine(l_Text)

            End Try

        End Sub


        ''' <summary>
        ''' Returns True when the element was consumed, leaving the reader after it. False tells
        ''' ReadXml that the element was unknown and the reader has not moved.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim ElementName As String
            Dim Typ As Type
            Dim newHaken As Haken
            Dim TypString As String

            ElementName = CStr(p_reader.LocalName)

            Select Case ElementName

                Case c_XML_ELEMENT_KLEMMSYSTEM
                    ' Complex values get a new instance and read their own element. A value read
                    ' twice is replaced, not merged.
                    Me.Klemmsystem = New Global.elmenia.Typ.Klemmsystem()
                    Me.Klemmsystem.ReadXml(p_reader)


                Case c_XML_ELEMENT_HOLZSCHRAUBE
                    Me.Holzschraube = New Schraube()
                    Me.Holzschraube.ReadXml(p_reader)

                Case c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV
                    ' ReadElementString consumes the entire simple element. XmlConvert expects XML
                    ' formats such as "true"/"1" and a dot as decimal separator, independent of
                    ' the UI culture.
                    Me.HolzschraubeAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)

                Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    Me.Winddruck_kN_pro_m2 = System.Xml.XmlConvert.ToDecimal(CStr(p_reader.ReadElementString()))

                Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    Me.SchneelastAmBoden_kN_pro_m2 = System.Xml.XmlConvert.ToDecimal(CStr(p_reader.ReadElementString()))

                Case c_XML_ELEMENT_NEIGUNG_GRAD
                    Me.Dachneigung_Grad = System.Xml.XmlConvert.ToDecimal(CStr(p_reader.ReadElementString()))

                Case c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                    ' The hook's concrete class comes from the Type attribute, which WriteXml
                    ' fills with the assembly-qualified name, so subclasses of Haken round-trip.
                    TypString = p_reader.GetAttribute(c_XML_ATTRIBUTE_TYPE)
                    Typ = Type.GetType(TypString)
                    ' A type that resolves but does not derive from Haken is treated like an
                    ' unknown one, so no foreign class is instantiated here.
                    If Typ IsNot Nothing AndAlso Not GetType(Haken).IsAssignableFrom(Typ) Then Typ = Nothing
                    If Typ Is Nothing Then
                        Trace.TraceError("Der DatenTyp konnte nicht gefunden werden.")
                        ' The whole element is skipped and reported as handled, so the previous
                        ' hook value stays in place.
                        p_reader.Skip()
                        Return True
                    End If
                    ' CreateInstance via InvokeMember needs a public parameterless constructor on
                    ' the named class.
                    newHaken = CType(Typ.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Haken)
                    Me.Befestigungsmittel = newHaken
                    Me.Befestigungsmittel.ReadXml(p_reader)


                Case c_XML_ELEMENT_GESTELLBELEGUNG
                    ' The module is always created as Galnelio.Artikel.PVModul, and the Type
                    ' attribute on this element is not consulted.
                    Typ = GetType(Galnelio.Artikel.PVModul)
                    Me.Modul = CType(Typ.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)

                    Me.Modul.ReadXml(p_reader)

                Case c_XML_ELEMENT_GELAENDEKATEGORIE
                    Me.GelaendeKategorie = New Galnelio.Standort.Typ.Gelaendekategorie
                    Me.GelaendeKategorie.ReadXml(p_reader)
                Case c_XML_ELEMENT_WINDLASTZONE
                    Me.Windlastzone = New Galnelio.Standort.Typ.Windlastzone
                    Me.Windlastzone.ReadXml(p_reader)
                Case c_XML_ELEMENT_SCHNEELASTZONE
                    Me.Schneelastzone = New Galnelio.Standort.Typ.Schneelastzone
                    Me.Schneelastzone.ReadXml(p_reader)
                Case c_XML_VERFEINERUNGGK
                    Me.VerfeinerungGelaendekategorie = New Galnelio.Standort.Typ.GelaendekategorieVerfeinerung
                    Me.VerfeinerungGelaendekategorie.ReadXml(p_reader)
                Case c_XML_ELEMENT_SCHIENENLAENGE
                    ' Passing the element name makes ReadElementString verify it; the value is a
                    ' plain XML double such as "2400".
                    Me.Schienenlaenge_mm = CDbl(System.Xml.XmlConvert.ToDouble(CStr(p_reader.ReadElementString(c_XML_ELEMENT_SCHIENENLAENGE))))

                Case c_XML_ELEMENT_DEHNUNGSFUGE
                    Me.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge
                    Me.Dehnungsfuge.ReadXml(p_reader)
                ' Unknown names leave the reader untouched so ReadXml can advance and subclasses
                ' can react first in their overrides.
                Case Else
                    Return False
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Writes only the child elements. The surrounding element is opened and closed by the
        ''' caller, matching ReadXml's ReadStartElement/ReadEndElement pair.
        ''' </summary>
        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) _
                   Implements Galnelio.Interface.Gestellsystem.IGestellsystem.WriteXml

            ' XmlConvert writes culture-independent text, so the XmlConvert parsing in
            ' ReadXmlSelect reads it back unchanged.
            writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, System.Xml.XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, System.Xml.XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, System.Xml.XmlConvert.ToString(Me.Dachneigung_Grad))

            If Me.Befestigungsmittel IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
                ' Stores the hook's runtime class so ReadXmlSelect can recreate the same subclass
                ' via Type.GetType.
                writer.WriteAttributeString(c_XML_ATTRIBUTE_TYPE, CType(Me.Befestigungsmittel, Object).GetType.AssemblyQualifiedName)
                Me.Befestigungsmittel.WriteXml(writer)
                writer.WriteEndElement()

            End If
            If Me.Modul IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_GESTELLBELEGUNG)
                'Typ merken um  Objekt zu reinstanzieren
                writer.WriteAttributeString(c_XML_ATTRIBUTE_TYPE, CType(Me.Modul, Object).GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()

            End If
            ' Optional objects are written only when set. On reading, their absence leaves the
            ' current value, Nothing for a fresh instance.
            If Me.Klemmsystem IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_KLEMMSYSTEM)

                Me.Klemmsystem.WriteXml(writer)

                writer.WriteEndElement()
            End If
            If Me.Holzschraube IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_HOLZSCHRAUBE)

                Me.Holzschraube.WriteXml(writer)

                writer.WriteEndElement()
            End If
            ' Written unconditionally, unlike the screw object, so the flag round-trips even when
            ' no screw is selected.
            writer.WriteElementString(c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV, System.Xml.XmlConvert.ToString(Me.HolzschraubeAktiv))

            If Me.GelaendeKategorie IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_GELAENDEKATEGORIE)
                Me.GelaendeKategorie.WriteXml(writer)
                writer.WriteEndElement()
            End If


            If Me.Windlastzone IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_WINDLASTZONE)
                Me.Windlastzone.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If Me.Schneelastzone IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_SCHNEELASTZONE)
                Me.Schneelastzone.WriteXml(writer)
                writer.WriteEndElement()
            End If


            If Me.VerfeinerungGelaendekategorie IsNot Nothing Then
                writer.WriteStartElement(c_XML_VERFEINERUNGGK)
                Me.VerfeinerungGelaendekategorie.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ' Also written unconditionally; a rail length of 0 is serialised as "0".
            writer.WriteElementString(c_XML_ELEMENT_SCHIENENLAENGE, System.Xml.XmlConvert.ToString(Me.Schienenlaenge_mm))


            If Me.Dehnungsfuge IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_DEHNUNGSFUGE)
                Me.Dehnungsfuge.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub

#End Region

#Region "Überschreibung .NET Funktionen"

        ''' <summary>
        ''' Routes instance equality through the shared overload, so both paths compare the same
        ''' fields in the same way.
        ''' </summary>
        Public Overrides Function Equals(ByVal other As Object) As Boolean Implements System.IEquatable(Of Object).Equals
            Return BasisGestellelmenia.Equals(Me, other)
        End Function

        ''' <summary>
        ''' Value comparison of two rack systems of the same runtime type. It checks hook, module,
        ''' loads, screw and its flag, clamp system, site classifications, rail length, expansion
        ''' joint and roof pitch. The first difference returns False.
        ''' </summary>
        Public Shared Overloads Function Equals(p1 As Object, p2 As Object) As Boolean
            '
            'Objektreferenz-Check
            If p1 Is p2 Then Return True
            If p1 Is Nothing OrElse p2 Is Nothing Then
                Return False
            End If
            ' A base instance and a subclass instance, or two different subclasses, never compare
            ' equal, even with identical values.
            If Not p1.GetType().Equals(p2.GetType()) Then Return False
            If Not TypeOf p1 Is BasisGestellelmenia Then Return True

            Dim l_typedP1 As BasisGestellelmenia = TryCast(p1, BasisGestellelmenia)
            Dim l_typedP2 As BasisGestellelmenia = TryCast(p2, BasisGestellelmenia)

            '
            'Eigenschaftscheck
            If l_typedP1.Befestigungsmittel Is Nothing AndAlso l_typedP2.Befestigungsmittel IsNot Nothing Then Return False
            If l_typedP1.Befestigungsmittel IsNot Nothing AndAlso l_typedP2.Befestigungsmittel Is Nothing Then Return False
            If l_typedP1.Befestigungsmittel IsNot Nothing AndAlso l_typedP2.Befestigungsmittel IsNot Nothing Then
                If Not Galnelio.Artikel.Haken.Equals(l_typedP1.Befestigungsmittel, l_typedP2.Befestigungsmittel) Then
                    Return False
                End If
            End If
            'Modul ist garnicht vorhanden bei alten Projekten 
            If l_typedP1.Modul Is Nothing AndAlso l_typedP2.Modul IsNot Nothing Then Return False
            If l_typedP1.Modul IsNot Nothing AndAlso l_typedP2.Modul Is Nothing Then Return False

            If l_typedP1.Modul IsNot Nothing AndAlso l_typedP2.Modul IsNot Nothing Then
                If Not l_typedP1.Modul.Equals(l_typedP2.Modul) Then
                    Return False
                End If
            End If
            ' From here on plain value comparisons and the types' <> operators are used. Roof
            ' pitch is checked last in the return statement.
            If l_typedP1.Winddruck_kN_pro_m2 <> l_typedP2.Winddruck_kN_pro_m2 Then Return False
            If l_typedP1.SchneelastAmBoden_kN_pro_m2 <> l_typedP2.SchneelastAmBoden_kN_pro_m2 Then Return False
            If l_typedP1.Holzschraube <> l_typedP2.Holzschraube Then Return False
            'Holzschraube aktiv wahr oder falsch
            If l_typedP1.HolzschraubeAktiv <> l_typedP2.HolzschraubeAktiv Then Return False
            If l_typedP1.Klemmsystem <> l_typedP2.Klemmsystem Then Return False
            If l_typedP1.GelaendeKategorie <> l_typedP2.GelaendeKategorie Then Return False
            If l_typedP1.Windlastzone <> l_typedP2.Windlastzone Then Return False
            If l_typedP1.Schneelastzone <> l_typedP2.Schneelastzone Then Return False
            If l_typedP1.VerfeinerungGelaendekategorie <> l_typedP2.VerfeinerungGelaendekategorie Then Return False
            If l_typedP1.Schienenlaenge_mm <> l_typedP2.Schienenlaenge_mm Then Return False
            If l_typedP1.Dehnungsfuge <> l_typedP2.Dehnungsfuge Then Return False

            '
            'Sämtliche Eigenschaften sin gecheckt
            Return l_typedP1.Dachneigung_Grad = l_typedP2.Dachneigung_Grad
        End Function
#End Region

#Region "Interface Methoden IGestellsystem"

        ''' <summary>
        ''' The base rack cannot place modules and reports False; concrete systems override this.
        ''' </summary>
        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean _
            Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
            Return False
        End Function

        ''' <summary>
        ''' Like platziereModule, the base returns False so callers can see that adding modules is
        ''' unsupported.
        ''' </summary>
        Public Overridable Function addModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul
            Return False
        End Function
#End Region

#Region "Lastberechnung"
        ''' <summary>
        ''' Maps wind zones 1–4 to fixed reference values. Any other zone, including 0 or 5, falls
        ''' back to the zone 2 value of 25.
        ''' </summary>
        Private Function getVrefWerteNachWLZ(ByVal p_Windlastzone As Integer) As Double
            Select Case p_Windlastzone
                Case 1
                    Return 22.5
                Case 2
                    Return 25
                Case 3
                    Return 27.5
                Case 4
                    Return 30
                Case Else
                    'Windlastzone 2 als Defaultwert
                    Return 25
            End Select
        End Function

        Private Function getSchneeLastAmBodenUndWindlast_kN_pro_m2() As Tuple(Of Decimal, Decimal)
            ' Delegates to the converter with the global project and current roof;
            ' getBoeengeschwindigkeitsdruck uses the second tuple value as wind load.
            Return Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, ModPVscout.getAktuellesDach())
        End Function
        ''' <summary>
        ''' Diese Funktion ermittelt den effektiven Qref Wert.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function getReferenzgeschwindigkeit_qref() As Double
            ' Returns the project's manual wind pressure converted to Double, used whenever table
            ' values do not apply.
            Return CDbl(ModPVscout.g_projekt.Winddruck_aus_Windgeschwindigkeit_manuell)
        End Function
        ''' <summary>
        ''' Die Variable "Lasteingabemanuell" gibt an ob die Lasten in die DAteireinheit eigeben wurden 
        ''' Wenn False ist , wurden die lasten über die Meterinheit eingeben 
        ''' oder wurden die Lasten überschrieben 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function LasteingabeManuell() As Boolean
            ' Read from the global project on every call, so changing the project's flag
            ' immediately switches the wind calculation path.
            Return ModPVscout.g_projekt.LasteingabeManuell
        End Function

        Private Function istDeutschlandAusgewaehlt() As Boolean
            ' Both continent "EU" and country "DE" must match; only this pair selects the German
            ' terrain handling.
            If ModPVscout.g_projekt.Standort.IDKontinent = "EU" AndAlso ModPVscout.g_projekt.Standort.IDLand = "DE" Then
                Return True
            End If
            Return False
        End Function
        Private Function getQrefWertNachWLZ(ByVal p_Windlastzone As Integer) As Double
            ' Dialog: Windlast eingabe manuell
            If LasteingabeManuell() Then
                ' Manual load entry overrides the zone table completely, whatever the zone number.
                Return getReferenzgeschwindigkeit_qref()
            End If

            ' Zones 1–4 map to fixed reference pressures; any other zone uses the project's manual
            ' value instead of a default zone.
            Select Case p_Windlastzone
                Case 1
                    Return 0.32
                Case 2
                    Return 0.39
                Case 3
                    Return 0.47
                Case 4
                    Return 0.56
                Case Else
                    Return CDbl(getReferenzgeschwindigkeit_qref())
            End Select
        End Function
        ''' <summary>
        ''' Berechnung des Böengeschwindigkeitsdruckes nach DIN EN 1991-1-4
        ''' </summary>
        ''' <returns>Geschwindigkeitsdruck in kN/m²</returns>
        ''' <remarks></remarks>
        Public Function getBoeengeschwindigkeitsdruck(ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Windlastzone, ByVal p_Gelaendekategorie As Gelaendekategorie, ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung) As Double
            ' Starts at 0 and is returned unchanged when no branch below matches, for example for
            ' a category value outside 1, 1.5, 2, 2.5, 3 and 4.
            Dim l_Qp_Z As Object = 0
            Dim l_Gelaendekategorie As Double

            'Dialog: Windlast manuell eingeben
            If istDeutschlandAusgewaehlt() OrElse LasteingabeManuell() Then
                ' Without terrain category or wind zone no pressure can be computed, so 0 is
                ' returned instead of an exception.
                If p_Gelaendekategorie Is Nothing OrElse p_Windlastzone Is Nothing Then
                    Return CType(l_Qp_Z, Double)
                End If

                'Geländekategorie unter Berücksichtigung der Verfeinerung ermitteln
                l_Gelaendekategorie = getGelaendekategorieValue(p_Gelaendekategorie, p_VerfeinerungGk)

                ' Above the height limit the pressure is factor × qref × (h/10)^exponent; below
                ' it, factor × qref (for category 1, the value at the 2 m limit). Example for
                ' category 2 in zone 2 without manual input: at h = 10 m, 2.1 × 0.39 × 1^0.24 =
                ' 0.819 kN/m²; at h = 3 m, 1.7 × 0.39 = 0.663 kN/m².
                If l_Gelaendekategorie = 1 Then
                    ' Category 1 clamps the height to at least 2 m. For h = 1 m in zone 1: 2.6 ×
                    ' 0.32 × 0.2^0.19 ≈ 0.832 × 0.737 ≈ 0.613 kN/m².
                    l_Qp_Z = 2.6 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (Math.Max(p_GebaeudeHoehe, 2) / 10) ^ 0.19
                ElseIf l_Gelaendekategorie = 2 AndAlso p_GebaeudeHoehe < 4 Then
                    l_Qp_Z = 1.7 * getQrefWertNachWLZ(p_Windlastzone.getValue())
                ElseIf l_Gelaendekategorie = 2 AndAlso p_GebaeudeHoehe >= 4 Then
                    l_Qp_Z = 2.1 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (p_GebaeudeHoehe / 10) ^ 0.24
                ElseIf l_Gelaendekategorie = 3 AndAlso p_GebaeudeHoehe < 8 Then
                    l_Qp_Z = 1.5 * getQrefWertNachWLZ(p_Windlastzone.getValue())
                ElseIf l_Gelaendekategorie = 3 AndAlso p_GebaeudeHoehe >= 8 Then
                    l_Qp_Z = 1.6 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (p_GebaeudeHoehe / 10) ^ 0.31
                ElseIf l_Gelaendekategorie = 4 AndAlso p_GebaeudeHoehe < 16 Then
                    l_Qp_Z = 1.3 * getQrefWertNachWLZ(p_Windlastzone.getValue())
                ElseIf l_Gelaendekategorie = 4 AndAlso p_GebaeudeHoehe >= 16 Then
                    ' Category 4 switches to the height formula at 16 m. At h = 20 m in zone 2:
                    ' 1.1 × 0.39 × 2^0.4 ≈ 0.429 × 1.320 ≈ 0.566 kN/m².
                    l_Qp_Z = 1.1 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (p_GebaeudeHoehe / 10) ^ 0.4
                ElseIf l_Gelaendekategorie = 1.5 AndAlso p_GebaeudeHoehe < 50 Then
                    'Mischprofil DE 1/2
                    l_Qp_Z = IIf(p_GebaeudeHoehe < 4,
                                 2.3 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * 0.7808294728495048,
                                 2.3 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (p_GebaeudeHoehe / 10) ^ 0.27)
                ElseIf l_Gelaendekategorie = 1.5 AndAlso p_GebaeudeHoehe >= 50 Then
                    ' The mixed profiles use their own formula below 50 m and the coarser
                    ' category's formula from 50 m upward. IIf evaluates both candidates before
                    ' choosing, and the result is boxed into the Object variable. Example for 1.5
                    ' at 20 m in zone 2: 2.3 × 0.39 × 2^0.27 ≈ 0.897 × 1.206 ≈ 1.08 kN/m².
                    l_Qp_Z = 2.6 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (p_GebaeudeHoehe / 10) ^ 0.19
                ElseIf l_Gelaendekategorie = 2.5 AndAlso p_GebaeudeHoehe < 50 Then
                    'Mischprofil DE 2/3
                    l_Qp_Z = IIf(p_GebaeudeHoehe < 7,
                                 1.7 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * 0.8763675229736332,
                                 1.7 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (p_GebaeudeHoehe / 10) ^ 0.37)
                ElseIf l_Gelaendekategorie = 2.5 AndAlso p_GebaeudeHoehe >= 50 Then
                    ' For the 2/3 mixed profile from 50 m the category 2 height formula applies.
                    l_Qp_Z = 2.1 * getQrefWertNachWLZ(p_Windlastzone.getValue()) * (p_GebaeudeHoehe / 10) ^ 0.24
                End If
            Else
                ' Outside Germany and without manual input, the wind load comes from the
                ' converter's values for the current project and roof instead of these formulas.
                l_Qp_Z = getSchneeLastAmBodenUndWindlast_kN_pro_m2().Item2
            End If

            ' Converts the boxed result back to Double; every path stores a numeric value, so the
            ' conversion cannot fail on a non-number.
            Return CType(l_Qp_Z, Double)
        End Function

        ''' <summary>
        ''' Turns the terrain category, optionally refined, into the numeric class used by the
        ''' pressure formulas. Mixed profiles become 1.5 or 2.5, and for other countries the
        ''' category numbering is shifted down by one.
        ''' </summary>
        Private Function getGelaendekategorieValue(ByVal p_Gelaendekategorie As Gelaendekategorie, ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung) As Double

            Dim l_Dim As Gelaendekategorie
            Dim l_VerfeinerungGK As GelaendekategorieVerfeinerung
            Dim l_Value As Double = 0

            l_Dim = p_Gelaendekategorie

            ' The four German constants map directly to 1–4, and a refinement is not consulted for
            ' them.
            If l_Dim = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_0 Then
                l_Value = 1
            ElseIf l_Dim = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2 Then
                l_Value = 2
            ElseIf l_Dim = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_3 Then
                l_Value = 3
            ElseIf l_Dim = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_4 Then
                l_Value = 4
            ElseIf p_VerfeinerungGk IsNot Nothing Then
                'Ist eine Verfeinerung für die Geländekategorie vorhanden?
                l_VerfeinerungGK = p_VerfeinerungGk
                ' A refinement counts only when the category is none of those four constants;
                ' unknown refinements fall back to the category's own value.
                If l_VerfeinerungGK = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_12 Then
                    l_Value = 1.5
                ElseIf l_VerfeinerungGK = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_23 Then
                    l_Value = 2.5
                Else
                    l_Value = p_Gelaendekategorie.getValue()
                End If
            ElseIf istDeutschlandAusgewaehlt() Then
                ' German categories outside the four constants, without refinement, use their raw
                ' value.
                l_Value = p_Gelaendekategorie.getValue()
            Else
                ' For other countries categories 1 and 2 both become 1 and 3 to 5 shift down by
                ' one, e.g. 4 becomes 3. Anything else defaults to 1.
                Select Case p_Gelaendekategorie.getValue()
                    Case 1
                        l_Value = 1
                    Case 2
                        l_Value = 1
                    Case 3
                        l_Value = 2
                    Case 4
                        l_Value = 3
                    Case 5
                        l_Value = 4
                    Case Else
                        l_Value = 1
                End Select
            End If

            Return l_Value
        End Function

        ''' <summary>
        ''' Flat friction factor for the whole area; subclasses override it to change
        ''' getHorizontallastAufModulUeberall.
        ''' </summary>
        Protected Overridable Function getReibbeiwertGesamterBereich() As Double

            Return 0.02

        End Function

        ''' <summary>
        '''  Berechnung der horizontalen Belastung auf die Baufläche
        ''' </summary>
        '''<param name="p_GebaeudeHoehe">Gebäudehöhe</param>
        '''<param name="p_Windlastzone">Windlastzone</param>
        '''<param name="p_Gelaendekategorie">Gelaendekategorie</param>
        '''<param name="p_VerfeinerungGk">Gelaendekategorieverfeinerung</param>
        ''' <returns>Horizontalkraft in kN</returns>
        ''' <remarks></remarks>
        Public Overridable Function getHorizontallastAufModulUeberall(ByVal p_GebaeudeHoehe As Double, ByVal p_Windlastzone As Windlastzone, ByVal p_Gelaendekategorie As Gelaendekategorie, ByVal p_VerfeinerungGk As GelaendekategorieVerfeinerung) As Double

            ' Pressure × module area × friction factor. For 0.819 kN/m², 1.7 m² and 0.02 this is
            ' about 0.0278 kN. Modul must be set, as it is dereferenced without a check.
            Return getBoeengeschwindigkeitsdruck(p_GebaeudeHoehe, p_Windlastzone, p_Gelaendekategorie, p_VerfeinerungGk) _
                    * CDbl(Me.Modul.Flaeche_qm) _
                    * getReibbeiwertGesamterBereich()

        End Function

        Public Function getSchneelastProModul() As Decimal

            ' Ground snow load × 0.8 × module area. For 0.85 kN/m² and 1.7 m² this gives 1.156 kN;
            ' Modul must be set.
            Return CType(CDbl(Me.SchneelastAmBoden_kN_pro_m2) * 0.8 * CDbl(Me.Modul.Flaeche_qm), Decimal)
        End Function

        ''' <summary>
        ''' Erdbeschleunigung x Modulgewicht in kN
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function getModulgewichtskraft_kN() As Double
            'Erdbeschleunigung 9.81m/s² x Modulgewicht in Kg
            Return CDbl(Me.Modul.Gewicht_Kg) * (9.81 / 1000D)
        End Function

#Region "Ballastberechnung"

        ''' <summary>
        ''' Returns 0.2 for aluminium protection and 0.5 otherwise; no other value is possible.
        ''' </summary>
        Protected Function getMyWert(p_BautenschutzAlu As Boolean) As Double
            If p_BautenschutzAlu Then
                Return 0.2
            Else
                Return 0.5
            End If
        End Function

        ''' <summary>
        ''' Fixed minimum ballast of 5 kg for every instance; it is not overridable.
        ''' </summary>
        Protected Function getMindestballast_kg() As Double
            Return 5D
        End Function

        ''' <summary>
        ''' Fixed limit of 18 m for connected rail length, in metres despite the Double result type.
        ''' </summary>
        Protected Function getMaxVerbundeneSchienenlaenge_m() As Double
            Return 18
        End Function

#End Region

#End Region

#Region "MaximalAreaEckdaten"
        ''' <summary>
        ''' Plain reference-type holder for edge positions and width in centimetres; it has no
        ''' behaviour of its own.
        ''' </summary>
        Public Class MaximalAreaEckdaten
            Public LinkeKante_cm As Single
            Public RechteKante_cm As Single
            Public LiegtLinks As Boolean
            Public LiegtRechts As Boolean
            Public Breite_cm As Single
        End Class
#End Region

#Region "Modulfelddaten"

        ''' <summary>
        ''' Value type: assigning or passing it copies all fields, so changes to a copy do not reach
        ''' the original.
        ''' </summary>
        Public Structure Modulfelddaten
            ''' <summary>
            ''' Anzahl Module innerhalb eines fldes
            ''' </summary>
            Public AnzahlModuleWaagrecht As Integer
            ''' <summary>
            ''' Modulefeldspalten
            ''' </summary>
            Public IndexSpalte As Integer
            ''' <summary>
            ''' Anzahl Module innerhalb eines fldes
            ''' </summary>
            Public AnzahlModuleSenkrecht As Integer
            ''' <summary>
            ''' Modulefeldreihen
            ''' </summary>
            Public IndexReihe As Integer
            ''' <summary>
            ''' Anzahl Reihen innerhalb einer Reihe
            ''' </summary>
            Public AnzahlReihenInReihe As Integer
            ''' <summary>
            ''' Index der Laufvariablen - Reihe inner Reihe
            ''' </summary>
            Public IndexReiheInReihe As Integer
            ''' <summary>
            ''' Index-Laufvariablen - Spalte in Reihe
            ''' </summary>
            Public IndexSpalteModulfeld As Integer
            ''' <summary>
            ''' Index-Laufvariable - Reihe in Modulfeld
            ''' </summary>
            Public IndexReiheModulfeld As Integer
            ''' <summary>
            ''' Obere und untere Modulfeldkanten in cm
            ''' </summary>
            Public ModulfeldLinkeKante_cm As Single
            ''' <summary>
            ''' Right, top and bottom edges share the centimetre unit of the left edge above.
            ''' </summary>
            Public ModulfeldRechteKante_cm As Single
            Public ModulfeldObereKante_cm As Single
            Public ModulfeldUntereKante_cm As Single
            ''' <summary>
            ''' Breite von Modul (horizontal)
            ''' </summary>
            Public Modulbreite_cm As Single
            ''' <summary>
            ''' Höhe von Modul (horizontal)
            ''' </summary>
            Public Modulhoehe_cm As Single
            ''' <summary>
            ''' Phys. Abstand zwischen Modulen (waag)
            ''' </summary>
            Public ModulAbstandHorizontal_cm As Single
            ''' <summary>
            ''' Phys. Abstand zwischen Modulen (senk)
            ''' </summary>
            Public ModulAbstandVertikal_cm As Single
        End Structure

#End Region

#Region "Grundstucksparameter"

        ''' <summary>
        ''' Roof-area classification with four members; the default value of a Bereich variable is
        ''' Eck, its first member.
        ''' </summary>
        Public Enum Bereich
            Eck
            Rand
            Stoer
            Normal
        End Enum
#End Region

    End Class
End Namespace
