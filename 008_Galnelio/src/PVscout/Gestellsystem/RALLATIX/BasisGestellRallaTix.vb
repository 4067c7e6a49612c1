' Models a RALLATIX mounting system for a PV roof layout. It holds the chosen fastener, the module
' and the load inputs, which are wind pressure, ground snow load, roof pitch and two fitting
' flags. From these it derives module dimensions for each orientation and turns a roof drawing's
' fastener count into bill-of-materials lines. Concrete subclasses supply geometry and clamps
' through the abstract members, while the protected helpers classify rail types and count
' connectors, screws and bars cut from leftovers. State round-trips through XML: ReadXml walks the
' child elements and hands each to ReadXmlSelect, and WriteXml emits the same element names.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Artikel
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Statik
Imports RALLATIX.Artikel
Imports RALLATIX.Typ
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste

Namespace PVscout.Gestellsystem.RALLATIX
''' <summary>
''' Abstract: subclasses complete it with geometry, clamp selection and Copy, while its own
''' constructors only store the values they are given.
''' </summary>
Public MustInherit Class BasisGestellRallaTix
    Implements IGestellsystem, System.IEquatable(Of Object)

    ''' <summary>
    ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Element and attribute names shared by WriteXml and ReadXmlSelect; renaming one makes
    ''' ReadXmlSelect stop recognising elements already stored under the old name, which then fall
    ''' to its Case Else.
    ''' </summary>
    Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
    Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
    Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
    Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
    Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
    Protected Const c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN As String = "EloxierteKlemmenVerwenden"
    Protected Const c_XML_ELEMENT_HAMMERKOPFSCHRAUBE_VERWENDEN As String = "HammerkopfSchraubeZwischenBFMundSchiene"
    Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

    ''' <summary>
    ''' Footprint of a fastener, 0.1 m by 0.1 m, the same size Befestigungsmittelabmessung_m
    ''' reports.
    ''' </summary>
    Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
    Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
    ''' <summary>
    ''' 0.33 m, the same value both MindestBefestigungsmittelabstand properties return.
    ''' </summary>
    Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

    '''<summary>Verwendete Befestigungsmittel</summary>
    Private m_Befestigungsmittel As Galnelio.Artikel.Haken
    ''' <summary>
    ''' The field is typed as the Galnelio Haken, and the getter casts it back. This setter
    ''' only lets RALLATIX Haken instances in.
    ''' </summary>
    Public Property Befestigungsmittel() As Global.RALLATIX.Artikel.Haken
        Get
            ' The cast cannot meet another Haken subtype: the field is private and only assigned
            ' through the setter below, so it holds a RALLATIX Haken or Nothing.
            Return CType(Me.m_Befestigungsmittel, Global.RALLATIX.Artikel.Haken)
        End Get
        Set(ByVal value As Global.RALLATIX.Artikel.Haken)
            Me.m_Befestigungsmittel = value
        End Set
    End Property

    '''<summary>Verwendete Module</summary>
    Private m_Modul As Galnelio.Artikel.PVModul
    ''' <summary>
    ''' Module whose Laenge_mm and Breite_mm drive getModulHoehe_m and getModulBreite_m; those and
    ''' GesamtHoehe_mm return 0 while it is Nothing.
    ''' </summary>
    Public Property Modul() As Galnelio.Artikel.PVModul
        Get
            Return Me.m_Modul
        End Get
        Set(ByVal value As Galnelio.Artikel.PVModul)
            Me.m_Modul = value
        End Set
    End Property

    ''' <summary>
    ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
    ''' </summary>
    Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        ' Stores the module object itself through the Modul property, so it has the same effect as
        ' assigning Modul directly; later dimension calls read from it.
        Me.Modul = p_PVModul
    End Sub

    '''<summary>Aktueller Winddruck in kN/m²</summary>
    Private m_Winddruck_kN_pro_m2 As Decimal
    ''' <summary>
    ''' Wind pressure in kN/m², one of the four inputs getHakenProQm passes to the fastener's
    ''' statics table and one of the values Equals compares.
    ''' </summary>
    Public Property Winddruck_kN_pro_m2() As Decimal
        Get
            Return Me.m_Winddruck_kN_pro_m2
        End Get
        Set(ByVal value As Decimal)
            Me.m_Winddruck_kN_pro_m2 = value
        End Set
    End Property

    '''<summary>Aktuelle Schneelast am Boden in kN/m²</summary>
    Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
    ''' <summary>
    ''' Ground snow load in kN/m², the fourth key of the statics table lookup in getHakenProQm.
    ''' </summary>
    Public Property SchneelastAmBoden_kN_pro_m2() As Decimal
        Get
            Return Me.m_SchneelastAmBoden_kN_pro_m2
        End Get
        Set(ByVal value As Decimal)
            Me.m_SchneelastAmBoden_kN_pro_m2 = value
        End Set
    End Property

    '''<summary>Dachneigung in Grad</summary>
    Private m_Dachneigung_Grad As Decimal
    ''' <summary>
    ''' Roof pitch in degrees, the first key of the statics table lookup; separate from
    ''' NeigungWinkel_Grad, which reports the mounting tilt of the modules.
    ''' </summary>
    Public Property Dachneigung_Grad() As Decimal
        Get
            Return Me.m_Dachneigung_Grad
        End Get
        Set(ByVal value As Decimal)
            Me.m_Dachneigung_Grad = value
        End Set
    End Property

    Private m_EloxierteKlemmenVerwenden As Boolean
    ''' <summary>
    ''' Round-trips through XML; ReadXmlSelect sets the backing field directly rather than through
    ''' this property.
    ''' </summary>
    Public Property EloxierteKlemmenVerwenden() As Boolean
        Get
            Return Me.m_EloxierteKlemmenVerwenden
        End Get
        Set(ByVal value As Boolean)
            Me.m_EloxierteKlemmenVerwenden = value
        End Set
    End Property

    ''' <summary>
    ''' Wenn zwischen BFM und Schiene ein Hammerkopfschraube verwendet wird, muss dies bei der StatikCluster berücksichtigt werden
    ''' </summary>
    Private m_HammerkopfSchraubeZwischenBFMundSchiene As Boolean
    ''' <summary>
    ''' Decides in getStueckliste which screw goes with each fastener: the hammer-head screw when
    ''' True, the hexagon screw otherwise, unless the fastener is a hat profile or slide-in holder.
    ''' </summary>
    Public Property HammerkopfSchraubeZwischenBFMundSchiene() As Boolean
        Get
            Return Me.m_HammerkopfSchraubeZwischenBFMundSchiene
        End Get
        Set(ByVal value As Boolean)
            Me.m_HammerkopfSchraubeZwischenBFMundSchiene = value
        End Set
    End Property

    ''' <summary>
    ''' Abstract geometry and clamp members each concrete system must supply; this base class's own
    ''' code calls none of them.
    ''' </summary>
    Public MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.HochkantmontageMoeglich
    Public MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m
    Public MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements IGestellsystem.QuermontageMoeglich
    Public MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m
    Public MustOverride ReadOnly Property MaximaleFelddimension_m() As SizeF Implements IGestellsystem.MaximaleFelddimension_m
    Public MustOverride ReadOnly Property MinimaleFelddimension_m() As SizeF Implements IGestellsystem.MinimaleFelddimension_m
    Public MustOverride Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.RALLATIX.Artikel.Klemme
    Public MustOverride Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.RALLATIX.Artikel.Klemme
    Public MustOverride Function gibtEsMittelUndEndKlemmen() As Boolean
    Public MustOverride ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements IGestellsystem.IModulfeld
    Public MustOverride Function Copy() As Object Implements IGestellsystem.Copy

    ''' <summary>
    ''' A fixed 0.33 m regardless of module, fastener or load; the vertical minimum below returns
    ''' the same value.
    ''' </summary>
    Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m() As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
        Get
            Return 0.33
        End Get
    End Property
    Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m() As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
        Get
            Return 0.33
        End Get
    End Property

    'Für die Darstellung im CAD
    Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.AbstandModulspitzeZuModulspitze
        Get
            ' Tip-to-tip spacing equals the module's effective height in the chosen orientation,
            ' so modules sit edge to edge; for a 1700 x 1000 mm module that is 1.7 m portrait and
            ' 1.0 m landscape.
            Return Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
        End Get
    End Property


    'Für die Darstellung im CAD
    Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal Implements IGestellsystem.Aufstaenderungswinkel_Grad
        Get
            ' Flat mounting by default: modules lie parallel to the roof unless a subclass
            ' overrides this.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
    ''' </summary>
    Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
        Get
            ' CInt rounds a Decimal to the nearest integer with ties to even, so an overridden
            ' angle of 12.5 yields 12 and 13.5 yields 14.
            Return CInt(Me.Aufstaenderungswinkel_Grad)
        End Get
    End Property

    ''' <summary>
    ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
    ''' </summary>
    Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
        Get
            ' Without a module the height is 0 rather than an exception.
            If Me.Modul Is Nothing Then Return 0
            ' Portrait height is the module's Laenge_mm; metres times 1000 returns to millimetres,
            ' so a Laenge_mm of 1650 gives 1650.
            Return CDbl(Me.getModulHoehe_m(True)) * 1000
        End Get
    End Property

    'Für die Darstellung im CAD
    Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As SizeF Implements IGestellsystem.ModulAbmessungEffektiv_m
        Get
            ' Width and height swap with orientation through getModulBreite_m and getModulHoehe_m;
            ' the Decimal metres are narrowed to Single for the SizeF.
            Dim l_Groesse As SizeF
            l_Groesse = New SizeF(getModulBreite_m(p_Hochkant), getModulHoehe_m(p_Hochkant))
            Return l_Groesse
        End Get
    End Property


    Public Overridable ReadOnly Property Befestigungsmittelabmessung_m() As SizeF Implements IGestellsystem.Befestigungsmittelabmessung_m
        Get
            Dim l_Groesse As SizeF
            ' Same 0.1 m square as the c_BEFESTIGUNGSSMITTEL constants, here as Double literals
            ' converted to Single.
            l_Groesse = New SizeF(0.1, 0.1)
            Return l_Groesse
        End Get
    End Property


    Public ReadOnly Property ist1zu100Durchbiegung() As Boolean
        Get
            ' True for every framed module and False only for RAHMENLOS; requires Modul to be set,
            ' since it reads ModulRahmen directly.
            Return Me.Modul.ModulRahmen <> Galnelio.Typ.PVModulrahmen.RAHMENLOS
        End Get
    End Property


    ''' <summary>
    ''' Gibt an ob ein BfmEinschubhalter verwendet wird
    ''' </summary>
    Friend ReadOnly Property istBfmEinschubhalter() As Boolean
        Get
            ' Each istBfm property requires Befestigungsmittel to be set and decides solely by its
            ' Artikelnummer, matching one or two catalogue constants.
            If Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_BfmEinschubhalter OrElse Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_BfmEinschubhalter_Schnee Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gibt an ob ein BfmHutprofil verwendet wird
    ''' </summary>
    Friend ReadOnly Property istBfmHutprofil() As Boolean
        Get
            If Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_BfmHutprofil_Dachpfanne OrElse Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_BfmHutprofil_DachpfanneSchnee Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Gibt an ob Stockschrauben als Befestigungsmittel verwendet werden
    ''' </summary>
    Friend ReadOnly Property istBfmStockschraube() As Boolean
        Get
            If Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_Stockschraube OrElse Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_StockschraubeSchnee Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ''' <summary>
    ''' Gibt an ob als Befestigungsmittel Trapezschuhe verwendet werden
    ''' </summary>
    Friend ReadOnly Property istBfmTrapezschuh() As Boolean
        Get
            If Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_BfmTrapezschuh Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gibt an ob als Befestigungsmittel Stehfalzklemme verwendet werden
    ''' </summary>
    Friend ReadOnly Property istBfmStehfalzklemme() As Boolean
        Get
            If Me.Befestigungsmittel.Artikelnummer = Database_MPTECcommonHAKEN.c_stehfalzklemme Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Friend ReadOnly Property istBfmHaken() As Boolean
        Get
            ' Anything not recognised as one of the five specialised fasteners counts as a hook,
            ' including any article number not listed in those checks.
            If Me.istBfmHutprofil = True Then Return False
            If Me.istBfmEinschubhalter = True Then Return False
            If Me.istBfmStockschraube = True Then Return False
            If Me.istBfmTrapezschuh = True Then Return False
            If Me.istBfmStehfalzklemme = True Then Return False
            Return True
        End Get
    End Property

    Public Sub New(ByVal p_Befestigungsmittel As Global.RALLATIX.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, _
                   ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
                   ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, _
                   ByVal p_HammerkopfSchraubeZwischenBFMundSchiene As Boolean)
        ' Every value is assigned through its property, so the fastener passes the RALLATIX Haken
        ' setter like any later assignment.
        MyBase.New()
        Me.Befestigungsmittel = p_Befestigungsmittel
        Me.Modul = p_Modul
        Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
        Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
        Me.Dachneigung_Grad = p_Dachneigung_Grad
        Me.EloxierteKlemmenVerwenden = p_EloxierteKlemmenVerwenden
        Me.HammerkopfSchraubeZwischenBFMundSchiene = p_HammerkopfSchraubeZwischenBFMundSchiene
    End Sub

    ''' <summary>
    ''' Height runs along the module's slope: Laenge in portrait, Breite in landscape; a 1700 x 1000
    ''' mm module gives 1.7 m portrait and 1.0 m landscape, and 0 when there is no module.
    ''' </summary>
    Friend Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
        If Me.Modul Is Nothing Then
            Return 0
        Else
            If p_Hochkant = True Then
                Return Me.Modul.Laenge_mm / 1000
            Else
                Return Me.Modul.Breite_mm / 1000
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirror of getModulHoehe_m: Breite in portrait, Laenge in landscape, so for one orientation
    ''' height and width together cover both module sides.
    ''' </summary>
    Friend Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
        If Me.Modul Is Nothing Then
            Return 0
        Else
            If p_Hochkant = True Then
                Return Me.Modul.Breite_mm / 1000
            Else
                Return Me.Modul.Laenge_mm / 1000
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the fastener part of the bill of materials for one roof drawing: the fastener itself
    ''' and, depending on its kind, screws, washers and substructure parts, each scaled from one
    ''' fastener count. Catalogue lookups that return Nothing simply leave their line out. For 10
    ''' plain hooks without hammer-head screws the result is 10 hooks, 10 hexagon screws, 10 washers
    ''' and 20 wood screws.
    ''' </summary>
    Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste
        Dim l_StueckListe As New List(Of IBillOfMaterialsItem)
        Dim l_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Dim l_Bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsliSte
        ' The parameter is typed Object but must be a Dachzeichnung; CType throws for anything
        ' else.
        l_Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

        l_Bedarfsliste = l_Dachzeichnung.BedarfsListe

        ' A drawing without a demand list yields an empty list, not Nothing.
        If l_Bedarfsliste Is Nothing Then Return l_StueckListe

        Dim l_AnzahlBefestigungsmittel As Double = 0


        ' Either branch ends with the drawing's count of placed hooks: when the two counts differ
        ' the drawing wins, and when they agree both are the same number.
        If l_Bedarfsliste.AnzahlBefestigungsmittel_St <> l_Dachzeichnung.getAnzahlGesetzterHaken Then
            l_AnzahlBefestigungsmittel = l_Dachzeichnung.getAnzahlGesetzterHaken
        Else
            l_AnzahlBefestigungsmittel = l_Bedarfsliste.AnzahlBefestigungsmittel_St
        End If

        ' Zero placed fasteners, or no fastener chosen, gives an empty list.
        If l_AnzahlBefestigungsmittel > 0 Then
            If Me.Befestigungsmittel IsNot Nothing Then
                ' Every line in this method uses the same -1 and 1 arguments and the drawing's ID;
                ' only the article and the quantity vary.
                l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel), 1, Me.Befestigungsmittel, l_Dachzeichnung.ID))

                ' Slide-in holders get no screw and no washer; every other fastener gets one screw
                ' and one washer per fastener.
                If Me.istBfmEinschubhalter = False Then
                    Dim l_Schraube As Global.RALLATIX.Artikel.Schraube
                    ' Screw choice: hat profiles take the M8 Schwertschraube; other fasteners take
                    ' the hammer-head screw when that flag is set, otherwise the hexagon screw.
                    If Me.istBfmHutprofil = True Then
                        l_Schraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Database_MPTECcommonSCHRAUBEN.c_M8Schwertschraube)
                        If l_Schraube IsNot Nothing Then
                            l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel), 1, l_Schraube, l_Dachzeichnung.ID))
                        End If
                    Else
                        If Me.HammerkopfSchraubeZwischenBFMundSchiene = True Then
                            l_Schraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Database_MPTECcommonSCHRAUBEN.c_M8Hammerkopfschraube)
                            If l_Schraube IsNot Nothing Then
                                l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel), 1, l_Schraube, l_Dachzeichnung.ID))
                            End If
                        Else
                            l_Schraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Database_MPTECcommonSCHRAUBEN.c_SechskantDin961a2Ks)
                            If l_Schraube IsNot Nothing Then
                                l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel), 1, l_Schraube, l_Dachzeichnung.ID))
                            End If
                        End If


                    End If

                    Dim l_Unterlegscheibe As Global.RALLATIX.Artikel.Schraube
                    l_Unterlegscheibe = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Database_MPTECcommonSCHRAUBEN.c_UnterlegscheibeDin125)
                    If l_Unterlegscheibe IsNot Nothing Then
                        l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel), 1, l_Unterlegscheibe, l_Dachzeichnung.ID))
                    End If

                End If


                ''Traberschuhe
                If Me.istBfmHutprofil = True OrElse Me.istBfmEinschubhalter = True Then
                    ' Hat profiles and slide-in holders need four substructure parts per fastener,
                    ' so 12 fasteners give 48.
                    Dim l_Unterkonstruktion As Global.RALLATIX.Artikel.Unterkonstruktion
                    l_Unterkonstruktion = ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(Database_MPTECcommonUNTERKONSTRUKTION.c_TrabergkonstruktionZuKlemmenMitLaenge_mm)
                    If l_Unterkonstruktion IsNot Nothing Then
                        l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel * 4), 1, l_Unterkonstruktion, l_Dachzeichnung.ID))
                    End If
                End If

                ''Dachhaken
                If Me.istBfmHaken = True Then
                    ' Only plain hooks, as decided by istBfmHaken, get wood screws, two per hook.
                    Dim l_DachhakenSchraube As Global.RALLATIX.Artikel.Schraube
                    l_DachhakenSchraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Database_MPTECcommonSCHRAUBEN.c_holzbauschraubeFuerDachhaken)

                    If l_DachhakenSchraube IsNot Nothing Then
                        l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel * 2), 1, l_DachhakenSchraube, l_Dachzeichnung.ID))
                    End If
                End If

                ''Trapezschuhe
                If Me.istBfmTrapezschuh = True Then
                    ' Trapezoid shoes take five wood screws each on top of their screw and washer,
                    ' so 8 shoes give 40 wood screws.
                    Dim l_TrapezschuhSchraube As Global.RALLATIX.Artikel.Schraube
                    l_TrapezschuhSchraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Database_MPTECcommonSCHRAUBEN.c_holzbauschraubeFuerTrapezschuh)

                    If l_TrapezschuhSchraube IsNot Nothing Then
                        l_StueckListe.Add(New BillOfMaterialsItem(-1, CDec(l_AnzahlBefestigungsmittel * 5), 1, l_TrapezschuhSchraube, l_Dachzeichnung.ID))
                    End If
                End If

            End If
        End If

        Return l_StueckListe
    End Function

    ''' <summary>
    ''' Counts how many bars of stangenlaenge_m are needed to hold the given leftover lengths by
    ''' first-fit packing. Each pass opens a bar with the first remaining piece, adds every later
    ''' piece that still fits, and removes all pieces it used. With 6 m bars and leftovers 4, 3, 2,
    ''' 1.5, pass one takes 4 and 2 (3 and 1.5 would exceed 6), pass two takes 3 and 1.5, result 2.
    ''' It expects at least one entry; a piece longer than a bar still takes a bar on its own.
    ''' </summary>
    Protected Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, ByVal restlaengen As List(Of Decimal)) As Integer
        Dim AnzahlStangen As Integer = 0 'Rückgabewert, der um die notwendigen Stangen erhöht wird
        ' Works on a copy so the caller's list is not shortened.
        Dim restlaengenArbeitsliste As New List(Of Decimal)(restlaengen) 'Arbeitsliste
        Do
            ' A single remaining piece fills a bar by itself, and the loop ends after it.
            If restlaengenArbeitsliste.Count = 1 Then
                AnzahlStangen += 1
                restlaengenArbeitsliste.RemoveAt(0)
            Else
                'es existieren noch einige Völer
                Dim compoundMember As New List(Of Integer) '2 Stangen werden zusammengelegt, die Stangennummern müssen dann gemerkt werden
                Dim Summe As Decimal = restlaengenArbeitsliste(0) 'Einsetzen der ersten Stange Summe ist das Generat
                compoundMember.Add(0)
                For i = 1 To restlaengenArbeitsliste.Count - 1
                    ' Pieces are tried in list order and never sorted, so the count can depend on
                    ' the order the caller supplies.
                    If Summe + restlaengenArbeitsliste(i) <= stangenlaenge_m Then
                        Summe += restlaengenArbeitsliste(i)
                        compoundMember.Add(i)
                    End If
                Next
                AnzahlStangen += 1 'es wird eine Stange weniger benötigt, aus dem Generat könnte man ja eine Stange machen.
                'Aus dem restlaengenArbeitsliste alle enthaltenen Stangen entfernen (In umgekehrter Richtung, sonst verschieben sich immer die Indexe!!!!)
                For j = compoundMember.Count - 1 To 0 Step -1
                    restlaengenArbeitsliste.RemoveAt(compoundMember(j))
                Next
            End If
        Loop While restlaengenArbeitsliste.Count <> 0
        Return AnzahlStangen
    End Function

    ''' <summary>
    ''' Picks the connector part for a rail type: Nothing for no rail type, one of the listed parts
    ''' for four rail types, and the c_488_HorKreVerb part for every other type. Each comparison
    ''' fetches the rail type from the database anew.
    ''' </summary>
    Protected Function getVerbinder(ByVal p_SchienenTyp As Schienentyp) As Global.RALLATIX.Artikel.Unterkonstruktion
        If p_SchienenTyp Is Nothing Then
            Return Nothing
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_HorStr) Then
            Return ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(Database_MPTECcommonUNTERKONSTRUKTION.c_HorStr_Verbindermitte_14_c_430_784_l_920)
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_m_Pfosten_DachIntegriert_01) Then
            Return ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(Database_MPTECcommonUNTERKONSTRUKTION.c_480_MPPfoDachInt)
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_spezial_Pfosten_DachIntegriert_04) Then
            Return ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(Database_MPTECcommonUNTERKONSTRUKTION.c_480_MPPfoDachInt)
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_X_Struct) Then
            Return ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(Database_MPTECcommonUNTERKONSTRUKTION.c_488_XVerb)
        Else
            Return ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX(Database_MPTECcommonUNTERKONSTRUKTION.c_488_HorKreVerb)
        End If
    End Function

    ''' <summary>
    ''' Multiplier for connector screws: 3 for seven listed rail types, 5 for one, and 1 for every
    ''' other type and for Nothing.
    ''' </summary>
    Protected Function getFaktorFuerVerbinderAnzahl(ByVal p_SchienenTyp As Schienentyp) As Integer
        'Wird noch ein Verbinder beötigt
        If p_SchienenTyp Is Nothing Then
            Return 1
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_HorStr) Then
            Return 3
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c__Unterstell_Konstruktion_Typ_A) Then
            Return 3
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_ParapetFix) Then
            Return 3
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_M_Fertigschinen_K2) Then
            Return 3
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c___Montageschienen_Typ_A) Then
            Return 3
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_N_Profil_Verstaerkt) Then
            Return 3
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Kombiprofil_V_X) Then
            Return 3
        ElseIf p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Fenrevan_haegerschiene_flachdach) Then
            Return 5
        End If

        Return 1
    End Function

    ''' <summary>
    ''' Anzahl der erforderlichen 6x22mm Schrauben pro Verbinder. Je nach Bauart, kommt es hier zu Abweichungen. Bis jetzt 8 oder 16 Stk.!!!
    ''' </summary>
    Protected Function getAnzahlM6x22SchraubenFuerVerbinder(ByVal p_SchienenTyp As Schienentyp, ByVal p_anzahlVerbinder As Integer) As Integer

        ' Four screws per connector times the rail factor: a factor-3 rail with 2 connectors needs
        ' 4 * 3 * 2 = 24 screws, a factor-1 rail with 2 connectors needs 8.
        Return 4 * Me.getFaktorFuerVerbinderAnzahl(p_SchienenTyp) * p_anzahlVerbinder
    End Function


    Protected Function getM6x22SchraubenFuerVerbinder() As Global.RALLATIX.Artikel.Schraube
        Return ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Database_MPTECcommonSCHRAUBEN.c_M6Kopierschraube22mm)
    End Function

    ''' <summary>
    ''' Es wird geprüft ob mit der Schiene ein H- oder N-Profile verwendet wird
    ''' </summary>
    ''' <param name="p_SchienenTyp"></param>
    Protected Function istProfilOhneKennung(ByVal p_SchienenTyp As Schienentyp) As Boolean
        ' Six rail types count as profiles without marking; this group, together with the Epr and
        ' N groups, is what wirdNuteSteinBenoetigt checks.
        If p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_X_Struct) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_HorKer) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_HorStr) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c__Unterstell_Konstruktion_Typ_A) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c___Montageschienen_Typ_A) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Fenrevan_haegerschiene_flachdach) _
        Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function istNProfil(ByVal p_SchienenTyp As Schienentyp) As Boolean
        If p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_N_Profil_Verstaerkt) OrElse _
            p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_LxC) OrElse _
            p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_m_Pfosten_Standart_02) OrElse _
            p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_HorLxSrStd) Then
            Return True
        Else
            Return False
        End If

    End Function

    Protected Function istVProfil(ByVal p_SchienenTyp As Schienentyp) As Boolean

        ' c_Kombiprofil_V_X belongs both to this V group and to the X group in istXProfil, so
        ' either check accepts it.
        If p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Kombiprofil_V_X) OrElse _
            p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Pfosten__46x42_2_Seit) OrElse _
            p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Pfosten__46x42_1_Seit) OrElse _
            p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Pfosten__46x42_4_Seit) Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function istEprProfil(ByVal p_SchienenTyp As Schienentyp) As Boolean
        If p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_m_Pfosten_DachIntegriert_01) OrElse _
          p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_spezial_Pfosten_DachIntegriert_04) OrElse _
          p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_ParapetFix) Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function istXProfil(ByVal p_SchienenTyp As Schienentyp) As Boolean
        If p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Kombiprofil_V_X) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_M_Fertigschinen_K1) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_Velterex_TYP_2) _
        OrElse p_SchienenTyp = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp(Database_MPTECcommonSCHIENENTYP.c_M_Fertigschinen_K2) _
        Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A slot nut is needed for any rail in the Epr, N or without-marking groups; the checks run in
    ''' that order and stop at the first match.
    ''' </summary>
    Protected Function wirdNuteSteinBenoetigt(ByVal p_SchienenTyp As Schienentyp) As Boolean
        If Me.istEprProfil(p_SchienenTyp) = True Then
            Return True
        ElseIf Me.istNProfil(p_SchienenTyp) = True Then
            Return True
        ElseIf Me.istProfilOhneKennung(p_SchienenTyp) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The square-head screw applies to V and X profiles; a rail type in none of the listed groups
    ''' gets neither a slot nut nor a square-head screw.
    ''' </summary>
    Protected Function wirdVierKantSchraubeBenötigt(ByVal p_SchienenTyp As Schienentyp) As Boolean
        If Me.istVProfil(p_SchienenTyp) = True OrElse Me.istXProfil(p_SchienenTyp) = True Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function getHakenProQm() As Decimal
        Dim l_HakenProQm As Double
        ' Returns 0 when there is no fastener, no statics table, or a table without values;
        ' otherwise the table is read by roof pitch, module height, wind pressure and ground snow
        ' load.
        If Me.Befestigungsmittel IsNot Nothing AndAlso Me.Befestigungsmittel.StatikWerteTabelle IsNot Nothing AndAlso _
            Me.Befestigungsmittel.StatikWerteTabelle.Werte IsNot Nothing AndAlso Me.Befestigungsmittel.StatikWerteTabelle.Werte.Count > 0 Then
            ' Module height is always taken in portrait orientation, whatever orientation the
            ' layout uses.
            l_HakenProQm = Me.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
            Return CDec(l_HakenProQm)
        End If
        Return 0
    End Function

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the wrapper element this object was written into and passes each child element to
    ''' ReadXmlSelect, which subclasses extend for their own elements. Any exception, including the
    ''' InvalidCastException that ReadXmlSelect throws, is caught and printed, so fields read so far
    ''' keep their values and the rest keep their defaults.
    ''' </summary>
    Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim l_ElementName As String
        Try
            ' An empty wrapper is consumed whole, so the reader ends up after it as with a full
            ' one.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If

            l_ElementName = reader.LocalName
            reader.ReadStartElement(l_ElementName)

            ' Runs until the wrapper's own end tag; both conditions are needed because a child
            ' start tag with the same local name would match on the name alone.
            Do Until reader.LocalName = l_ElementName And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType <> XmlNodeType.Element Then
                    ' Whitespace, comments and text are stepped over; the end of input leaves the
                    ' method without reading an end tag.
                    If reader.Read() = False Then Return
                Else
                    ' Handled elements are consumed by ReadXmlSelect; for an unrecognised one a
                    ' single Read steps into it rather than skipping it, so its children are
                    ' visited by this loop too.
                    If Me.ReadXmlSelect(reader) = False Then
                        reader.Read()
                    End If
                End If
            Loop
            reader.ReadEndElement()

        Catch ex As Exception
            Console.WriteLine(ex.Message & "BasisGestell.ReadXml" & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when it consumed the current element and False for names it does not know,
    ''' which lets ReadXml advance the reader; an override can handle its own names and fall back to
    ''' this method for the rest.
    ''' </summary>
    Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case BasisGestellRallaTix.c_XML_ELEMENT_BEFESTIGUNGSMITTEL
                Dim l_Type As Type
                Dim l_Befestigungsmittel As Global.RALLATIX.Artikel.Haken
                Dim l_TypString As String = p_reader.GetAttribute(BasisGestellRallaTix.c_XML_ATTRIBUT_TYP)

                ' The Typ attribute holds the assembly-qualified name written by WriteXml.
                ' Renaming or moving the fastener class therefore leaves the fastener of older
                ' files unread; the element is skipped.
                l_Type = Type.GetType(l_TypString)

                ' A type that cannot be resolved skips the whole element and is still reported as
                ' handled, so reading continues with the fastener left as it was.
                If l_Type Is Nothing Then
                    Trace.TraceError("Der Befestigungsmitteltype konnte nicht ermittelt werden: " & l_TypString & " (Typ unbekannt)")
                    p_reader.Skip()
                    Return True
                ElseIf Not GetType(Global.RALLATIX.Artikel.Haken).IsAssignableFrom(l_Type) Then
                    Trace.TraceError("Der Befestigungsmitteltype konnte nicht ermittelt werden: " & l_TypString & " (kein Befestigungsmittel)")
                    ' A resolvable type that is not a RALLATIX Haken throws instead, and ReadXml's
                    ' handler then ends the whole read.
                    Throw New InvalidCastException(l_TypString)
                End If
                ' The fastener is built through its parameterless constructor and then reads its
                ' own content from the same reader.
                l_Befestigungsmittel = CType(l_Type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.RALLATIX.Artikel.Haken)
                Me.Befestigungsmittel = l_Befestigungsmittel
                Me.Befestigungsmittel.ReadXml(p_reader)
            Case BasisGestellRallaTix.c_XML_ELEMENT_MODUL
                '########Holen des Types des Modules ########
                Dim l_Type As Type = GetType(Galnelio.Artikel.PVModul)

                '########Erzeugen eines Objektes (PVModul) anhand des vorher ermittelten Types########
                Dim l_Modul As Galnelio.Artikel.PVModul
                ' The module is always created as PVModul; the Typ attribute that WriteXml writes
                ' for it is not consulted here.
                l_Modul = CType(l_Type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)

                Me.Modul = l_Modul

                '########Einlesen der Daten aus der Datei##########
                Me.Modul.ReadXml(p_reader)

            Case BasisGestellRallaTix.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                Dim l_Winddruck As String
                l_Winddruck = p_reader.ReadElementString
                ' Commas are turned into dots first, so both 0,65 and 0.65 read as 0.65;
                ' XmlConvert itself only accepts the dot form.
                Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(l_Winddruck.Replace(",", "."))
            Case BasisGestellRallaTix.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                Dim l_SchneelastAmBoden As String
                l_SchneelastAmBoden = p_reader.ReadElementString
                Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(l_SchneelastAmBoden.Replace(",", "."))
            Case BasisGestellRallaTix.c_XML_ELEMENT_NEIGUNG_GRAD
                Dim l_Neigung_Grad As String
                l_Neigung_Grad = p_reader.ReadElementString
                Me.Dachneigung_Grad = XmlConvert.ToDecimal(l_Neigung_Grad.Replace(",", "."))
            Case BasisGestellRallaTix.c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN
                ' XmlConvert.ToBoolean accepts true, false, 1 and 0; the field is set directly,
                ' bypassing the property.
                Me.m_EloxierteKlemmenVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case BasisGestellRallaTix.c_XML_ELEMENT_HAMMERKOPFSCHRAUBE_VERWENDEN
                Me.m_HammerkopfSchraubeZwischenBFMundSchiene = XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case Else
                Return False
        End Select
        Return True

    End Function

    ''' <summary>
    ''' Writes only child elements; the enclosing element belongs to the caller, matching ReadXml,
    ''' which consumes it. XmlConvert writes culture-independent numbers with a dot. Fastener and
    ''' module are left out when Nothing, and reading such a file then leaves them unset.
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString(BasisGestellRallaTix.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
        writer.WriteElementString(BasisGestellRallaTix.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))

        ''Dachneigung ausgabe
        writer.WriteElementString(BasisGestellRallaTix.c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))

        If Me.Befestigungsmittel IsNot Nothing Then
            writer.WriteStartElement(BasisGestellRallaTix.c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
            ' The assembly-qualified type name lets ReadXmlSelect recreate the exact fastener
            ' class.
            writer.WriteAttributeString(BasisGestellRallaTix.c_XML_ATTRIBUT_TYP, Me.Befestigungsmittel.GetType.AssemblyQualifiedName)
            Me.Befestigungsmittel.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ''Modul ausgabe
        If Me.Modul IsNot Nothing Then
            writer.WriteStartElement(BasisGestellRallaTix.c_XML_ELEMENT_MODUL)
            writer.WriteAttributeString(BasisGestellRallaTix.c_XML_ATTRIBUT_TYP, Me.Modul.GetType.AssemblyQualifiedName)
            Me.Modul.WriteXml(writer)
            writer.WriteEndElement()
        End If

        writer.WriteElementString(BasisGestellRallaTix.c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN, XmlConvert.ToString(Me.m_EloxierteKlemmenVerwenden))
        writer.WriteElementString(BasisGestellRallaTix.c_XML_ELEMENT_HAMMERKOPFSCHRAUBE_VERWENDEN, XmlConvert.ToString(Me.m_HammerkopfSchraubeZwischenBFMundSchiene))
    End Sub

    ''' <summary>
    ''' Delegates to the shared two-argument overload below, with this instance as the first
    ''' argument.
    ''' </summary>
    Public Overloads Overrides Function Equals(ByVal other As Object) As Boolean Implements System.IEquatable(Of Object).Equals
        Return Equals(Me, other)
    End Function

    ''' <summary>
    ''' Stellt den Vergleich zweier Komponenten dar
    ''' </summary>
    ''' <param name="p1">erste Komponente</param>
    ''' <param name="p2">zweite Komponente</param>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        'Sonderfälle sind, dass eine der beiden Komponenten nicht vom Type her übereinstimmt, das unabhängig von den Werten der beiden anderen Variablen
        ' und die beiden Werte übereinstimmen. Wenn beide auf 'nothing' sind, dann müssen sie als gleich angesehen werden
        If p1 Is p2 Then
            Return True
        Else
            If p1 Is Nothing OrElse p2 Is Nothing Then
                Return False
            End If
            ' Different runtime types never compare equal, even two subclasses holding equal
            ' values.
            If p1.GetType.Equals(p2.GetType) Then
                If TypeOf p1 Is BasisGestellRallaTix Then
                    Dim p_BasisGestell1 As BasisGestellRallaTix = CType(p1, BasisGestellRallaTix)
                    Dim p_BasisGestell2 As BasisGestellRallaTix = CType(p2, BasisGestellRallaTix)

                    ' Fastener and module each count as equal when both are Nothing, as unequal
                    ' when only one is, and otherwise by their own Equals.
                    If p_BasisGestell1.Befestigungsmittel Is Nothing AndAlso p_BasisGestell2.Befestigungsmittel Is Nothing Then
                        ' ist ok
                    Else
                        If p_BasisGestell1.Befestigungsmittel Is Nothing OrElse p_BasisGestell2.Befestigungsmittel Is Nothing OrElse _
                            Not Galnelio.Artikel.Haken.Equals(p_BasisGestell1.Befestigungsmittel, p_BasisGestell2.Befestigungsmittel) Then
                            Return False
                        End If
                    End If

                    If p_BasisGestell1.Modul Is Nothing AndAlso p_BasisGestell2.Modul Is Nothing Then
                        ' ist ok
                    Else
                        If p_BasisGestell1.Modul Is Nothing OrElse p_BasisGestell2.Modul Is Nothing OrElse _
                            Not CType(p_BasisGestell1.Modul, Galnelio.Artikel.PVModul).Equals(CType(p_BasisGestell2.Modul, Galnelio.Artikel.PVModul)) Then
                            Return False
                        End If
                    End If

                    ' The wind pressure, snow load, hammer-head flag and roof pitch are compared
                    ' by value last.
                    If p_BasisGestell1.Winddruck_kN_pro_m2 <> p_BasisGestell2.Winddruck_kN_pro_m2 Then Return False
                    If p_BasisGestell1.SchneelastAmBoden_kN_pro_m2 <> p_BasisGestell2.SchneelastAmBoden_kN_pro_m2 Then Return False
                    If p_BasisGestell1.HammerkopfSchraubeZwischenBFMundSchiene <> p_BasisGestell2.HammerkopfSchraubeZwischenBFMundSchiene Then Return False

                    Return p_BasisGestell1.Dachneigung_Grad = p_BasisGestell2.Dachneigung_Grad
                End If
                ' Reached only for two objects of the same type that are not BasisGestellRallaTix,
                ' which count as equal.
                Return True
            Else
                Return False
            End If
        End If
    End Function


    Public Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements IGestellsystem.platziereModule
        ' Places nothing and leaves roofElemente unchanged, always answering False.
        Return False
    End Function
    ''' <summary>
    ''' Im CAD werden hinzugefügte Haken nicht nummeriert!!!!!
    ''' </summary>
    ''' <param name="p_anZahlAnzubauenderModule"></param>
    ''' <param name="roofElemente"></param>
    Public Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements IGestellsystem.addModul
        'Wird nicht benötigt
        Return False
    End Function

End Class
End Namespace
