' Models one PV roof-mounting system and turns a roof drawing into a bill of materials for it. The
' configuration (module, loads, slope, sheet-metal option, eaves apron type and cut, surface,
' clamp counts, frameless sizes) lives in private fields. These are filled by the full
' constructor, the properties or ReadXml, and are written back by WriteXml. getStueckliste first
' calls artInit, which looks up every article into the art fields from the module and these
' settings. It then counts clamps, profiles, sheets and accessories from the drawing, adds apron
' rolls through getTraufSchuerze, and may renumber the sheet items when artikelNummernTauschen
' returns True.
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Interface
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Serialisation
Imports Galnelio.Stueckliste
Imports Galnelio.Typ
Imports Welvotia
Imports Welvotia.Typ
Imports Welvotia.Artikel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema

Namespace PVscout.Gestellsystem.Welvotia
    ''' <summary>
    ''' Implementierung des Welvotia Gestellsystems.
    ''' </summary>
    Public Class Garleren
        Implements IEindimensionalesGestellsystem

        ' Key of the collected sheet-metal article numbers; holds its own name.
        Private Const WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER As String = "WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER"

        ''' <summary>
        ''' Module the articles are chosen for. artInit reads its article number, so getStueckliste
        ''' needs it set, while GesamtHoehe_mm returns 0 when it is Nothing.
        ''' </summary>
        Private m_Modul As PVModul
        Private m_Winddruck_kN_pro_m2 As Decimal

        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal

        Private m_Dachneigung_Grad As Decimal

        ''' <summary>
        ''' When True, getStueckliste adds all sheet-metal items, clips, joint covers, sealing
        ''' strips, apron and nails, and GestellsystemBerechnenenMoeglich then restricts the allowed
        ''' roof types.
        ''' </summary>
        Private m_Verblechung As Boolean

        Private m_Traufschuerze As Global.Welvotia.Typ.Traufschuerze

        Private m_Ziegelhoehe_mm As Integer

        ''' <summary>
        ''' KEINZUSCHNITT makes getTraufSchuerze round the apron up to whole rolls; any other value
        ''' lists the remainder as a separate cut length in metres.
        ''' </summary>
        Private m_Zuschnitt As Global.Welvotia.Typ.TraufSchuerzeZuschnitt

        Private m_AnzahlEck As Integer

        Private m_AnzahlRand As Integer

        Private m_AnzahlNormal As Integer

        Private m_ManuelleAnzahlModulbuegel As Boolean

        Private m_GarlerenOberflaeche As Global.Welvotia.Typ.GarlerenOberflaeche

        Private m_GlasDicke As Global.Welvotia.Typ.Glasdicke

        ''' <summary>
        ''' When True, getTraufSchuerze counts every eaves length twice before dividing it into
        ''' rolls.
        ''' </summary>
        Private m_TraufschuerzeDoppelt As Boolean

        ''' <summary>
        ''' Frameless width in mm. artInit uses it only when the module is not found in the Garleren
        ''' table, and then as the length passed to the edge-profile and side-sheet lookups.
        ''' </summary>
        Private m_BreiteModulOhneRahmen_mm As Double

        ''' <summary>
        ''' Frameless length in mm. In the same fallback it becomes the width that the first-sheet
        ''' lookups receive, rounded to a whole number by CInt.
        ''' </summary>
        Private m_LaengeModulOhneRahmen_mm As Double

        ''' <summary>
        ''' Variant key that replaces the database module's variant in the frameless fallback. It
        ''' picks the clamp branch in artInit and keys every variant-dependent lookup there.
        ''' </summary>
        Private m_GarlerenVarianteModulOhneRahmen As String
        ' An empty system, filled by ReadXml or by the properties (BaseGestellsystem.Welvotia.GarlerenGestell).
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Full constructor called by Copy. Its parameter order must stay aligned with the argument
        ''' order there: AnzahlEck, AnzahlRand and AnzahlNormal are adjacent Integers, and the two
        ''' frameless sizes are adjacent Doubles, so a swap would still compile.
        ''' </summary>
        Sub New(ByVal p_Modul As PVModul, _
                ByVal p_Winddruck_kN_pro_m2 As Decimal, _
                ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
                ByVal p_Dachneigung_Grad As Decimal, _
                ByVal p_Verblechung As Boolean, _
                ByVal p_Traufschuerze As Global.Welvotia.Typ.Traufschuerze, _
                ByVal p_Ziegelhoehe_mm As Integer, _
                ByVal p_Zuschnitt As Global.Welvotia.Typ.TraufSchuerzeZuschnitt, _
                ByVal p_AnzahlEck As Integer, _
                ByVal p_AnzahlRand As Integer, _
                ByVal p_AnzahlNormal As Integer, _
                ByVal p_ManuelleAnzahlModulbuegel As Boolean, _
                ByVal p_GarlerenOberflaeche As Global.Welvotia.Typ.GarlerenOberflaeche, _
                ByVal p_GlasDicke As Global.Welvotia.Typ.Glasdicke, _
                ByVal p_TraufschuerzeDoppelt As Boolean, _
                ByVal p_BreiteModulOhneRahmen_mm As Double, _
                ByVal p_LaengeModulOhneRahmen_mm As Double, _
                ByVal p_GarlerenVarianteModulOhneRahmen As String)
            ' The module and option objects are stored by reference, so the caller and this
            ' instance share the same objects afterwards.
            m_Modul = p_Modul
            m_Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            m_SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            m_Dachneigung_Grad = p_Dachneigung_Grad
            m_Verblechung = p_Verblechung
            m_Traufschuerze = p_Traufschuerze
            m_Ziegelhoehe_mm = p_Ziegelhoehe_mm
            m_Zuschnitt = p_Zuschnitt
            m_AnzahlEck = p_AnzahlEck
            m_AnzahlRand = p_AnzahlRand
            m_AnzahlNormal = p_AnzahlNormal
            m_ManuelleAnzahlModulbuegel = p_ManuelleAnzahlModulbuegel
            m_GarlerenOberflaeche = p_GarlerenOberflaeche
            m_GlasDicke = p_GlasDicke
            m_TraufschuerzeDoppelt = p_TraufschuerzeDoppelt
            m_BreiteModulOhneRahmen_mm = p_BreiteModulOhneRahmen_mm
            m_LaengeModulOhneRahmen_mm = p_LaengeModulOhneRahmen_mm
            m_GarlerenVarianteModulOhneRahmen = p_GarlerenVarianteModulOhneRahmen
        End Sub

        ReadOnly Property Buegellimit_N As Double
            Get
                Return 481.0
            End Get
        End Property

        Public Overridable Property Modul As PVModul
            Get
                Return m_Modul
            End Get
            Set(ByVal value As PVModul)
                m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Assigns through the Overridable property rather than the field, so a subclass
            ' override of Modul also sees this assignment.
            Me.Modul = p_PVModul
        End Sub

        Public Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        Public Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(ByVal value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        ''' <summary>
        ''' Die Schneelast wird mit einem Formfaktor von 0.8 multipliziert, da die Module eine nicht ganz flache Auflageoberfläche haben.
        ''' </summary>
        Public ReadOnly Property schneelastAufDach As Decimal
            Get
                Dim SchneeAufDach As Double
                Dim FormBeiwertDach As Double
                FormBeiwertDach = 0.8
                ' Worked example: a ground load of 2.5 kN/m² gives 0.8 × 2.5 = 2.0 kN/m² on the
                ' roof; a ground load of 0 gives 0.
                SchneeAufDach = FormBeiwertDach * CDbl(SchneelastAmBoden_kN_pro_m2)
                Return SchneeAufDach
            End Get
        End Property

        ''' <summary>
        ''' Dachneigung in Grad
        ''' </summary>
        Public Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(ByVal value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property

        Public Property Verblechung As Boolean
            Get
                Return m_Verblechung
            End Get
            Set(ByVal value As Boolean)
                m_Verblechung = value
            End Set
        End Property

        Public Property Traufschuerze As Global.Welvotia.Typ.Traufschuerze
            Get
                Return m_Traufschuerze
            End Get
            Set(ByVal value As Global.Welvotia.Typ.Traufschuerze)
                m_Traufschuerze = value
            End Set
        End Property

        Public Property Ziegelhoehe_mm As Integer
            Get
                Return m_Ziegelhoehe_mm
            End Get
            Set(ByVal value As Integer)
                m_Ziegelhoehe_mm = value
            End Set
        End Property

        Public Property Zuschnitt As Global.Welvotia.Typ.TraufSchuerzeZuschnitt
            Get
                Return m_Zuschnitt
            End Get
            Set(ByVal value As Global.Welvotia.Typ.TraufSchuerzeZuschnitt)
                m_Zuschnitt = value
            End Set
        End Property

        Public Property GlasDicke As Global.Welvotia.Typ.Glasdicke
            Get
                Return m_GlasDicke
            End Get
            Set(ByVal value As Global.Welvotia.Typ.Glasdicke)
                m_GlasDicke = value
            End Set
        End Property

        Public Property GarlerenOberflaeche As Global.Welvotia.Typ.GarlerenOberflaeche
            Get
                Return m_GarlerenOberflaeche
            End Get
            Set(ByVal value As Global.Welvotia.Typ.GarlerenOberflaeche)
                m_GarlerenOberflaeche = value
            End Set
        End Property

        Public Property ManuelleanzahlModulbuegel As Boolean
            Get
                Return m_ManuelleAnzahlModulbuegel
            End Get
            Set(ByVal value As Boolean)
                m_ManuelleAnzahlModulbuegel = value
            End Set
        End Property

        Public Property AnzahlNormal As Integer
            Get
                Return m_AnzahlNormal
            End Get
            Set(ByVal value As Integer)
                m_AnzahlNormal = value
            End Set
        End Property

        Public Property AnzahlRand As Integer
            Get
                Return m_AnzahlRand
            End Get
            Set(ByVal value As Integer)
                m_AnzahlRand = value
            End Set
        End Property

        Public Property AnzahlEck As Integer
            Get
                Return m_AnzahlEck
            End Get
            Set(ByVal value As Integer)
                m_AnzahlEck = value
            End Set
        End Property

        Public Property TraufschuerzeDoppelt As Boolean
            Get
                Return m_TraufschuerzeDoppelt
            End Get
            Set(ByVal value As Boolean)
                m_TraufschuerzeDoppelt = value
            End Set
        End Property

        ''' <summary>
        ''' Montagevariante Querformat
        ''' </summary>
        Public ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal _
            Implements _
                Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' Both orientations return the 1 mm gap from VertikalAbstand_m, so the tip-to-tip
                ' spacing follows that property and ignores p_Hochkant.
                Return VertikalAbstand_m(p_Hochkant)
            End Get
        End Property

        ''' <summary>
        ''' Abstand der Modulaufständerung in Grad
        ''' </summary>
        Public ReadOnly Property Aufstaenderungswinkel_Grad As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Aufstaenderungswinkel_Grad
            Get
                ' No tilt: the modules lie in the roof plane, and NeigungWinkel_Grad derives its 0
                ' from this value.
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.NeigungWinkel_Grad
            Get
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module the height is 0 instead of an exception, because
                ' ModulAbmessungEffektiv_m dereferences Modul.
                If Me.Modul Is Nothing Then Return 0
                ' Takes the portrait height, which is the module length, and converts it from
                ' metres back to millimetres. A module with Laenge_mm 1650 gives 1.65 m and then
                ' 1650 mm, apart from Single rounding.
                Return CDbl(Me.ModulAbmessungEffektiv_m(True).Height) * 1000
            End Get
        End Property

        ''' <summary>
        ''' Abmessung des Konstruktionsteiles, welches das Befestigungsmittel "durchdringt"
        ''' </summary>
        Public ReadOnly Property Befestigungsmittelabmessung_m As SizeF _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Befestigungsmittelabmessung_m
            Get
                Dim varSize As SizeF
                ' Fixed fastener footprint of 0.1 m by 0.2 m, independent of module, roof and
                ' orientation.
                varSize = New SizeF(0.1, 0.2)
                Return varSize
            End Get
        End Property

        Public ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HochkantmontageMoeglich
            Get
                ' Portrait mounting is never offered, whatever the roof construction; together
                ' with QuermontageMoeglich this leaves landscape as the only orientation.
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Horizontalermontageabstand zwischen den Modulen bzw. Modulbuegeln in Metern
        ''' </summary>
        Public ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HorizontalAbstand_m
            Get
                ' Fixed 32 mm horizontal gap for both orientations; the parameter is ignored.
                Return 0.032D
            End Get
        End Property

        ''' <summary>
        ''' Maximale Dimension des Montagefeldes (Referenz: Bedarfsliste) in Metern
        ''' </summary>
        Public ReadOnly Property MaximaleFelddimension_m As SizeF _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleFelddimension_m
            Get
                ' Single.MaxValue on both axes sets no upper limit on the field size.
                Return New SizeF(Single.MaxValue, Single.MaxValue)
            End Get
        End Property

        ''' <summary>
        ''' Mindestabstand zum vorangegangenen Träger oder Modulbügel in Höhenrichtung
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal _
            Implements _
                Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                ' Zero: no minimum fastener distance is enforced, and the vertical counterpart
                ' below is zero as well.
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Mindestabstand zum vorangegangenen Träger oder Modulbügel in Höhenrichtung
        ''' </summary>
        Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal _
            Implements _
                Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Minimale Dimension des Montagefeldes (Referenz: Bedarfsliste) in Metern
        ''' </summary>
        Public ReadOnly Property MinimaleFelddimension_m As SizeF _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MinimaleFelddimension_m
            Get
                ' Zero in both axes, so any field size meets the minimum.
                Return New SizeF(0, 0)
            End Get
        End Property

        ''' <summary>
        ''' Abmessungen des Moduls nach Einbau in Gestellsystem.
        ''' </summary>
        Public ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As SizeF _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Portrait puts the module width across and the length up the roof; landscape
                ' swaps them. Example with Breite_mm 1000 and Laenge_mm 1650: portrait gives 1.0 ×
                ' 1.65 m, landscape 1.65 × 1.0 m. Modul must be set, because this getter has no
                ' Nothing check.
                If p_Hochkant = True Then
                    Return New SizeF(Modul.Breite_mm*0.001, Modul.Laenge_mm*0.001)
                Else
                    Return New SizeF(Modul.Laenge_mm*0.001, Modul.Breite_mm*0.001)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Montagevariante Hochkant
        ''' </summary>
        Public ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.QuermontageMoeglich
            Get
                ' Landscape mounting is always allowed, whatever the roof construction passed in.
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Vertikalermontageabstand zwischen den Modulen bzw. Modulbuegeln in Metern
        ''' </summary>
        Public ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.VertikalAbstand_m
            Get
                ' Fixed 1 mm gap for both orientations; AbstandModulspitzeZuModulspitze reuses it.
                Return 0.001D
            End Get
        End Property

        Public ReadOnly Property EndklemmAbstand_m As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get
                ' Fixed end-clamp distance of 25 mm.
                Return 0.025D
            End Get
        End Property

        ''' <summary>
        ''' Hakenbedarf / qm in Stk - abhängig von der Dachwerkskonstruktion
        ''' </summary>
        Public ReadOnly Property HakenProQm As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
            Get
            End Get
        End Property

        ''' <summary>
        ''' Maximale Ausladung in Metern
        ''' </summary>
        Public ReadOnly Property KragarmEindimensional_m As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly _
            Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal _
            Implements _
                Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
            End Get
        End Property

        ''' <summary>
        ''' Maximaler Befestigungsmittelabstand in Richtung der Schiene in Metern.
        ''' Manche Profile weisen Nuten auf, welche die Anzahl an auslösbaren Befestigungsmitteln beinhalten.
        ''' In einem solchen Fall beinhaltet der Parameter p_DKAbstand_m den Abstand zwischen den Nuten/Befestigungspunkten.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, _
                                                                                    ByVal p_MaxDKAbstand_m As Decimal, _
                                                                                    ByVal p_DK_Vertikal As Boolean) _
            As Decimal _
            Implements _
                Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
            End Get
        End Property

        ''' <summary>
        ''' Maximale Schienenlänge in Metern (Nur für eindimensionale Montageschienen)
        ''' </summary>
        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                ' Decimal.MaxValue means there is no rail-length limit.
                Return Decimal.MaxValue
            End Get
        End Property

        ''' <summary>
        ''' Eindimensionale Schienenbreite in Metern (Nur für eindimensionale Montageschienen)
        ''' </summary>
        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                ' The rail width is reported as zero.
                Return 0
            End Get
        End Property

        Public ReadOnly Property Toleranz_m As Decimal _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
            Get
                ' The Double literal 0.0 is converted to a Decimal zero tolerance.
                Return 0.0#
            End Get
        End Property

        ''' <summary>
        ''' Walmbeginn, Firstbeginn (Blechabmessung in Metern)
        ''' </summary>
        Public ReadOnly Property AbmessungFirstBlechLi_m(ByVal p_hochkant As Boolean) As SizeF
            Get
                Dim varSize As SizeF
                Dim VarSize1 As SizeF
                VarSize1 = ModulAbmessungEffektiv_m(p_hochkant)
                ' First sheets span the effective module width plus an overlap. The left one adds
                ' 0.054 m and is 0.281 m deep, so a landscape width of 1.65 m gives 1.704 × 0.281
                ' m.
                varSize = New SizeF(VarSize1.Width + 0.054, 0.281)
                Return varSize
            End Get
        End Property

        Public ReadOnly Property AbmessungFirstBlechRe_m(ByVal p_hochkant As Boolean) As SizeF
            Get
                Dim varSize As SizeF
                Dim varSize1 As SizeF
                varSize1 = ModulAbmessungEffektiv_m(p_hochkant)
                ' Same width offset as the left first sheet, but 0.279 m deep instead of 0.281 m.
                varSize = New SizeF(varSize1.Width + 0.054, 0.279)
                Return varSize
            End Get
        End Property

        Public ReadOnly Property AbmessungFirstBlechMi_m(ByVal p_hochkant As Boolean) As SizeF
            Get
                Dim varSize As SizeF
                Dim varSize1 As SizeF
                varSize1 = ModulAbmessungEffektiv_m(p_hochkant)
                ' Middle first sheets add only 0.029 m, so a 1.65 m width gives 1.679 × 0.281 m.
                varSize = New SizeF(varSize1.Width + 0.029, 0.281)
                Return varSize
            End Get
        End Property

        Public ReadOnly Property AbmessungSeitenBlechObLi_m As SizeF
            Get
                Dim varSize As SizeF
                ' Upper side sheets have a fixed size of 0.121 × 0.281 m on both sides,
                ' independent of module and orientation.
                varSize = New SizeF(0.121, 0.281)
                Return varSize
            End Get
        End Property

        Public ReadOnly Property AbmessungSeitenBlechObRe_m As SizeF
            Get
                Dim varSize As SizeF
                varSize = New SizeF(0.121, 0.281)
                Return varSize
            End Get
        End Property

        Public ReadOnly Property AbmessungSeitenBlechLi_m(ByVal p_hochkant As Boolean) As SizeF
            Get
                Dim varSize As SizeF
                Dim varSize1 As SizeF
                Dim varSize0 As Single
                varSize0 = 0.121
                varSize1 = ModulAbmessungEffektiv_m(p_hochkant)
                ' Side sheets are 0.121 m wide and run the effective module height plus 0.11 m. A
                ' landscape height of 1.0 m gives 1.11 m. The right-hand version below uses the
                ' same formula.
                varSize = New SizeF(varSize0, varSize1.Height + 0.11)
                Return varSize
            End Get
        End Property

        Public ReadOnly Property AbmessungSeitenBlechRe_m(ByVal p_hochkant As Boolean) As SizeF
            Get
                Dim varSize As SizeF
                Dim varSize1 As SizeF
                Dim varSize0 As Single
                varSize0 = 0.121
                varSize1 = ModulAbmessungEffektiv_m(p_hochkant)
                varSize = New SizeF(varSize0, varSize1.Height + 0.11)
                Return varSize
            End Get
        End Property

        Public Property LaengeModulOhneRahmen_mm As Double
            Get
                Return m_LaengeModulOhneRahmen_mm
            End Get
            Set(ByVal value As Double)
                m_LaengeModulOhneRahmen_mm = value
            End Set
        End Property

        Public Property BreiteModulOhneRahmen_mm As Double
            Get
                Return m_BreiteModulOhneRahmen_mm
            End Get
            Set(ByVal value As Double)
                m_BreiteModulOhneRahmen_mm = value
            End Set
        End Property

        Public Property GarlerenVarianteModulOhneRahmen As String
            Get
                Return m_GarlerenVarianteModulOhneRahmen
            End Get
            Set(ByVal value As String)
                m_GarlerenVarianteModulOhneRahmen = value
            End Set
        End Property

        Public ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.IModulfeld
            Get
                ' A new field object is created on every access, so separate callers never share
                ' state through this property.
                Return New Global.Welvotia.Modulfeld.StatischesModulfeldGarleren
            End Get
        End Property

        ''' <summary>
        ''' Gibt zurueck, ob eine Berechnung mit dem Gestellsystem moeglich ist.
        ''' Durch diese Funktion wird veranlasst, dass diverse Artikel im Artikelstamm nicht mitgerechnet werden.
        ''' </summary>
        Public Function GestellsystemBerechnenenMoeglich(ByVal p_Dachart As Dachart, _
                                                         ByVal p_Dacheindeckung As Dacheindeckung, _
                                                         ByVal p_Dachkonstruktion As Dachkonstruktion, _
                                                         ByVal p_Verblechung As Boolean) As Boolean
            ' Without sheet metal every roof qualifies. The restrictions below apply only when
            ' Verblechung is requested.
            If p_Verblechung = False Then
                Return True
            End If
            ' The slope test uses the stored Dachneigung_Grad, not a parameter. When
            ' modDachzeichnung.between rejects it for the bounds 5 and 75, the answer is False
            ' whatever the roof type.
            If modDachzeichnung.between(5, 75, CDbl(Me.Dachneigung_Grad)) Then
                'nur ziegel
                If Not Global.PVscout.Typ.Dacheindeckung.alleZiegelDacheindeckungenSchraegdach.Contains(p_Dacheindeckung) Then
                    Return False
                End If
                'nur sparren und pfettendach
                If Not (p_Dachkonstruktion = Dachkonstruktion.SPARRENDACH OrElse _
                        p_Dachkonstruktion = Dachkonstruktion.PFETTENDACH) Then
                    Return False
                End If
                If Not (p_Dachart = Dachart.SATTELDACH OrElse _
                        p_Dachart = Dachart.PULTDACH OrElse _
                        p_Dachart = Dachart.WALMDACH OrElse _
                        p_Dachart = Dachart.KRUEPPELWALMDACH) Then
                    Return False
                End If
                If p_Dacheindeckung <> Dacheindeckung.ZIEGEL_DACHPFANNE Then
                    Return False
                End If

                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Gibt zurueck, ob eine Berechnung mit dem Gestellsystem moeglich ist.
        ''' Durch diese Funktion wird veranlasst, dass diverse Artikel im Artikelstamm nicht mitgerechnet werden.
        ''' </summary>
        Public Function GestellsystemBerechnenenMoeglich(ByVal p_Dachart As Dachart, _
                                                         ByVal p_Dacheindeckung As Dacheindeckung, _
                                                         ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean

            ' Takes Verblechung from the instance. artikelNummernTauschen calls this overload, so
            ' the stored setting decides there as well.
            Return GestellsystemBerechnenenMoeglich(p_Dachart, p_Dacheindeckung, p_Dachkonstruktion, Verblechung)
        End Function

        ''' <summary>
        ''' Resolves every article of the bill into the art fields from the module and the settings;
        ''' getStueckliste calls it first, before reading those fields. Each field first gets a
        ''' fresh empty article and is then overwritten by its database lookup, so afterwards it
        ''' holds whatever that lookup returned.
        ''' </summary>
        Sub artInit()
            artBuegelOben = New Global.Welvotia.Artikel.Buegel
            artBuegelProfil = New Global.Welvotia.Artikel.Buegel
            artBuegelGlas = New Global.Welvotia.Artikel.Buegel

            artRandProfilLinks = New Global.Welvotia.Artikel.Profil
            artRandProfilRechts = New Global.Welvotia.Artikel.Profil

            artSchrauben = New Global.Welvotia.Artikel.Artikel

            artFirstBlechLi = New Global.Welvotia.Artikel.BlecheVerblechung
            artFirstBlechRe = New Global.Welvotia.Artikel.BlecheVerblechung
            artFirstBlechMi = New Global.Welvotia.Artikel.BlecheVerblechung
            artSeitenblechObLi = New Global.Welvotia.Artikel.BlecheVerblechung
            artSeitenblechObRe = New Global.Welvotia.Artikel.BlecheVerblechung
            artSeitenblechLi = New Global.Welvotia.Artikel.BlecheVerblechung
            artSeitenblechRe = New Global.Welvotia.Artikel.BlecheVerblechung

            artBlechhafte = New Global.Welvotia.Artikel.Artikel
            artStossabdeckung = New Global.Welvotia.Artikel.Artikel
            artKehldichtstreifen = New Global.Welvotia.Artikel.Artikel
            artTraufSchuerze = New Global.Welvotia.Artikel.Artikel
            artNaegel = New Global.Welvotia.Artikel.Artikel

            ' Modul must be set here, otherwise reading its article number throws.
            Dim modulArtikelnummer As String = Me.Modul.Artikelnummer
            ' If the module's article number does not contain the Garleren marker, the prefix is
            ' removed before the database lookup.
            If modulArtikelnummer.IndexOf(Global.Welvotia.Strings.GARLEREN_ARTIKELNUMMER_KENNUNG) = -1 Then
                modulArtikelnummer = Me.Modul.Artikelnummer.Replace(Global.Welvotia.Strings.GARLEREN_ARTIKELNUMMER_PRAEFIX, "")
            End If

            ' If no Garleren module is found, the module is treated as frameless. Its sizes and
            ' variant then come from the ...OhneRahmen settings, which must be filled in for this
            ' case.
            Dim item As ModDatenbankGarleRen.GarleRenModul = ModDatenbankGarleRen.getGarleRenModul(modulArtikelnummer)

            Dim Laenge As Integer = 0
            Dim Breite As Integer = 0
            Dim modulmasse As List(Of Size)

            ' For a database module the relevant dimensions are the second entry of
            ' berechneGarlerenModulmasse, so that list must hold at least two sizes. Its Height
            ' feeds Laenge and its Width feeds Breite.
            If Not item Is Nothing Then
                modulmasse = ModDatenbankGarleRen.berechneGarlerenModulmasse(Me.Modul)
                Laenge = modulmasse(1).Height
                Breite = modulmasse(1).Width
            Else
                ' In the frameless fallback the width setting feeds Laenge and the length setting
                ' feeds Breite. Each is rounded by CInt, which rounds .5 to the nearest even
                ' number, so 1000.5 becomes 1000.
                Laenge = CInt(Me.BreiteModulOhneRahmen_mm)
                Breite = CInt(Me.LaengeModulOhneRahmen_mm)
            End If

            Dim bezeichnung As String = ""
            Dim sl As String = ""
            ' sl is the variant key. It selects the clamp branch below and is passed to every
            ' variant-dependent profile, sheet and clamp lookup.
            If Not item Is Nothing Then
                sl = item.GarleRen
            Else
                sl = Me.GarlerenVarianteModulOhneRahmen
            End If

            ' The two special variants use fixed top and glass clamp articles. All other variants
            ' look up all three clamp types by variant, surface and clamp position.
            If sl = Global.Welvotia.Strings.GARLEREN_SONDERVARIANTE_1 OrElse _
               sl = Global.Welvotia.Strings.GARLEREN_SONDERVARIANTE_2 Then
                artBuegelOben = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(Global.Welvotia.Strings.GARLEREN_BUEGEL_OBEN)
                ' This variant-keyed profile clamp is kept only for BLANK surfaces; in the
                ' non-BLANK branch it is replaced by the fixed GARLEREN_BUEGEL_PROFIL article.
                artBuegelProfil = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.BuegelVariante.Profil)
                ' On a BLANK surface, variant 2 gets GARLEREN_BUEGEL_GLAS and variant 1 gets
                ' GARLEREN_BUEGEL_GLAS_BLANK.
                If Me.GarlerenOberflaeche = Global.Welvotia.Typ.GarlerenOberflaeche.BLANK Then
                    If sl = Global.Welvotia.Strings.GARLEREN_SONDERVARIANTE_2 Then
                        artBuegelGlas = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(Global.Welvotia.Strings.GARLEREN_BUEGEL_GLAS)
                    Else
                        artBuegelGlas = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(Global.Welvotia.Strings.GARLEREN_BUEGEL_GLAS_BLANK)
                    End If
                Else
                    artBuegelProfil = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(Global.Welvotia.Strings.GARLEREN_BUEGEL_PROFIL)
                    ' Variant 2 always gets GARLEREN_BUEGEL_GLAS. Variant 1 picks the glass clamp by
                    ' surface.
                    If sl = Global.Welvotia.Strings.GARLEREN_SONDERVARIANTE_2 Then
                        artBuegelGlas = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(Global.Welvotia.Strings.GARLEREN_BUEGEL_GLAS)
                    Else
                        artBuegelGlas = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(Global.Welvotia.Strings.GARLEREN_BUEGEL_GLAS_BESCHICHTET)
                    End If
                End If
            Else
                artBuegelOben = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.BuegelVariante.Oben)
                artBuegelProfil = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.BuegelVariante.Profil)
                artBuegelGlas = ModDatenbankGarleRen.getDatabaseBuegelWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.BuegelVariante.Glas)
            End If

            ' Edge profiles are chosen by Laenge, left and right separately; getStueckliste lists
            ' each with the same console count.
            artRandProfilLinks = ModDatenbankGarleRen.getDatabaseProfileWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Typ.Richtung.LINKS, Laenge)
            artRandProfilRechts = ModDatenbankGarleRen.getDatabaseProfileWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Typ.Richtung.RECHTS, Laenge)

            artSchrauben = ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia(Global.Welvotia.Strings.SCHRAUBEN)

            ' First sheets are keyed by Breite and side sheets by Laenge. This matches the
            ' width-based AbmessungFirstBlech and the height-based AbmessungSeitenBlech sizes.
            artFirstBlechLi = ModDatenbankGarleRen.getDatabaseBlecheWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.ArtDerVerblechung.Firstbeginn_Links, Breite)
            artFirstBlechRe = ModDatenbankGarleRen.getDatabaseBlecheWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.ArtDerVerblechung.Firstbeginn_Rechts, Breite)
            artFirstBlechMi = ModDatenbankGarleRen.getDatabaseBlecheWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.ArtDerVerblechung.FirstBlechMitte, Breite)
            ' Upper side sheets are looked up without a size, in line with their fixed dimensions.
            artSeitenblechObLi = ModDatenbankGarleRen.getDatabaseSeitenBlecheObenWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.ArtDerVerblechung.SeitenBlechObenLinks)
            artSeitenblechObRe = ModDatenbankGarleRen.getDatabaseSeitenBlecheObenWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.ArtDerVerblechung.SeitenBlechObenRechts)
            artSeitenblechLi = ModDatenbankGarleRen.getDatabaseBlecheWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.ArtDerVerblechung.SeitenBlechLinks, Laenge)
            artSeitenblechRe = ModDatenbankGarleRen.getDatabaseBlecheWelvotia(sl, Me.GarlerenOberflaeche, Galnelio.Dachzeichnung.ArtDerVerblechung.SeitenBlechRechts, Laenge)

            artBlechhafte = ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia(Global.Welvotia.Strings.BLECHANGEL)

            artStossabdeckung = ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia(Global.Welvotia.Strings.STOSSABDECKUNG)
            artNaegel = ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia(Global.Welvotia.Strings.NAEGEL_BLEIROLLE)
            artKehldichtstreifen = ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia(Global.Welvotia.Strings.KEHLDICHTSTREIFEN)

            ' The sealing strip may be missing from the database. Only when it is found is its
            ' unit set to metres with three decimals, and getStueckliste lists it only then.
            If artKehldichtstreifen Is Nothing = False Then
                artKehldichtstreifen.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
            End If

            Dim traufBezeichnung As String = ""
            ' Only the two named apron types set a description before the lookup. getTraufSchuerze
            ' returns Nothing whenever this lookup yields no article, and then no apron is listed.
            If Me.Traufschuerze = Global.Welvotia.Typ.Traufschuerze.BLEIROLLE_300_75m Then
                traufBezeichnung = Global.Welvotia.Strings.BLEIROLLE_75M_H30cm
            ElseIf Me.Traufschuerze = Global.Welvotia.Typ.Traufschuerze.MAGEFLEX_450_5m Then
                traufBezeichnung = Global.Welvotia.Strings.MAGEFLEX
            End If
            artTraufSchuerze = ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia(traufBezeichnung)
        End Sub

        ''' <summary>
        ''' Builds the bill for one drawing: counts from the drawing and its demand list become
        ''' items, each tagged with the drawing ID. p_Dachzeichung must be a DatenDachzeichnung,
        ''' otherwise the CType below throws.
        ''' </summary>
        Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem) _
            Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.getStueckliste
            ' Resolves all articles again on every call, so setting changes made since the
            ' previous call take effect.
            artInit()
            Dim lResult As New List(Of IBillOfMaterialsItem)

            Dim dz As Global.PVscout.Dachzeichnung.DatenDachzeichnung = CType(p_Dachzeichung, Global.PVscout.Dachzeichnung.DatenDachzeichnung)

            Dim bl As BedarfslisteItem

            Dim aenb As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe
            ' A drawing without clamps yields an empty list; artInit has already run at that
            ' point, so the art fields are refreshed anyway.
            If dz.Buegel.Count = 0 Then Return lResult

            ' One item per clamp type, quantity taken from the drawing's clamp lists. The third
            ' argument stays 1 for piece goods; getTraufSchuerze is the only place that passes a
            ' length there.
            lResult.Add(New BillOfMaterialsItem(-1, CType(dz.BuegelOben.Count, Decimal), 1, artBuegelOben, dz.ID))
            lResult.Add(New BillOfMaterialsItem(-1, CType(dz.BuegelProfil.Count, Decimal), 1, artBuegelProfil, dz.ID))
            lResult.Add(New BillOfMaterialsItem(-1, CType(dz.BuegelGlas.Count, Decimal), 1, artBuegelGlas, dz.ID))
            ' Left and right edge profiles each take the demand list's console element count, so
            ' both sides always get the same quantity.
            lResult.Add(New BillOfMaterialsItem(-1, CType(aenb.AnzahlConsolenElemente_St, Decimal), 1, artRandProfilLinks,
                                                dz.ID))
            lResult.Add(New BillOfMaterialsItem(-1, CType(aenb.AnzahlConsolenElemente_St, Decimal), 1, artRandProfilRechts,
                                                dz.ID))
            ' Every sheet-metal and accessory item exists only with Verblechung. Without it the
            ' list holds clamps, edge profiles and screws only.
            If Me.Verblechung = True Then
                lResult.Add(New BillOfMaterialsItem(-1, CType(dz.FirstBlecheLinks.Count, Decimal), 1, artFirstBlechLi, dz.ID))
                lResult.Add(New BillOfMaterialsItem(-1, CType(dz.FirstBlecheRechts.Count, Decimal), 1, artFirstBlechRe, dz.ID))
                lResult.Add(New BillOfMaterialsItem(-1, CType(dz.FirstBlecheMitte.Count, Decimal), 1, artFirstBlechMi, dz.ID))
                lResult.Add(New BillOfMaterialsItem(-1, CType(dz.SeitenBlecheObenLinks.Count, Decimal), 1, artSeitenblechObLi,
                                                    dz.ID))
                lResult.Add(New BillOfMaterialsItem(-1, CType(dz.SeitenBlecheObenRechts.Count, Decimal), 1, artSeitenblechObRe,
                                                    dz.ID))
                lResult.Add(New BillOfMaterialsItem(-1, CType(dz.SeitenBlecheLinks.Count, Decimal), 1, artSeitenblechLi,
                                                    dz.ID))
                lResult.Add(New BillOfMaterialsItem(-1, CType(dz.SeitenBlecheRechts.Count, Decimal), 1, artSeitenblechRe,
                                                    dz.ID))

                '0.3 mal 60
                Dim numblechhafte As Integer = dz.FirstBlecheRechts.Count*3 + dz.FirstBlecheMitte.Count*3 +
                                               dz.FirstBlecheLinks.Count*3 +
                                               dz.SeitenBlecheObenLinks.Count + dz.SeitenBlecheObenRechts.Count +
                                               dz.SeitenBlecheLinks.Count*2 +
                                               dz.SeitenBlecheRechts.Count*2

                ' Clips: three per first sheet (left, right, middle), two per side sheet and one
                ' per upper side sheet. Example: 4 + 4 + 6 first sheets, 3 + 3 side sheets and 1 +
                ' 1 upper ones give 42 + 12 + 2 = 56 clips.
                lResult.Add(New BillOfMaterialsItem(-1, CType(numblechhafte, Decimal), 1, artBlechhafte, dz.ID))

                ' The joint-cover count follows the demand list's middle-clamp count.
                lResult.Add(New BillOfMaterialsItem(-1, CType(aenb.AnzahlMittelklemmen_St, Decimal), 1, artStossabdeckung,
                                                    dz.ID))

                ' One strip item per middle cross-rail entry: the packaging unit is raised by 0.2
                ' and then rounded up. A unit of 4.9 gives ceil(5.1) = 6, and 4.5 gives 5.
                If Me.artKehldichtstreifen Is Nothing = False Then
                    For Each bl In aenb.ListeMittelQuerSchienen
                        lResult.Add(New BillOfMaterialsItem(-1, Math.Ceiling(CType(bl.Verpackungseinheit, Double) + 0.2), 1,
                                                            artKehldichtstreifen, dz.ID))
                    Next
                End If
                ' getTraufSchuerze runs twice, once for the Nothing test and once for the items.
                ' Both calls build the same list from the same input and state.
                If getTraufSchuerze(aenb.ListeMittelQuerSchienen, dz.ID) Is Nothing = False Then
                    lResult.AddRange(getTraufSchuerze(aenb.ListeMittelQuerSchienen, dz.ID))
                End If
                ' Nails take the clip count, one nail per clip.
                lResult.Add(New BillOfMaterialsItem(-1, CType(numblechhafte, Decimal), 1, artNaegel, dz.ID))
            End If

            ' Two screws per clamp of any type, added with or without sheet metal. Example: 10
            ' top, 20 profile and 15 glass clamps give 90 screws.
            lResult.Add(New BillOfMaterialsItem(-1, CType((dz.BuegelOben.Count + dz.BuegelProfil.Count + dz.BuegelGlas.Count)*
                                                      2, Decimal), 1, artSchrauben, dz.ID))

            ' When artikelNummernTauschen is True, each item whose number equals one of the listed
            ' sheet or accessory articles gets a new number and an empty manufacturer. Clamps,
            ' edge profiles, screws and apron items are not in that comparison list.
            If artikelNummernTauschen(dz.Dachart, dz.Dacheindeckung, dz.DachKonstruktion) Then
                '//Artikelnummerntauschen
                For i As Integer = 0 To lResult.Count - 1
                    If lResult(i).Artikel Is Nothing = False Then
                        If (Not artFirstBlechLi Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artFirstBlechLi.Artikelnummer) OrElse
                           (Not artFirstBlechRe Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artFirstBlechRe.Artikelnummer) OrElse
                           (Not artFirstBlechMi Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artFirstBlechMi.Artikelnummer) OrElse
                           (Not artSeitenblechObLi Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artSeitenblechObLi.Artikelnummer) OrElse
                           (Not artSeitenblechObRe Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artSeitenblechObRe.Artikelnummer) OrElse
                           (Not artSeitenblechLi Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artSeitenblechLi.Artikelnummer) OrElse
                           (Not artSeitenblechRe Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artSeitenblechRe.Artikelnummer) OrElse
                           (Not artBlechhafte Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artBlechhafte.Artikelnummer) OrElse
                           (Not artStossabdeckung Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artStossabdeckung.Artikelnummer) OrElse
                           (Not artKehldichtstreifen Is Nothing AndAlso
                            lResult(i).Artikel.Artikelnummer = artKehldichtstreifen.Artikelnummer) OrElse
                           (Not artNaegel Is Nothing AndAlso lResult(i).Artikel.Artikelnummer = artNaegel.Artikelnummer) Then
                            ' Appending the list index keeps the new numbers distinct per line:
                            ' the item at index 7 gets the constant's text followed by 7.
                            lResult(i).Artikel.Artikelnummer = WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER & i
                            lResult(i).Artikel.Hersteller = ""
                        End If
                    End If
                Next
            End If
            Return lResult
        End Function

        ''' <summary>
        ''' Turns the eaves lengths into apron rolls, optionally with a cut remainder. It depends on
        ''' artTraufSchuerze from artInit and returns Nothing when that lookup found no article.
        ''' </summary>
        Private Function getTraufSchuerze(ByVal p_traufschuerzen As List(Of BedarfslisteItem), _
                                          ByVal p_id As Integer) As List(Of IBillOfMaterialsItem)
            Dim lResult As New List(Of IBillOfMaterialsItem)
            Dim fullLength As Double = 0
            If artTraufSchuerze Is Nothing Then Return Nothing
            ' Each eaves entry gets 0.25 m added and is rounded to millimetres, then doubled when
            ' TraufschuerzeDoppelt is set. Example: entries of 3.5 and 4.0 give 3.75 + 4.25 = 8.0
            ' m single, or 16.0 m doubled.
            For Each bl As BedarfslisteItem In p_traufschuerzen
                If Me.TraufschuerzeDoppelt = True Then
                    fullLength = fullLength + CType(Math.Round((CType(bl.Verpackungseinheit + 0.25, Double)*2),
                                                               3), Double)
                Else
                    fullLength = fullLength + CType(Math.Round((CType(bl.Verpackungseinheit + 0.25, Double)), 3),
                                                    Double)
                End If
            Next
            ' Whole rolls come from floor division by the roll length, and the rest is kept in
            ' metres. With 8.0 m and a 5 m roll: 1 roll, 3.0 m remainder.
            Dim rollen As Integer = CInt(Math.Floor(fullLength/Traufschuerze.Laenge))
            Dim RestInMeter As Double = fullLength - (rollen*Traufschuerze.Laenge)
            Dim tempArtikel As Global.Welvotia.Artikel.Artikel
            ' Without cutting, any remainder adds one more roll for both named apron types, so 8.0
            ' m becomes 2 rolls. Other types get no extra roll.
            If Me.Zuschnitt = TraufSchuerzeZuschnitt.KEINZUSCHNITT Then
                If Me.Traufschuerze = Global.Welvotia.Typ.Traufschuerze.BLEIROLLE_300_75m Then
                    If RestInMeter > 0 Then rollen = rollen + 1
                ElseIf Me.Traufschuerze = Global.Welvotia.Typ.Traufschuerze.MAGEFLEX_450_5m Then
                    If RestInMeter > 0 Then rollen = rollen + 1
                End If
            Else
                ' With cutting, the remainder becomes its own line on a copy of the article set to
                ' metres, with count 1 and the rounded remainder as length (3.0 m in the example).
                ' The roll line keeps artTraufSchuerze itself.
                tempArtikel = artTraufSchuerze.Copy()
                tempArtikel.Einheit = Galnelio.Typ.Unit.METER_DREI_NKST
                If RestInMeter > 0 Then
                    lResult.Add(New BillOfMaterialsItem(-1, 1, CType(Math.Round(RestInMeter, 3), Decimal), tempArtikel, p_id))
                End If
            End If
            ' The roll line appears only for at least one whole roll. A total below one roll
            ' length with cutting gives only the remainder line, and a total of 0 gives an empty
            ' list.
            If rollen > 0 Then lResult.Add(New BillOfMaterialsItem(-1, rollen, 1, artTraufSchuerze, p_id))

            Return lResult
        End Function

        ''' <summary>
        ''' Articles resolved by artInit and read by getStueckliste, getTraufSchuerze and
        ''' artikelNummernTauschen; their values are meaningful only after artInit has run for the
        ''' current settings.
        ''' </summary>
        Dim artRandProfilLinks As Global.Welvotia.Artikel.Profil
        Dim artRandProfilRechts As Global.Welvotia.Artikel.Profil

        Dim artBuegelOben As Global.Welvotia.Artikel.Buegel
        Dim artBuegelProfil As Global.Welvotia.Artikel.Buegel
        Dim artBuegelGlas As Global.Welvotia.Artikel.Buegel
        Dim artSchrauben As Global.Welvotia.Artikel.Artikel

        Dim artFirstBlechLi As Global.Welvotia.Artikel.BlecheVerblechung
        Dim artFirstBlechRe As Global.Welvotia.Artikel.BlecheVerblechung
        Dim artFirstBlechMi As Global.Welvotia.Artikel.BlecheVerblechung
        Dim artSeitenblechObLi As Global.Welvotia.Artikel.BlecheVerblechung
        Dim artSeitenblechObRe As Global.Welvotia.Artikel.BlecheVerblechung
        Dim artSeitenblechLi As Global.Welvotia.Artikel.BlecheVerblechung
        Dim artSeitenblechRe As Global.Welvotia.Artikel.BlecheVerblechung
        Dim artBlechhafte As Global.Welvotia.Artikel.Artikel
        Dim artStossabdeckung As Global.Welvotia.Artikel.Artikel
        Dim artKehldichtstreifen As Global.Welvotia.Artikel.Artikel
        Dim artTraufSchuerze As Global.Welvotia.Artikel.Artikel
        Dim artNaegel As Global.Welvotia.Artikel.Artikel

        ''' <summary>
        ''' Die Artikelnummern werden änderbar gemacht, damit diese stückzählbar sind.
        ''' </summary>
        ''' <param name="p_Dachart">Dachart</param>
        ''' <param name="p_Dacheindeckung">dacheindeckung</param>
        ''' <returns>Nur True gibt die neue den anderen Artikelnummern wieder bei AusgabeStuekliste_Bauingenieur</returns>
        Private Function artikelNummernTauschen(ByVal p_Dachart As Dachart,
                                                ByVal p_Dacheindeckung As Dacheindeckung,
                                                ByVal p_Dachkonstruktion As Dachkonstruktion) As Object
            ' True when the roof fails GestellsystemBerechnenenMoeglich, or when one of the tested
            ' articles already carries the collective constant in its number. The first matching
            ' branch decides and later ones are not evaluated. The return type is Object, so the
            ' Boolean is boxed and converted back at the If in getStueckliste.
            Dim result As Boolean = False
            ' Calls the three-argument overload, so the stored Verblechung decides: without sheet
            ' metal that check always passes and this branch is not taken.
            If Me.GestellsystemBerechnenenMoeglich(p_Dachart, p_Dacheindeckung, p_Dachkonstruktion) = False Then
                result = True
            ElseIf artBuegelGlas.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artBuegelOben.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artBuegelProfil.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artRandProfilLinks.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artRandProfilRechts.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artFirstBlechLi.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artFirstBlechRe.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artFirstBlechMi.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artSeitenblechLi.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            ElseIf artSeitenblechRe.Artikelnummer.Contains(WELVOTIA_ARTIKELNUMMER_BLECHE_SAMMEL_ARTIKELNUMMER) Then
                'Change Nummers
                result = True
            End If
            Return result
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            ' Delegates to the shared overload with this instance as the first argument.
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            ' The same reference, including both Nothing, counts as equal. One Nothing or
            ' different runtime types do not, so a subclass instance never equals a plain
            ' Garleren.
            If p_objA Is p_objB Then Return True
            If p_objA Is Nothing Then Return False
            If p_objB Is Nothing Then Return False
            If p_objA.GetType().Equals(p_objB.GetType()) = False Then Return False
            If Not TypeOf p_objA Is Garleren Then Return True

            Dim param0 As Garleren = CType(p_objA, Garleren)
            Dim param1 As Garleren = CType(p_objB, Garleren)

            ' Compares every value the full constructor takes, starting with the module through
            ' its own Equals, so the first instance's Modul must be set. Oberflaechenveredelung is
            ' not compared.
            If param0.Modul.Equals(param1.Modul) = False Then Return False
            If param0.Winddruck_kN_pro_m2 <> param1.Winddruck_kN_pro_m2 Then Return False
            If param0.SchneelastAmBoden_kN_pro_m2 <> param1.SchneelastAmBoden_kN_pro_m2 Then Return False
            If param0.Dachneigung_Grad <> param1.Dachneigung_Grad Then Return False
            If param0.Verblechung <> param1.Verblechung Then Return False
            If param0.Traufschuerze <> param1.Traufschuerze Then Return False
            If param0.Ziegelhoehe_mm <> param1.Ziegelhoehe_mm Then Return False
            If param0.Zuschnitt <> param1.Zuschnitt Then Return False

            If param0.AnzahlEck <> param1.AnzahlEck Then Return False
            If param0.AnzahlRand <> param1.AnzahlRand Then Return False
            If param0.AnzahlNormal <> param1.AnzahlNormal Then Return False

            If param0.ManuelleanzahlModulbuegel <> param1.ManuelleanzahlModulbuegel Then Return False
            If param0.GarlerenOberflaeche <> param1.GarlerenOberflaeche Then Return False
            If param0.GlasDicke <> param1.GlasDicke Then Return False

            If param0.TraufschuerzeDoppelt <> param1.TraufschuerzeDoppelt Then Return False
            If param0.BreiteModulOhneRahmen_mm <> param1.BreiteModulOhneRahmen_mm Then Return False
            If param0.LaengeModulOhneRahmen_mm <> param1.LaengeModulOhneRahmen_mm Then Return False
            If param0.GarlerenVarianteModulOhneRahmen <> param1.GarlerenVarianteModulOhneRahmen Then Return False

            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A constant hash puts all instances in one bucket, which stays consistent with Equals
            ' however the compared fields change.
            Return 24
        End Function

        ''' <summary>
        ''' Erstellt anhand dieser Instanz eine Kopie.
        ''' </summary>
        Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Copy
            ' Passes the current values to the full constructor. The module and option objects are
            ' shared with the original rather than duplicated, and Oberflaechenveredelung keeps
            ' its default in the copy.
            Return New Garleren(Me.Modul, Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2, Me.Dachneigung_Grad,
                              Me.Verblechung, Me.Traufschuerze, Me.Ziegelhoehe_mm, Me.Zuschnitt, Me.AnzahlEck,
                              Me.AnzahlRand, Me.AnzahlNormal, Me.ManuelleanzahlModulbuegel, Me.GarlerenOberflaeche,
                              Me.GlasDicke, Me.TraufschuerzeDoppelt,
                              Me.BreiteModulOhneRahmen_mm, Me.LaengeModulOhneRahmen_mm, Me.GarlerenVarianteModulOhneRahmen)
        End Function

        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            Dim sName As String
            Try
                ' An empty element has no children; reading it consumes it and leaves every
                ' setting unchanged.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                Else
                    ' The outer element's name is kept so that the loop stops at that element's
                    ' own end tag, whatever it is called.
                    sName = reader.LocalName
                    reader.ReadStartElement(sName)
                End If

                ' Non-element nodes such as whitespace are stepped over. A False from Read means
                ' the input ended, and the method leaves without ReadEndElement.
                Do While Not (reader.LocalName = sName And reader.NodeType = XmlNodeType.EndElement)
                    If reader.NodeType <> XmlNodeType.Element Then
                        If reader.Read() = False Then Return
                        Continue Do
                    End If
                    ' ReadXmlSelect consumes known elements itself. For an unknown element the
                    ' reader moves only one node, so that element's children are then offered to
                    ' ReadXmlSelect one by one.
                    If Me.ReadXmlSelect(reader) = False Then
                        reader.Read()
                    End If
                Loop

                reader.ReadEndElement()
            Catch ex As Exception
                ' Any parse error is written to the console and swallowed. The instance keeps
                ' whatever was read before the error, and the reader stays where the error
                ' occurred.
                System.Console.WriteLine(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End Sub

        Public Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' Returns True only after a whole element has been consumed; the loop in ReadXml
            ' relies on this and does not read again.
            Select Case p_reader.LocalName
                Case "Winddruck_kN_pro_m2"
                    Dim sWinddruck As String = p_reader.ReadElementString()
                    ' Commas are turned into dots so that comma-decimal files still parse with the
                    ' invariant XmlConvert: "0,65" reads as 0.65.
                    Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(sWinddruck.Replace(",", "."))

                Case "SchneelastAmBoden_kN_pro_m2"
                    Dim sSchneelast As String = p_reader.ReadElementString()
                    Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(sSchneelast.Replace(",", "."))

                Case "Dachneigung_Grad"
                    Me.Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString().Replace(",", "."))

                Case "AnzahlEck"
                    ' Integer values get the same replacement. "12" passes unchanged, while "1,0"
                    ' becomes "1.0", which ToInt32 rejects, so reading ends in ReadXml's handler.
                    Me.AnzahlEck = XmlConvert.ToInt32(p_reader.ReadElementString().Replace(",", "."))

                Case "AnzahlRand"
                    Me.AnzahlRand = XmlConvert.ToInt32(p_reader.ReadElementString().Replace(",", "."))

                Case "AnzahlNormal"
                    Me.AnzahlNormal = XmlConvert.ToInt32(p_reader.ReadElementString().Replace(",", "."))

                Case "ManuelleanzahlModulbuegel"
                    ' Booleans use the XML spellings true/false or 1/0, as WriteXml writes them.
                    Me.ManuelleanzahlModulbuegel = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case "Verblechung"
                    Me.Verblechung = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case "Ziegelhoehe_mm"
                    Me.Ziegelhoehe_mm = XmlConvert.ToInt32(p_reader.ReadElementString().Replace(",", "."))

                Case "TraufschuerzeDoppelt"
                    Me.TraufschuerzeDoppelt = XmlConvert.ToBoolean(p_reader.ReadElementString())

                Case "BreiteModulOhneRahmen_mm"
                    ' The frameless sizes are read as Doubles without the comma replacement.
                    Me.BreiteModulOhneRahmen_mm = XmlConvert.ToDouble(p_reader.ReadElementString())

                Case "LaengeModulOhneRahmen_mm"
                    Me.LaengeModulOhneRahmen_mm = XmlConvert.ToDouble(p_reader.ReadElementString())
                Case "GarlerenVarianteModulOhneRahmen"
                    Me.GarlerenVarianteModulOhneRahmen = p_reader.ReadElementString()

                Case "Modul"
                    Dim t As Type = GetType(PVModul)
                    ' Always creates a plain PVModul through its parameterless constructor; the
                    ' type attribute that WriteXml stores is not read here.
                    Dim m As PVModul = CType(t.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), PVModul)
                    Modul = m
                    ' PVModul.ReadXml must consume the whole Modul element, because True is
                    ' returned without a further Read. The same holds for the option objects
                    ' below.
                    Modul.ReadXml(p_reader)
                Case "Traufschuerze"
                    ' A fresh option object replaces the previous one before it reads its own
                    ' content from the reader.
                    Traufschuerze = New Global.Welvotia.Typ.Traufschuerze
                    Traufschuerze.ReadXml(p_reader)
                Case "Zuschnitt"
                    Zuschnitt = New Global.Welvotia.Typ.TraufSchuerzeZuschnitt
                    Zuschnitt.ReadXml(p_reader)
                Case "GarlerenOberflaeche"
                    GarlerenOberflaeche = New Global.Welvotia.Typ.GarlerenOberflaeche
                    GarlerenOberflaeche.ReadXml(p_reader)
                Case "Glasdicke"
                    GlasDicke = New Global.Welvotia.Typ.Glasdicke
                    GlasDicke.ReadXml(p_reader)
                Case Else
                    Return False
            End Select
            Return True
        End Function

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            ' The element names must match the Case labels in ReadXmlSelect. Their order does not
            ' matter, because reading dispatches by name.
            writer.WriteElementString("Winddruck_kN_pro_m2", XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString("SchneelastAmBoden_kN_pro_m2", XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString("Dachneigung_Grad", XmlConvert.ToString(Me.Dachneigung_Grad))
            writer.WriteElementString("AnzahlRand", XmlConvert.ToString(Me.AnzahlRand))
            writer.WriteElementString("AnzahlEck", XmlConvert.ToString(Me.AnzahlEck))
            writer.WriteElementString("AnzahlNormal", XmlConvert.ToString(Me.AnzahlNormal))
            writer.WriteElementString("ManuelleanzahlModulbuegel", XmlConvert.ToString(Me.ManuelleanzahlModulbuegel))
            writer.WriteElementString("Verblechung", XmlConvert.ToString(Me.Verblechung))
            writer.WriteElementString("Ziegelhoehe_mm", XmlConvert.ToString(Me.Ziegelhoehe_mm))
            writer.WriteElementString("TraufschuerzeDoppelt", XmlConvert.ToString(Me.TraufschuerzeDoppelt))
            writer.WriteElementString("BreiteModulOhneRahmen_mm", XmlConvert.ToString(Me.BreiteModulOhneRahmen_mm))
            writer.WriteElementString("LaengeModulOhneRahmen_mm", XmlConvert.ToString(Me.LaengeModulOhneRahmen_mm))
            writer.WriteElementString("GarlerenVarianteModulOhneRahmen", Me.GarlerenVarianteModulOhneRahmen)
            ' The module and option objects are written only when set. A missing element leaves
            ' the reading instance's field as it was.
            If Me.Modul Is Nothing = False Then
                writer.WriteStartElement("Modul")
                ' The runtime type's assembly-qualified name is stored as an attribute of the
                ' Modul element.
                writer.WriteAttributeString("type", Me.Modul.GetType().AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Traufschuerze Is Nothing = False Then
                writer.WriteStartElement("Traufschuerze")
                Me.Traufschuerze.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Zuschnitt Is Nothing = False Then
                writer.WriteStartElement("Zuschnitt")
                Me.Zuschnitt.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.GarlerenOberflaeche Is Nothing = False Then
                writer.WriteStartElement("GarlerenOberflaeche")
                Me.GarlerenOberflaeche.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.GlasDicke Is Nothing = False Then
                writer.WriteStartElement("Glasdicke")
                Me.GlasDicke.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

        Public Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.addModul
            ' Adding modules is not supported: the method always returns False and leaves
            ' roofElemente untouched.
            Return False
        End Function
        Function platziereModule(ByVal p_AddModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef p_RoofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.platziereModule
            ' Placement likewise always returns False and leaves p_RoofElemente unchanged.
            Return False
        End Function
        ' Aus den Aufrufern (Dachzeichnung): die Oberflächenveredelung des Systems, gehalten wie gesetzt.
        Public Property Oberflaechenveredelung As Global.Welvotia.Typ.GarlerenOberflaeche

    End Class
End Namespace
