' Stores one Obrotor mounting configuration: module, wind and snow load, roof pitch, four parapet
' heights, options, two temporary parts lists and stone sizes. It derives module dimensions from
' the module's length and width in millimetres, swapped by portrait (hochkant) or landscape
' mounting. ReadXml walks the child elements inside a wrapper element and hands each to the
' overridable ReadXmlSelect, whose Boolean result says whether it consumed that element. WriteXml
' emits the same names without the wrapper, which the caller writes. The shared Equals compares
' the scalar settings and the module of two instances of the same runtime type, but not the
' dictionaries.
Imports System.Xml
Imports Obrotor.Typ
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ

Namespace PVscout.Gestellsystem.Obrotor

    ''' <summary>
    ''' Holds the settings shared by the Obrotor flat-roof systems and reads, writes and compares
    ''' them. Subclasses supply the geometry members and can take further XML elements through
    ''' ReadXmlSelect.
    ''' </summary>
    Public MustInherit Class BasisGestellObrotor
        Implements Galnelio.Interface.Gestellsystem.IGestellsystem
        Implements IEquatable(Of [Object])

        ' ------------------------------ XML-SERIALISIERUNG


        Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
        ''' <summary>
        ''' ReadXmlSelect and WriteXml spell these element names as their own literals, so renaming
        ''' a constant here changes nothing that is read or written. Both places must be edited
        ''' together.
        ''' </summary>
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"

        ''' <summary>
        ''' WriteXml writes this attribute on the Modul element with the module's assembly-qualified
        ''' type name. ReadXmlSelect does not read it and creates a PVModul in every case.
        ''' </summary>
        Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"


        ' Konstanten
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        ''' <summary>
        ''' Befestigungsmittelabmessung_m returns the same 0.1 m as its own literals rather than
        ''' reading these constants, so changing a constant alone does not change that property.
        ''' </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' This one minimum spacing of 0.33 m is returned for both the horizontal and the vertical
        ''' Befestigungsmittel distance.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

        ' Variabeln
        Private m_Modul As PVModul
        ''' <summary>
        ''' Loads and roof pitch are Decimal, while the parapet heights below are Double in
        ''' millimetres. XmlConvert writes each in culture-invariant form, so saved files read back
        ''' identically on any locale.
        ''' </summary>
        Private m_Winddruck_kN_pro_m2 As Decimal
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Private m_Dachneigung_Grad As Decimal
        ''' <summary>
        ''' This class only stores, serializes and compares the four parapet heights; it does no
        ''' calculation with them.
        ''' </summary>
        Private m_HoeheAttikaNord_mm As Double
        Private m_HoeheAttikaSued_mm As Double
        Private m_HoeheAttikaWest_mm As Double
        Private m_HoeheAttikaOst_mm As Double

        ''' <summary>
        ''' This may be Nothing, in which case WriteXml omits its element. Reading always replaces
        ''' it with a fresh Bautenschutz that then reads its own content.
        ''' </summary>
        Private m_OptionBSMA As Bautenschutz
        Private m_OptionKabelklemmen As Boolean
        Private m_OptionErdung As Boolean

        ''' <summary>
        ''' Each dictionary maps a string key to a Double and is saved as item elements with key and
        ''' Wert attributes. A null or empty dictionary writes no element, and reading then leaves
        ''' the current dictionary as it was.
        ''' </summary>
        Private m_TempStueckliste As Dictionary(Of String, Double)
        Private m_TempStuecklisteKostenpflichtig As Dictionary(Of String, Double)

        Private m_ReihenverbinderGeschraubt As Boolean
        Private m_ModultraegerVormontiert As Boolean
        Private m_AnzahlBiegeWerkzeuge As Integer
        ''' <summary>
        ''' This backs an Overridable property, so a derived class may substitute its own storage or
        ''' rules for the row spacing.
        ''' </summary>
        Private m_ReihenTeilung As Double

        ''' <summary>
        ''' Both stone sizes are included in serialization and in Equals.
        ''' </summary>
        Private m_SteinGroessePrimaer As Double
        Private m_SteinGroesseSekondaer As Double

        ' Persistente Eigenschaften

        Public Property Modul As PVModul
            Get
                Return Me.m_Modul
            End Get
            Set(ByVal value As PVModul)
                Me.m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' This stores the whole module object through the Modul property, not just a name.
            ' Every later dimension query reads from that module.
            Me.Modul = p_PVModul
        End Sub

        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return Me.m_Winddruck_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                Me.m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return Me.m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                Me.m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        Public Property Dachneigung_Grad As Decimal
            Get
                Return Me.m_Dachneigung_Grad
            End Get
            Set(ByVal value As Decimal)
                Me.m_Dachneigung_Grad = value
            End Set
        End Property

        Public Property HoeheAttikaNord_mm As Double
            Get
                Return Me.m_HoeheAttikaNord_mm
            End Get
            Set(ByVal value As Double)
                Me.m_HoeheAttikaNord_mm = value
            End Set
        End Property

        Public Property HoeheAttikaSued_mm As Double
            Get
                Return Me.m_HoeheAttikaSued_mm
            End Get
            Set(ByVal value As Double)
                Me.m_HoeheAttikaSued_mm = value
            End Set
        End Property

        Public Property HoeheAttikaWest_mm As Double
            Get
                Return Me.m_HoeheAttikaWest_mm
            End Get
            Set(ByVal value As Double)
                Me.m_HoeheAttikaWest_mm = value
            End Set
        End Property

        Public Property HoeheAttikaOst_mm As Double
            Get
                Return Me.m_HoeheAttikaOst_mm
            End Get
            Set(ByVal value As Double)
                Me.m_HoeheAttikaOst_mm = value
            End Set
        End Property

        Public Property OptionBSMA As Bautenschutz
            Get
                Return Me.m_OptionBSMA
            End Get
            Set(ByVal value As Bautenschutz)
                Me.m_OptionBSMA = value
            End Set
        End Property

        Public Property OptionKabelklemmen As Boolean
            Get
                Return Me.m_OptionKabelklemmen
            End Get
            Set(ByVal value As Boolean)
                Me.m_OptionKabelklemmen = value
            End Set
        End Property

        Public Property OptionErdung As Boolean
            Get
                Return Me.m_OptionErdung
            End Get
            Set(ByVal value As Boolean)
                Me.m_OptionErdung = value
            End Set
        End Property

        Public Property ModultraegerVormontiert As Boolean
            Get
                ' Assigning to the property's own name sets the getter's return value, which is
                ' equivalent to Return.
                ModultraegerVormontiert = Me.m_ModultraegerVormontiert
            End Get

            Set(ByVal value As Boolean)
                Me.m_ModultraegerVormontiert = value
            End Set
        End Property

        Public Property ReihenverbinderGeschraubt As Boolean
            Get
                ReihenverbinderGeschraubt = Me.m_ReihenverbinderGeschraubt
            End Get

            Set(ByVal value As Boolean)
                Me.m_ReihenverbinderGeschraubt = value
            End Set
        End Property


        Public Property AnzahlBiegeWerkzeuge As Integer
            Get
                Return Me.m_AnzahlBiegeWerkzeuge
            End Get
            Set(ByVal value As Integer)
                Me.m_AnzahlBiegeWerkzeuge = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor assigns this property, so an override runs during base construction,
        ''' before the derived class's own constructor body has run.
        ''' </summary>
        Public Overridable Property ReihenTeilung As Double
            Get
                Return Me.m_ReihenTeilung
            End Get
            Set(ByVal value As Double)
                Me.m_ReihenTeilung = value
            End Set
        End Property

        Public Property SteinGroessePrimaer As Double
            Get
                Return Me.m_SteinGroessePrimaer
            End Get
            Set(ByVal value As Double)
                Me.m_SteinGroessePrimaer = value
            End Set
        End Property

        Public Property SteinGroesseSekondaer As Double
            Get
                Return Me.m_SteinGroesseSekondaer
            End Get
            Set(ByVal value As Double)
                Me.m_SteinGroesseSekondaer = value
            End Set
        End Property


        ''' <summary>
        ''' The constructor sets this field and Equals compares it, but WriteXml and ReadXmlSelect
        ''' neither write nor read it. After deserialization it keeps whatever value the instance
        ''' already had.
        ''' </summary>
        Private m_Befestigungsart As BefestigungselementBfmTrapez

        Public Property Befestigungsart As BefestigungselementBfmTrapez
            Get
                Return Me.m_Befestigungsart
            End Get
            Set(ByVal value As BefestigungselementBfmTrapez)
                Me.m_Befestigungsart = value
            End Set
        End Property

        ' --------------- Berechnete Eigenschaften

        Public MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich

        ''' <summary>
        ''' Gibt den vertikalen Abstand zwischen den Modulen zurück
        '''             Wenn Module hochkant 2 Reihen teilen
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' This is the height of ModulAbmessungEffektiv_m, i.e. the module length when
                ' hochkant and the width otherwise. For a 1650 x 992 mm module it gives 1.65 in
                ' portrait and 0.992 in landscape.
                Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Height)
            End Get
        End Property

        ''' <summary>
        ''' Gibt den horizontalen Abstand der Befestigungspunkte in Abhängigkeit der Dachkonstruktion im Hochformat oder Querformat zurück.
        ''' </summary>
        ''' <param name="p_Hochkant"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m

        Public MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich

        ''' <summary>
        ''' Gibt den vertikalen Abstand zwischen den Modulen zurück
        ''' Wenn Module hochkant 2 Reihen teilen
        ''' </summary>
        ''' <param name="p_Hochkant"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m


        ''' <summary>
        ''' These two members give the largest and smallest field size in metres as SizeF. The shown
        ''' class never reads them itself.
        ''' </summary>
        Public MustOverride ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m
        Public MustOverride ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m


        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                ' The base system is not tilted. NeigungWinkel_Grad and every override-free caller
                ' therefore see 0 unless a derived class returns a tilt.
                Return CDec(0)
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' CInt rounds half to even, so a tilt of 12.5 becomes 12 and 13.5 becomes 14.
                ' Fractional tilts are lost here.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module there is no length to report, so 0 is returned instead of
                ' querying the dimension helpers.
                If Me.Modul Is Nothing Then Return 0
                ' The portrait height is used regardless of how the modules are actually mounted.
                ' For a 1650 mm long module this yields 1650 again, unless getModulHoehe_m is
                ' overridden.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property


        Public MustOverride ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld

        Public MustOverride Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy


        ''' <summary>
        ''' Gibt den horizontalen Abstand zum nächsten Befestigungsmittel zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                ' The value is the fixed 0.33 m constant and does not depend on module, roof or
                ' mounting direction.
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property


        ''' <summary>
        ''' Gibt den vertikalen Abstand zum nächsten Befestigungsmittel zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ''' <summary>
        ''' Gibt die Abmessungen (Breite, Länge) des PV Moduls unter beachtung der Montagesituation des Moduls zurück
        ''' </summary>
        ''' <param name="p_Hochkant"></param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Width comes first and height second, both narrowed from Decimal to Single. For a
                ' 1650 x 992 mm module in portrait this is (0.992, 1.65), and in landscape it is
                ' (1.65, 0.992). Without a module both are 0.
                Dim Abmessung As New System.Drawing.SizeF(CSng(Me.getModulBreite_m(p_Hochkant)), CSng(Me.getModulHoehe_m(p_Hochkant)))
                Return Abmessung
            End Get
        End Property

        ''' <summary>
        ''' Liefert den Durchmesser oder die Abmessung des verwendeten Befestigungsmittels zurück. Dieses Element muss von neuen Gestellsystemen überschrieben werden.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m As System.Drawing.SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' This is a fixed 0.1 m square, matching the two Befestigungsmittel constants in
                ' value only.
                Dim Abmessung As New System.Drawing.SizeF(0.1F, 0.1F)
                Return Abmessung
            End Get
        End Property

        ''' <summary>
        ''' The getter returns the stored dictionary itself, so a caller that edits it changes this
        ''' instance's state and what WriteXml will save.
        ''' </summary>
        Public Property TempStueckliste As Dictionary(Of String, Double)
            Get
                Return Me.m_TempStueckliste
            End Get
            Set(ByVal value As Dictionary(Of String, Double))
                Me.m_TempStueckliste = value
            End Set
        End Property

        Public Property TempStuecklisteKostenpflichtig As Dictionary(Of String, Double)
            Get
                Return Me.m_TempStuecklisteKostenpflichtig
            End Get
            Set(ByVal value As Dictionary(Of String, Double))
                Me.m_TempStuecklisteKostenpflichtig = value
            End Set
        End Property


        ''' <summary>
        ''' Sub-Content um Gestellsystem zu berechnen und zu generieren
        ''' </summary>
        ''' <param name="p_Modul"></param>
        ''' <param name="p_Winddruck_kN_pro_m2"></param>
        ''' <param name="p_SchneelastAmBoden_kN_pro_m2"></param>
        ''' <param name="p_Dachneigung_Grad"></param>
        ''' <param name="p_HoeheAttikaNord_mm"></param>
        ''' <param name="p_HoeheAttikaSued_mm"></param>
        ''' <param name="p_HoeheAttikaWest_mm"></param>
        ''' <param name="p_HoeheAttikaOst_mm"></param>
        ''' <remarks></remarks>
        Public Sub New _
             (ByVal p_Modul As PVModul, _
              ByVal p_Winddruck_kN_pro_m2 As Decimal, _
              ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
              ByVal p_Dachneigung_Grad As Decimal, _
              ByVal p_HoeheAttikaNord_mm As Double, _
              ByVal p_HoeheAttikaSued_mm As Double, _
              ByVal p_HoeheAttikaWest_mm As Double, _
              ByVal p_HoeheAttikaOst_mm As Double, _
              ByVal p_OptionBSMA As Bautenschutz, _
              ByVal p_OptionKabelklemmen As Boolean, _
              ByVal p_OptionErdung As Boolean, _
              ByVal p_TempStueLi As Dictionary(Of String, Double), _
              ByVal p_TempStueLiAufP As Dictionary(Of String, Double), _
              ByVal p_ReihenverbinderGeschraubt As Boolean, _
              ByVal p_AnzahlBiegeWerkzeuge As Integer, _
              ByVal p_ReihenTeilung As Double, _
              ByVal p_SteinGroessePrimaer As Double, _
              ByVal p_SteinGroesseSekondaer As Double, _
              ByVal p_Befestiger As BefestigungselementBfmTrapez, ByVal p_ModultraegerVormontiert As Boolean)

            ' Every value goes through its property setter, so any override of an Overridable
            ' property among them runs here. Both dictionaries are kept as the same references the
            ' caller passed in, and may be Nothing.
            Me.Modul = p_Modul
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
            Me.HoeheAttikaNord_mm = p_HoeheAttikaNord_mm
            Me.HoeheAttikaSued_mm = p_HoeheAttikaSued_mm
            Me.HoeheAttikaWest_mm = p_HoeheAttikaWest_mm
            Me.HoeheAttikaOst_mm = p_HoeheAttikaOst_mm

            Me.OptionBSMA = p_OptionBSMA
            Me.OptionKabelklemmen = p_OptionKabelklemmen
            Me.OptionErdung = p_OptionErdung

            Me.TempStueckliste = p_TempStueLi
            Me.TempStuecklisteKostenpflichtig = p_TempStueLiAufP
            Me.ReihenverbinderGeschraubt = p_ReihenverbinderGeschraubt
            Me.AnzahlBiegeWerkzeuge = p_AnzahlBiegeWerkzeuge
            ' ReihenTeilung is Overridable, so a derived setter executes at this point while
            ' derived fields still hold their defaults.
            Me.ReihenTeilung = p_ReihenTeilung
            Me.ModultraegerVormontiert = p_ModultraegerVormontiert

            Me.SteinGroessePrimaer = p_SteinGroessePrimaer
            Me.SteinGroesseSekondaer = p_SteinGroesseSekondaer


            ' The fastener type is written to the field directly; its property setter is bypassed.
            Me.m_Befestigungsart = p_Befestiger

        End Sub


        ''' <summary>
        ''' Gibt die effektive Höhe des Moduls in Metern unter Beachtung der Montagesituation zurück
        ''' </summary>
        ''' <param name="p_Hochkant"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal

            ' A missing module yields 0 m, so layout code sees a zero-sized module rather than an
            ' exception.
            If Not Me.Modul Is Nothing Then

                If p_Hochkant Then
                    ' In portrait the module's long side, Laenge, runs up the roof. For example,
                    ' 1650 mm becomes 1.65 m.
                    Return Me.Modul.Laenge_mm / 1000
                Else
                    Return Me.Modul.Breite_mm / 1000
                End If

            Else
                Return 0

            End If

        End Function
        ''' <summary>
        ''' Gibt die effektive Breite des Moduls in Metern unter Beachtung der Montagesituation zurück
        ''' </summary>
        ''' <param name="p_Hochkant"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal

            ' This mirrors getModulHoehe_m, with the sides swapped so that width and height
            ' together always cover both module sides.
            If Not Me.Modul Is Nothing Then

                If p_Hochkant Then
                    ' In portrait the short side lies across the row. For example, 992 mm becomes
                    ' 0.992 m; in landscape the length is used instead.
                    Return Me.Modul.Breite_mm / 1000
                Else
                    Return Me.Modul.Laenge_mm / 1000
                End If

            Else
                Return 0

            End If

        End Function

        ''' <summary>
        ''' Gibt die Liste der für das Gestellsystem notwendigen Artikel zurück.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function getStueckliste(ByVal p_Dachzeichung As [Object]) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.getStueckliste


            'Anfang Stückliste

            Dim stueckl As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            ' The untyped argument must be a Dachzeichnung. Any other type throws
            ' InvalidCastException, and Nothing fails on the BedarfsListe access below.
            Dim dachzeich As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            Dim bdlst As BedarfsListe.BedarfsListe = dachzeich.BedarfsListe
            ' Without a demand list the list is returned with no entries.
            If bdlst Is Nothing Then Return stueckl

            Dim art As Galnelio.Artikel.Artikel = Nothing

            ' On this path the list is also returned with no entries; art is never assigned.
            Return stueckl

        End Function

        Public Function getHakenProQm() As Decimal
            Dim dHakenProQm As Double = 0
            ' The value is converted from a local Double that stays 0.
            Return CDec(dHakenProQm)
        End Function

        ''' <summary>
        ''' Returning Nothing from GetSchema is the usual IXmlSerializable practice; the XML layout
        ''' is defined only by ReadXml and WriteXml.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest die Daten aus der XML Datei aus.
        ''' </summary>
        ''' <param name="reader"></param>
        ''' <remarks></remarks>
        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

            ' Any exception during parsing is caught below. Properties assigned before the failure
            ' keep their new values, and the reader stays wherever the failure left it.
            Try

                Dim elementName As String

                ' A self-closing wrapper has no children. ReadElementString consumes it so the
                ' caller's reader moves past it.
                If reader.IsEmptyElement Then
                    ' Hier muss kein Element bearbeitet werden.
                    reader.ReadElementString()
                    Exit Sub
                Else
                    ' The wrapper's name is remembered so that its matching end tag can be
                    ' recognized as the end of the loop.
                    elementName = CStr(reader.LocalName)
                    reader.ReadStartElement(elementName)
                End If

                Do

                    ' Reaching the wrapper's own end tag consumes it and ends parsing. This leaves
                    ' the reader after the wrapper, as the caller expects.
                    If (CStr(reader.LocalName) = elementName) And (reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
                        reader.ReadEndElement()
                        Exit Do
                    End If

                    ' Whitespace, text and comments between children are skipped one node at a
                    ' time, and parsing stops quietly at the end of the input.
                    If (reader.NodeType <> System.Xml.XmlNodeType.Element) Then
                        If Not reader.Read() Then Exit Sub
                        Continue Do
                    End If

                    ' When ReadXmlSelect does not recognize an element, Read advances by only one
                    ' node. The unknown element's children are then visited one by one, so a child
                    ' with a known name would be read as a setting.
                    If Not Me.ReadXmlSelect(reader) Then
                        reader.Read()
                    End If

                Loop

            Catch ex As Exception
                ' Errors are only written to the console; the caller is not told that reading
                ' failed.
                Console.WriteLine(ex.Message + Environment.NewLine + ex.StackTrace)
            End Try
        End Sub


        Public Overridable Function ReadXmlSelect(ByVal p_reader As Xml.XmlReader) As Boolean

            Dim gestellsystemType As Type
            Dim gestellsystem As PVModul

            Dim sSchneelast As String
            Dim sWinddruck As String

            Dim templ_ElementName As String
            Dim templ_wert As Double
            Dim templ_Akey As String
            Dim templ_ElementName_Kostenpflichtig As String
            Dim templ_ElementName_wert As Double
            Dim templ_ElementName_Akey As String

            ' Elements may arrive in any order because dispatch goes by name. Each branch must
            ' leave the reader after its element so the ReadXml loop resumes correctly.
            Select Case p_reader.LocalName

                Case "Modul"
                    gestellsystemType = GetType(PVModul)
                    ' Invoking CreateInstance with no arguments calls PVModul's parameterless
                    ' constructor, so the result is always a plain PVModul whatever Typ attribute
                    ' was saved.
                    gestellsystem = CType(gestellsystemType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), PVModul)
                    Me.Modul = gestellsystem
                    ' The module is assigned before it reads, and from here on the reader is
                    ' positioned by PVModul's own ReadXml.
                    Me.Modul.ReadXml(p_reader)

                Case "SchneelastAmBoden_kN_pro_m2"
                    sSchneelast = p_reader.ReadElementString()
                    ' The element text has the prefix replacement applied and is then parsed as an
                    ' invariant Decimal. Text that is not a number throws, and ReadXml's catch
                    ' handles it.
                    Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(sSchneelast.Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "Winddruck_kN_pro_m2"
                    sWinddruck = p_reader.ReadElementString()
                    Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(sWinddruck.Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "Neigung_Grad"
                    ' The element is named Neigung_Grad, but it fills the roof pitch property
                    ' Dachneigung_Grad.
                    Me.Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "HoeheAttikaNord_mm"
                    Me.HoeheAttikaNord_mm = XmlConvert.ToDouble(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "HoeheAttikaSued_mm"
                    Me.HoeheAttikaSued_mm = XmlConvert.ToDouble(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "HoeheAttikaWest_mm"
                    Me.HoeheAttikaWest_mm = XmlConvert.ToDouble(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "HoeheAttikaOst_mm"
                    Me.HoeheAttikaOst_mm = XmlConvert.ToDouble(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "OptionBSMA"
                    ' A new object replaces any previous one before it reads its own content from
                    ' the element.
                    Me.OptionBSMA = New Bautenschutz()
                    Me.OptionBSMA.ReadXml(p_reader)

                Case "OptionKabelklemmen"
                    Me.OptionKabelklemmen = XmlConvert.ToBoolean(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "OptionErdung"
                    Me.OptionErdung = XmlConvert.ToBoolean(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "TempStueckliste"
                    ' A self-closing list element is only stepped over, so the dictionary from the
                    ' constructor stays in place rather than being cleared.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        templ_ElementName = CStr(p_reader.LocalName)
                        p_reader.ReadStartElement(templ_ElementName)
                        ' A new dictionary replaces the previous one, so saved entries are not
                        ' merged with entries already present.
                        TempStueckliste = New Dictionary(Of String, Double)

                        Do
                            ' The loop stops on the list's end tag without consuming it;
                            ' ReadEndElement after the loop does that.
                            If (CStr(p_reader.LocalName) = templ_ElementName) And (p_reader.NodeType = XmlNodeType.EndElement) Then
                                Exit Do
                            End If

                            ' Non-element nodes inside the list are skipped, and the end of input
                            ' leaves the loop.
                            If (p_reader.NodeType <> XmlNodeType.Element) Then
                                If Not p_reader.Read() Then Exit Do
                                Continue Do
                            End If

                            Select Case p_reader.LocalName
                                Case "item"
                                    ' A missing key attribute gives Nothing, which Dictionary.Add
                                    ' rejects. A missing Wert attribute fails on Replace. Either
                                    ' way ReadXml's catch ends reading.
                                    templ_Akey = p_reader.GetAttribute("key")
                                    templ_wert = XmlConvert.ToDouble(p_reader.GetAttribute("Wert").Replace("Obrotor.Artikel.", "Galnelio.Artikel."))
                                    ' A key that appears twice makes Add throw, which stops
                                    ' reading the rest of the configuration.
                                    TempStueckliste.Add(templ_Akey, templ_wert)
                                    ' WriteXml writes each item without content, so
                                    ' ReadElementString consumes it and returns an empty string.
                                    p_reader.ReadElementString()
                                Case Else
                                    p_reader.ReadElementString()
                            End Select
                        Loop

                        ' This consumes the list's end tag, so the reader ends up after the list
                        ' as the outer loop requires.
                        p_reader.ReadEndElement()
                    End If

                Case "TempStuecklisteKostenpflichtig"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        templ_ElementName_Kostenpflichtig = CStr(p_reader.LocalName)
                        p_reader.ReadStartElement(templ_ElementName_Kostenpflichtig)
                        ' The same scheme as TempStueckliste fills the dictionary for the
                        ' kostenpflichtig items, with the same rules on empty elements, missing
                        ' attributes and duplicate keys.
                        TempStuecklisteKostenpflichtig = New Dictionary(Of String, Double)

                        Do
                            If (CStr(p_reader.LocalName) = templ_ElementName_Kostenpflichtig) And (p_reader.NodeType = XmlNodeType.EndElement) Then
                                Exit Do
                            End If

                            If (p_reader.NodeType <> XmlNodeType.Element) Then
                                If Not p_reader.Read() Then Exit Do
                                Continue Do
                            End If

                            Select Case p_reader.LocalName
                                Case "item"
                                    templ_ElementName_Akey = p_reader.GetAttribute("key")
                                    templ_ElementName_wert = XmlConvert.ToDouble(p_reader.GetAttribute("Wert").Replace("Obrotor.Artikel.", "Galnelio.Artikel."))
                                    TempStuecklisteKostenpflichtig.Add(templ_ElementName_Akey, templ_ElementName_wert)
                                    p_reader.ReadElementString()
                                Case Else
                                    p_reader.ReadElementString()
                            End Select
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "ReihenverbinderGeschraubt"
                    Me.ReihenverbinderGeschraubt = XmlConvert.ToBoolean(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "ModultraegerVormontiert"
                    ' This writes the backing field directly, which has the same effect as going
                    ' through the non-overridable property.
                    Me.m_ModultraegerVormontiert = XmlConvert.ToBoolean(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "AnzahlBiegeWerkzeuge"
                    Me.AnzahlBiegeWerkzeuge = XmlConvert.ToInt32(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "ReihenTeilung"
                    Me.ReihenTeilung = XmlConvert.ToDouble(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "SteinGroessePrimaer"
                    Me.SteinGroessePrimaer = XmlConvert.ToDouble(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case "SteinGroesseSekondaer"
                    Me.SteinGroesseSekondaer = XmlConvert.ToDouble(p_reader.ReadElementString().Replace("Obrotor.Artikel.", "Galnelio.Artikel."))

                Case Else
                    ' Returning False leaves the reader untouched so the caller can skip the node
                    ' or a derived class can handle it.
                    Return False

            End Select
            ' Every matched branch has consumed its element before this point.
            Return True
        End Function


        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            ' The Modul element is omitted without a module. Reading such a file then leaves Modul
            ' as it was before reading.
            If Not Me.Modul Is Nothing Then

                writer.WriteStartElement("Modul")
                ' The runtime type name is saved alongside the module's content but plays no part
                ' when reading.
                writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Modul.GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()

            End If

            ' Element names here must stay identical to the Case labels in ReadXmlSelect,
            ' otherwise saved values are silently ignored when reading.
            writer.WriteElementString("Winddruck_kN_pro_m2", XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString("SchneelastAmBoden_kN_pro_m2", XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString("Neigung_Grad", XmlConvert.ToString(Me.Dachneigung_Grad))
            writer.WriteElementString("HoeheAttikaNord_mm", XmlConvert.ToString(Me.HoeheAttikaNord_mm))
            writer.WriteElementString("HoeheAttikaSued_mm", XmlConvert.ToString(Me.HoeheAttikaSued_mm))
            writer.WriteElementString("HoeheAttikaWest_mm", XmlConvert.ToString(Me.HoeheAttikaWest_mm))
            writer.WriteElementString("HoeheAttikaOst_mm", XmlConvert.ToString(Me.HoeheAttikaOst_mm))

            ' Bautenschutz writes its own content inside the wrapper element that is opened and
            ' closed here.
            If Not Me.OptionBSMA Is Nothing Then

                writer.WriteStartElement("OptionBSMA")
                Me.OptionBSMA.WriteXml(writer)
                writer.WriteEndElement()

            End If

            writer.WriteElementString("OptionKabelklemmen", XmlConvert.ToString(Me.OptionKabelklemmen))
            writer.WriteElementString("OptionErdung", XmlConvert.ToString(Me.OptionErdung))

            ' Both the null check and the Count check suppress the element. An empty dictionary
            ' therefore is not written, and after reading back it is not reset.
            If Not (Me.TempStueckliste Is Nothing) Then

                If Me.TempStueckliste.Count > 0 Then

                    writer.WriteStartElement("TempStueckliste")

                    For Each item As KeyValuePair(Of String, Double) In TempStueckliste
                        writer.WriteStartElement("item")
                        writer.WriteAttributeString("key", item.Key)
                        writer.WriteAttributeString("Wert", XmlConvert.ToString(item.Value))
                        writer.WriteEndElement()
                    Next

                    writer.WriteEndElement()
                End If
            End If

            If Not (Me.TempStuecklisteKostenpflichtig Is Nothing) Then
                If Me.TempStuecklisteKostenpflichtig.Count > 0 Then

                    writer.WriteStartElement("TempStuecklisteKostenpflichtig")

                    For Each item As KeyValuePair(Of String, Double) In TempStuecklisteKostenpflichtig
                        writer.WriteStartElement("item")
                        writer.WriteAttributeString("key", item.Key)
                        writer.WriteAttributeString("Wert", XmlConvert.ToString(item.Value))
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                End If
            End If
            ' These final values are always written, including defaults such as False or 0.
            writer.WriteElementString("ReihenverbinderGeschraubt", XmlConvert.ToString(Me.ReihenverbinderGeschraubt))
            writer.WriteElementString("ModultraegerVormontiert", XmlConvert.ToString(Me.m_ModultraegerVormontiert))
            writer.WriteElementString("AnzahlBiegeWerkzeuge", XmlConvert.ToString(Me.AnzahlBiegeWerkzeuge))
            writer.WriteElementString("ReihenTeilung", XmlConvert.ToString(Me.ReihenTeilung))
            writer.WriteElementString("SteinGroessePrimaer", XmlConvert.ToString(Me.SteinGroessePrimaer))
            writer.WriteElementString("SteinGroesseSekondaer", XmlConvert.ToString(Me.SteinGroesseSekondaer))

        End Sub


        Public Overrides Function Equals(ByVal other As Object) As Boolean Implements IEquatable(Of [Object]).Equals

            ' This resolves to the shared two-argument overload below, passing this instance as
            ' the first operand.
            Return Equals(Me, other)

        End Function

        Public Overloads Shared Function Equals(ByVal p1 As [Object], ByVal p2 As [Object]) As Boolean

            ' The same reference counts as equal, and so do two Nothing values.
            If p1 Is p2 Then Return True

            ' p1 und p2 vorhanden und vom gleichen Datentyp??
            If p1 Is Nothing AndAlso p2 IsNot Nothing Then Return False
            If p1 IsNot Nothing AndAlso p2 Is Nothing Then Return False
            ' Exact runtime types must match, so two different derived systems never compare equal
            ' even when all shared settings agree.
            If Not p1.GetType.Equals(p2.GetType) Then Return False

            ' Typumwandlung.
            If Not TypeOf (p1) Is BasisGestellObrotor Then Return p1.Equals(p2)
            Dim mgp1 As BasisGestellObrotor = CType(p1, BasisGestellObrotor)
            Dim mgp2 As BasisGestellObrotor = CType(p2, BasisGestellObrotor)

            ' The modules are equal when both are Nothing or when PVModul.Equals reports equality.
            If mgp1.Modul Is Nothing AndAlso mgp2.Modul IsNot Nothing Then Return False
            If mgp1.Modul IsNot Nothing AndAlso mgp2.Modul Is Nothing Then Return False
            If mgp1.Modul IsNot Nothing AndAlso mgp2.Modul IsNot Nothing Then
                If Not mgp1.Modul.Equals(mgp2.Modul) Then Return False
            End If

            ' Values are compared exactly, so a difference in Decimal or Double precision counts
            ' as unequal.
            If mgp1.Winddruck_kN_pro_m2 <> mgp2.Winddruck_kN_pro_m2 Then Return False
            If mgp1.SchneelastAmBoden_kN_pro_m2 <> mgp2.SchneelastAmBoden_kN_pro_m2 Then Return False

            If mgp1.HoeheAttikaNord_mm <> mgp2.HoeheAttikaNord_mm Then Return False
            If mgp1.HoeheAttikaSued_mm <> mgp2.HoeheAttikaSued_mm Then Return False
            If mgp1.HoeheAttikaWest_mm <> mgp2.HoeheAttikaWest_mm Then Return False
            If mgp1.HoeheAttikaOst_mm <> mgp2.HoeheAttikaOst_mm Then Return False

            If mgp1.OptionBSMA <> mgp2.OptionBSMA Then Return False

            If mgp1.OptionKabelklemmen <> mgp2.OptionKabelklemmen Then Return False
            If mgp1.OptionErdung <> mgp2.OptionErdung Then Return False
            If mgp1.ReihenverbinderGeschraubt <> mgp2.ReihenverbinderGeschraubt Then Return False
            If mgp1.m_ModultraegerVormontiert <> mgp2.m_ModultraegerVormontiert Then Return False

            If mgp1.AnzahlBiegeWerkzeuge <> mgp2.AnzahlBiegeWerkzeuge Then Return False

            If mgp1.ReihenTeilung <> mgp2.ReihenTeilung Then Return False

            If mgp1.SteinGroessePrimaer <> mgp2.SteinGroessePrimaer Then Return False
            If mgp1.SteinGroesseSekondaer <> mgp2.SteinGroesseSekondaer Then Return False

            ' Konstruktion als Bedingung betrachten

            If mgp1.Befestigungsart <> mgp2.Befestigungsart Then Return False

            ' Roof pitch is the last criterion. The dictionaries TempStueckliste and
            ' TempStuecklisteKostenpflichtig take no part in the comparison.
            Return mgp1.Dachneigung_Grad = mgp2.Dachneigung_Grad

        End Function

        ''' <summary>
        ''' Für das stückliste-generieren
        ''' </summary>
        ''' <param name="addModulparameter"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>

        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule

            ' The base system places no modules and reports that through False.
            Return False
        End Function

        Public Overridable Function addModul(ByVal p_richtung As Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul

            ' The base system adds no modules in any direction and reports False for every count.
            Return False

        End Function

    End Class

End Namespace
