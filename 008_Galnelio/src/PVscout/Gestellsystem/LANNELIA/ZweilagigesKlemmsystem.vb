' Models a two-layer clamp rack: module carrier rails sit on base rails, and end and middle clamps
' hold the modules. The geometry properties take clamp gaps from the first matching clamp in the
' LANNELIA clamp database, or fall back to fixed constants when none matches. Spacings come from
' each rail type's statics table, looked up with roof pitch, module height, wind pressure and snow
' load. HakenProQm combines these values on a fixed 100 × 100 module field. getStueckliste adds
' rails, connectors, clamps and screws to the base bill of materials, and WriteXml/ReadXmlSelect
' store and restore the two rail types and the clamp system.
#Region "Imports"

Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Artikel
Imports Galnelio.BasisKlasse
Imports Galnelio.Helferlein
Imports LANNELIA.Typ
Imports System.Xml
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Typ
Imports LANNELIA.Artikel
Imports LANNELIA.Modulfeld
Imports LANNELIA.Helferlein.ModLANNELIAHelferlein
Imports Galnelio.Statik
Imports LANNELIA.Modulfeld.ModLANNELIAModulfeld
Imports LANNELIA.Helferlein.ModHSLdatabase
Imports LANNELIA.Gestellsystem.ModLANNELIAGestellsystem
Imports Galnelio.Stueckliste
Imports Galnelio.Interface.BillOfMaterials

#End Region

Namespace PVscout.Gestellsystem.LANNELIA

	Partial Public Class ZweilagigesKlemmsystem
		Inherits PVscout.Gestellsystem.LANNELIA.BasisGestellLANNELIA
		Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell
		' The attribute that carries a rail type's assembly-qualified name.
		Private Const ClassNamespace As String = "Typ"

	    Public Sub New()
	        MyBase.New()
	    End Sub

	    ''' <summary>
	    ''' The base constructor takes the fastening, module, load, roof-pitch, anodizing and
	    ''' wood-screw inputs; this class only stores the two rail types and the clamp system on
	    ''' top.
	    ''' </summary>
	    Public Sub New(ByVal p_Befestigungsmittel As Global.LANNELIA.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_ModulTraegerschienentyp As Global.LANNELIA.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.LANNELIA.Typ.Schienentyp, ByVal p_Klemmsystem As Global.LANNELIA.Typ.Klemmsystem, ByVal p_Holzschraube As Global.LANNELIA.Artikel.Schraube)
	        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube)
	        Me.ModulTraegerschienentyp = p_ModulTraegerschienentyp
	        Me.GrundTraegerschienentyp = p_GrundTraegerschienentyp
	        Me.Klemmsystem = p_Klemmsystem
	    End Sub

	    ''' <summary>
	    ''' Copy constructor used by Copy; the rail types and Klemmsystem are reference assignments,
	    ''' so the copy shares those instances with p_Vorlage.
	    ''' </summary>
	    Public Sub New(ByVal p_Vorlage As ZweilagigesKlemmsystem)
	        MyBase.New(p_Vorlage)
	        Me.ModulTraegerschienentyp = p_Vorlage.ModulTraegerschienentyp
	        Me.GrundTraegerschienentyp = p_Vorlage.GrundTraegerschienentyp
	        Me.Klemmsystem = p_Vorlage.Klemmsystem
	    End Sub



#Region "Felder"


		''' <summary>
		''' End-clamp gap to the module edge (33 mm), used only when no matching end clamp is found
		''' in the database.
		''' </summary>
		Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.033D
		''' <summary>
		''' 20 m is returned as the maximum rail length and also bounds both sides of the maximum
		''' field size.
		''' </summary>
		Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
		Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
		''' <summary>
		''' Middle-clamp gap between modules (20 mm), used by both spacing properties when no middle
		''' clamp matches.
		''' </summary>
		Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.02D
		''' <summary>
		''' Returned by Toleranz_m, so no length is deducted for trimming rails.
		''' </summary>
		Private Const c_TOLERANZ_M As Decimal = 0D


#End Region 'Felder


#Region "Eigenschaften"


		''' <summary>
		''' Typ der Querschiene <c>Schienentyp</c> des Gestellsystems
		''' </summary>
		Public Property ModulTraegerschienentyp As Global.LANNELIA.Typ.Schienentyp

		''' <summary>
		''' Typ der Grundschiene <c>Schienentyp</c> des Gestellsystems
		''' </summary>
		Public Property GrundTraegerschienentyp As Global.LANNELIA.Typ.Schienentyp

		''' <summary>
		''' <c>Klemmsystem (Breitfuss oder Schmalfuss)</c> des Gestellsystems
		''' </summary>
		Public Property Klemmsystem As Global.LANNELIA.Typ.Klemmsystem

		''' <summary>
		''' Endklemmabstand
		''' </summary>
		Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m

			Get

				' getEndKlemme scans the clamp database, and this getter runs it twice when a
				' clamp is found.
				If getEndKlemme(Me.Modul) Is Nothing Then Return c_ENDKLEMMABSTAND_M

				' Converts the clamp's mm gap to metres, e.g. AbstandPVModule_mm 33 → 0.033 m.
				Return getEndKlemme(Me.Modul).AbstandPVModule_mm / 1000

			End Get

		End Property


		''' <summary>
		''' Anzahl der Haken pro Quadratmeter
		''' </summary>
		Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
			Get

				' A fixed 100 × 100 portrait field is used so edge effects stay small and the
				' result is close to a per-area average.
				Dim anzahlModule As Integer = 100
				Dim anzahlModuleHorizontal As Integer = anzahlModule
				Dim anzahlModuleVertikal As Integer = anzahlModule
				Dim hochkant As Boolean = True

				' Field height = 100 module lengths plus 99 vertical gaps; for a 1700 mm module
				' with the 0.01 m portrait gap this gives 170 + 0.99 = 170.99 m.
				Dim feldHoehe_m As Double = CDbl(anzahlModuleVertikal * Me.Modul.Laenge_mm / 1000 + (anzahlModuleVertikal - 1) * Me.VertikalAbstand_m(hochkant))

				' Field width = 100 module widths plus 99 horizontal gaps; in portrait the gap is
				' the middle-clamp gap, e.g. 1000 mm modules with 0.02 m give 100 + 1.98 = 101.98
				' m.
				Dim feldBreite_m As Double = CDbl(anzahlModuleHorizontal * Me.Modul.Breite_mm / 1000 + (anzahlModuleHorizontal - 1) * Me.HorizontalAbstand_m(hochkant))

				' Hooks along the height: subtract both overhangs, divide by the module carrier
				' rail's maximum spacing and round up, with at least 2. E.g. (170.99 − 2 × 0.51) /
				' 1.2 = 141.6 → 142.
				Dim anzahlHakenVertikal As Integer = CInt(Math.Max(Math.Ceiling((feldHoehe_m - CDbl(2 * Me.KragarmZweidimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(hochkant))), 2))

				' Same count across the width, using the one-dimensional overhang and the base
				' rail's spacing table, again with at least 2.
				Dim anzahlHakenHorizontal As Integer = CInt(Math.Max(Math.Ceiling((feldBreite_m - CDbl(2 * Me.KragarmEindimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(hochkant))), 2))

				Dim anzahlHaken As Integer = anzahlHakenHorizontal * anzahlHakenVertikal

				' Total hooks divided by field area, converted to Decimal.
				Dim hakenProQm_ As Decimal = CDec(anzahlHaken / (feldHoehe_m * feldBreite_m))

				Return hakenProQm_

			End Get

		End Property

		''' <summary>
		''' Freier Kragarm zwischen Befestigungspunkt und Ende eines Gestellelements, in Meter (alle Dachkonstruktionen - eindimensional)
		''' </summary>
		Public ReadOnly Property KragarmEindimensional_m As Decimal _
					  Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmEindimensional_m
			Get

				' Always evaluated for portrait: 30 % of the module width that getModulBreite_m
				' reports for that orientation.
				Return CDec(getAuskragungKragarmEindimensional_m(True))

			End Get

		End Property

		''' <summary>
		''' Maximaler Befestigungsmittelabstand in Meter (alle Dachkonstruktionen - eindimensional)
		''' </summary>
		Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
			Get

				' The first dimension uses the statics table of the module carrier rail type, so
				' ModulTraegerschienentyp must be set before this is read.
				Dim lastenTabelle As Galnelio.Statik.StatikWerteTabelle = Me.ModulTraegerschienentyp.StatikWerteTabelle
				Dim tabellenwert As Decimal

				' The table is looked up by roof pitch, the module height for the given
				' orientation, wind pressure and ground snow load; the value is returned as the
				' maximum spacing in metres.
				tabellenwert = lastenTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

				Return tabellenwert

			End Get
		End Property

		''' <summary>
		''' Maximaler Befestigungsmittelabstand in Meter (alle Dachkonstruktionen - eindimensional)
		''' </summary>
		Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal _
					  Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m

			Get

				' p_MaxDKAbstand_m and p_DK_Vertikal do not affect the result; only the
				' orientation is passed on.
				Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)

			End Get

		End Property

		''' <summary>
		''' Schienenlänge in Meter (alle Dachkonstruktionen - eindimensional)
		''' </summary>
		Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal _
					  Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
			Get

				Return c_MAX_SCHIENENLAENGE_M

			End Get
		End Property

		''' <summary>
		''' Schienenbreite in Meter (alle Dachkonstruktionen - eindimensional)
		''' </summary>
		Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal _
					  Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteEindimensional_m
			Get

				' Fixed 0.1 m rail width, independent of the rail type.
				Return 0.1D

			End Get
		End Property

		''' <summary>
		''' Platzhalter um Kürzungsmaß der Schienen zu bestimmen
		''' </summary>
		Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.Toleranz_m
			Get

				Return c_TOLERANZ_M

			End Get
		End Property

		''' <summary>
		''' Freier Kragarm zwischen Befestigungspunkt und Ende eines Gestellelements, in Meter (Flachdachkonstruktion - zweidimensional)
		''' </summary>
		Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
			Get

				' Always 30 % of the module length, e.g. 1700 mm → 0.51 m; the orientation
				' argument does not change it.
				Return CDec(getAuskragungKragarmZweidimensional_m(True))

			End Get

		End Property

		''' <summary>
		''' Maximaler Befestigungsmittelabstand in Meter (Flachdachkonstruktion - zweidimensional)
		''' </summary>
		Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal _
					  Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
			Get

				' The second dimension uses the base rail type's statics table, so
				' GrundTraegerschienentyp must be set first.
				Dim lastenTabelle As Galnelio.Statik.StatikWerteTabelle = Me.GrundTraegerschienentyp.StatikWerteTabelle
				Dim tabellenwert As Decimal

				' Same lookup keys as the first dimension, so the two spacings differ only through
				' the two rail types' tables.
				tabellenwert = lastenTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

				Return tabellenwert

			End Get
		End Property

		''' <summary>
		''' Maximaler Befestigungsmittelabstand in Meter (Flachdachkonstruktion - zweidimensional)
		''' </summary>
		Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal _
					  Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
			Get

				' As in the first dimension, only p_Hochkant is passed on and the other two
				' arguments are not used.
				Return MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)

			End Get

		End Property

		''' <summary>
		''' Schienenbreite in Meter (Flachdachkonstruktion - zweidimensional)
		''' </summary>
		Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
			Get
				' Same fixed 0.1 m as the one-dimensional rail width.
				Return 0.1D
			End Get
		End Property


#Region "Override Properties"

		''' <summary>
		''' Gibt an ob Hochkantmontage möglich ist.
		''' </summary>
		Public Overrides ReadOnly Property HochkantmontageMoeglich( _
					  ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean

			Get

				' Portrait mounting is allowed for every roof construction.
				Return True

			End Get

		End Property

		''' <summary>
		''' Basis-Abstand in Meter zwischen Schienen und Gestellen.
		''' </summary>
		Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal

			Get

				' In landscape, modules sit 1 mm apart horizontally; in portrait the horizontal
				' gap is the middle-clamp gap.
				If p_Hochkant = False Then Return 0.001D

				Dim mittelklemme As Global.LANNELIA.Artikel.Klemme = getMittelKlemme(Me.Modul)

				' No middle clamp for this module thickness and anodizing → 0.02 m constant;
				' otherwise e.g. 20 mm → 0.02 m.
				If mittelklemme Is Nothing Then Return c_MITTELKLEMMASTAND_M

				Return mittelklemme.AbstandPVModule_mm / 1000

			End Get

		End Property

		''' <summary>
		''' Maximale Größe des Gestellfeldes.
		''' </summary>
		Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
			Get

				' Square field limited on both sides by the maximum rail length (20 m).
				Dim felddimension As New SizeF(CSng(MaximaleSchienenlaenge_m), CSng(MaximaleSchienenlaenge_m))

				Return felddimension

			End Get

		End Property

		''' <summary>
		''' Minimale Größe des Gestellfeldes.
		''' </summary>
		Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
			Get

				' A zero size means no lower bound on field dimensions.
				Dim felddimension As New SizeF(0, 0)

				Return felddimension

			End Get

		End Property

		''' <summary>
		''' Gibt an ob Querschienenmontage möglich ist.
		''' </summary>
		Public Overrides ReadOnly Property QuermontageMoeglich( _
					  ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean

			Get

				' Cross-rail mounting is allowed for every roof construction.
				Return True

			End Get

		End Property

		''' <summary>
		''' Basis-Abstand in Meter zwischen Schienen und Modulunterkante.
		''' </summary>
		Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal

			Get

				' Mirrors HorizontalAbstand_m: in portrait rows are 10 mm apart, and in landscape
				' the vertical gap is the middle-clamp gap.
				If p_Hochkant = True Then Return 0.01D

				Dim mittelklemme As Global.LANNELIA.Artikel.Klemme = getMittelKlemme(Me.Modul)

				' Same 0.02 m fallback as the horizontal case when no middle clamp matches.
				If mittelklemme Is Nothing Then Return c_MITTELKLEMMASTAND_M

				Return mittelklemme.AbstandPVModule_mm / 1000

			End Get

		End Property

#End Region 'Override Properties

#End Region


#Region "Methoden"


		''' <summary>
		''' Prüft, ob zwei <c>ZweilagigesKlemmsystem</c>-Objekte inhaltlich 
		''' übereinstimmen.
		''' </summary>
		''' <param name="p1">Erstes ZweilagigesKlemmsystem</param>
		''' <param name="p2">Zweites ZweilagigesKlemmsystem</param>
		''' <returns><c>False</c>, wenn die Objekte nicht übereinstimmen, <c>True</c> wenn die Objekte inhaltlich übereinstimmen.</returns>
		Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

			' Comparison runs in order: base fields, then module carrier rail type, base rail type
			' and clamp system, stopping at the first difference.
			Dim zweilagigesKlemmsystem1, zweilagigesKlemmsystem2 As ZweilagigesKlemmsystem

			' The base comparison runs first, so any base-field difference already yields False.
			If BasisGestellLANNELIA.Equals(p1, p2) = False Then Return False

			' If p1 is not this type, the result rests only on the base comparison.
			If Not TypeOf p1 Is ZweilagigesKlemmsystem Then Return True

			zweilagigesKlemmsystem1 = CType(p1, ZweilagigesKlemmsystem)

			zweilagigesKlemmsystem2 = CType(p2, ZweilagigesKlemmsystem)

			' Each part is compared through its type's shared Equals.
			If Global.LANNELIA.Typ.Schienentyp.Equals(zweilagigesKlemmsystem1.ModulTraegerschienentyp, zweilagigesKlemmsystem2.ModulTraegerschienentyp) = False Then Return False

			If Global.LANNELIA.Typ.Schienentyp.Equals(zweilagigesKlemmsystem1.GrundTraegerschienentyp, zweilagigesKlemmsystem2.GrundTraegerschienentyp) = False Then Return False

			If Global.LANNELIA.Typ.Klemmsystem.Equals(zweilagigesKlemmsystem1.Klemmsystem, zweilagigesKlemmsystem2.Klemmsystem) = False Then Return False


			Return True

		End Function

		''' <summary>
		''' Prüft, ob zwei <c>ZweilagigesKlemmsystem</c>-Objekte inhaltlich 
		''' übereinstimmen.
		''' </summary>
		''' <param name="obj">ZweilagigesKlemmsystem</param>
		''' <returns><c>False</c>, wenn die Objekte nicht übereinstimmen, <c>True</c> wenn die Objekte inhaltlich übereinstimmen.</returns>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean

			' Routes the instance comparison through the shared overload with Me as the first
			' argument.
			Return ZweilagigesKlemmsystem.Equals(Me, obj)

		End Function

		''' <summary>
		''' Copy()-Funktion der <c>ICloneable-Klasse</c>.
		''' </summary>
		''' <returns>Object</returns>
		Public Overrides Function Copy() As Object

			' Goes through the copy constructor, so the clone shares the rail type and clamp
			' system instances.
			Return New ZweilagigesKlemmsystem(Me)

		End Function

		''' <summary>
		''' The overhang is 30 % of the module width for the given orientation.
		''' </summary>
		Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double

			Dim auskragungKragarm_m As Double = Me.getModulBreite_m(p_Hochkant) * 0.3

			Return auskragungKragarm_m

		End Function


		''' <summary>
		''' Uses the module length regardless of p_Hochkant, e.g. 2000 mm → 0.6 m.
		''' </summary>
		Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double

			Dim auskragungKragarm_m As Double = Me.Modul.Laenge_mm * 0.3 * 0.001

			Return auskragungKragarm_m

		End Function


		''' <summary>
		''' p_Dachzeichung must be a Galnelio Dachzeichnung, because it is cast directly; the base
		''' list is extended, not replaced.
		''' </summary>
		Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem)

			' The base class builds the first part of the list; the rail, connector, clamp and
			' screw entries are appended to it.
			Dim r_stueLi As System.Collections.Generic.List(Of IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

			Dim zeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
			Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = zeichnung.BedarfsListe

			' With no demand list, only the base entries are returned.
			If bedarf Is Nothing Then Return r_stueLi

			' Module carrier rails come from the cross-rail demand, and base rails from the
			' base-rail demand, each with its own rail type.
			Me.SchienenInStuecklisteHinzufuegen(r_stueLi, bedarf.ListeQuerMontageSchienen, Me.ModulTraegerschienentyp, zeichnung.ID)
			Me.SchienenInStuecklisteHinzufuegen(r_stueLi, bedarf.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, zeichnung.ID)

			' fuege schienen verbinder für alle UK-Schnittpunkte hinzu
			Dim uk As Global.LANNELIA.Artikel.Unterkonstruktion = ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA("Kreuzverbinder")

			' One cross connector and one screw are added for each rail crossing; with no
			' crossings or no cross-connector article in the database, neither is added.
			If bedarf.AnzahlDerSchnittpunkteDerSchienen > 0 AndAlso uk IsNot Nothing Then

				' Quantity equals the crossing count, with packaging unit 1 and −1 as the first
				' argument.
				r_stueLi.Add(New BillOfMaterialsItem(-1, bedarf.AnzahlDerSchnittpunkteDerSchienen, 1, uk, zeichnung.ID))

				' The cross-connector screw is looked up under the same article name as the 35–40
				' mm clamp screw.
				Dim passendeSchraube As Global.LANNELIA.Artikel.Schraube = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("Schraube für Klemme (35-40mm)")

				If passendeSchraube IsNot Nothing Then

					r_stueLi.Add(New BillOfMaterialsItem(-1, bedarf.AnzahlDerSchnittpunkteDerSchienen, 1, passendeSchraube, zeichnung.ID))

				End If

			End If

			' Klemmen
			Dim anzEndKlemmen_St As Integer = bedarf.AnzahlEndklemmen_St
			' Clamp counts come straight from the demand list, so both can be zero.
			Dim anzMittelKlemmen_St As Integer = bedarf.AnzahlMittelklemmen_St
			' maxModulhoehe_mm is set when an end clamp is found, and the middle-clamp block
			' below reuses it. With no end clamps or no matching end clamp, the middle-clamp
			' block takes it from the end clamp for the module.
			Dim maxModulhoehe_mm As Integer = 0

			' End clamps: the clamp, then one screw per clamp sized by the clamp's maximum module
			' thickness.
			If anzEndKlemmen_St > 0 Then

				Dim endKlemme As Global.LANNELIA.Artikel.Klemme = Me.getEndKlemme(Me.Modul)

				If endKlemme IsNot Nothing Then

					' Records the end clamp's upper thickness limit, e.g. 40 mm, for screw
					' selection here and in the middle-clamp block.
					maxModulhoehe_mm = CInt(endKlemme.MaxModulDicke_mm)

					r_stueLi.Add(New BillOfMaterialsItem(-1, anzEndKlemmen_St, 1, endKlemme, zeichnung.ID))

				End If

				' If no end clamp matched, maxModulhoehe_mm is still 0 and getSchraubeFuerKlemme
				' falls to its default 30–35 mm screw.
				Dim passendeSchraube As Global.LANNELIA.Artikel.Schraube = Me.getSchraubeFuerEndklemme(maxModulhoehe_mm)

				If passendeSchraube IsNot Nothing Then

					r_stueLi.Add(New BillOfMaterialsItem(-1, anzEndKlemmen_St, 1, passendeSchraube, zeichnung.ID))

				End If

			End If

			' Middle clamps: the same pattern, one clamp and one screw per clamp.
			If anzMittelKlemmen_St > 0 Then

				Dim mittelKlemme As Global.LANNELIA.Artikel.Klemme = Me.getMittelKlemme(Me.Modul)

				' Only runs the end-clamp lookup when the end-clamp block left the thickness at 0,
				' e.g. when there are middle clamps but no end clamps.
				If maxModulhoehe_mm = 0 AndAlso Me.getEndKlemme(Me.Modul) IsNot Nothing Then maxModulhoehe_mm = CInt(Me.getEndKlemme(Me.Modul).MaxModulDicke_mm)

				If mittelKlemme IsNot Nothing Then

					r_stueLi.Add(New BillOfMaterialsItem(-1, anzMittelKlemmen_St, 1, mittelKlemme, zeichnung.ID))

				End If

				' The middle-clamp screw is sized from the end clamp's MaxModulDicke_mm, not from
				' the middle clamp's own dimensions, which fit every thickness.
				Dim passendeSchraube As Global.LANNELIA.Artikel.Schraube = Me.getSchraubeFuerMittelklemme(maxModulhoehe_mm)

				If passendeSchraube IsNot Nothing Then

					r_stueLi.Add(New BillOfMaterialsItem(-1, anzMittelKlemmen_St, 1, passendeSchraube, zeichnung.ID))

				End If

			End If

			' Each clamp, end or middle, also gets one fixing screw, e.g. 12 end + 30 middle → 42
			' screws.
			If anzMittelKlemmen_St + anzEndKlemmen_St > 0 Then

				Dim passendeSchraube As Global.LANNELIA.Artikel.Schraube = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("Festigungsschraube")

				If passendeSchraube IsNot Nothing Then

					r_stueLi.Add(New BillOfMaterialsItem(-1, anzMittelKlemmen_St + anzEndKlemmen_St, 1, passendeSchraube, zeichnung.ID))

				End If

			End If


			' Returns the same list that came from the base class, with all entries appended.
			Return r_stueLi

		End Function

		''' <summary>
		''' Converts rail-length demands into whole stock rails and counts the rail connectors
		''' needed where runs are joined.
		''' </summary>
		Private Sub SchienenInStuecklisteHinzufuegen(ByRef r_stueLi As System.Collections.Generic.List(Of IBillOfMaterialsItem), _
											p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), _
											p_SchienenTyp As Global.LANNELIA.Typ.Schienentyp, dachid As Integer)

			' Only the first rail article of the list for this rail type is used; with an empty
			' list nothing is added for this rail type.
			Dim listeOptimierterSchienenlaengen As List(Of Global.LANNELIA.Artikel.Schiene) = ModDatenbankLANNELIA.ber(p_SchienenTyp)

			Dim anzahlSchienenReststuecke As Integer = 0

			Dim schienenArtikel As Global.LANNELIA.Artikel.Schiene

			If listeOptimierterSchienenlaengen.Count > 0 Then

				schienenArtikel = listeOptimierterSchienenlaengen.Item(0)

				Dim anzahlSchienen As Integer = 0

				Dim listeRestlaengen_m As New List(Of Decimal)

				Dim resteSchienenlaenge_mm As Double
				' Stock rail length in metres, e.g. SchienenLaenge_mm 2400 → 2.4.
				Dim maximaleSchienenlaenge As Double = schienenArtikel.SchienenLaenge_mm / 1000
				Dim anzahlGanzerSchienen As Integer
				Dim restlaengeGanzeSchiene_mm As Decimal
				Dim anzahlModul As Integer

				For Each bedarfsItem As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen

					anzahlModul = 0

					' The body does not depend on the loop variable, so each of the Anzahl rails
					' repeats the same calculation and adds to the totals once more.
					For nochZuVerbauendeSchienen As Integer = bedarfsItem.Anzahl To 1 Step -1

						' The demand item's Verpackungseinheit is treated as a run length in mm
						' and converted to metres, e.g. 5200 → 5.2.
						resteSchienenlaenge_mm = CDbl(bedarfsItem.Verpackungseinheit / 1000)

						' Whole stock rails that fit into the run, e.g. floor(5.2 / 2.4) = 2.
						anzahlGanzerSchienen = CInt(Math.Floor(resteSchienenlaenge_mm / maximaleSchienenlaenge))

						' Leftover run length, e.g. 5.2 − 2 × 2.4 = 0.4.
						restlaengeGanzeSchiene_mm = CDec(resteSchienenlaenge_mm - (anzahlGanzerSchienen * maximaleSchienenlaenge))

						' If there is a leftover, the run has whole rails plus one cut piece, so
						' the joins equal the whole-rail count (2 rails + 1 piece → 2 connectors).
						' The leftover is kept for the remainder calculation.
						If restlaengeGanzeSchiene_mm > 0 Then

							listeRestlaengen_m.Add(restlaengeGanzeSchiene_mm)

							anzahlSchienenReststuecke += anzahlGanzerSchienen

						Else

							' 1 Restelement für verbindungselement zur querschienenmontage
							anzahlSchienenReststuecke += anzahlGanzerSchienen - 1

						End If

						' Only whole rails are counted here; leftover pieces are added later from
						' the collected remainders.
						anzahlModul += anzahlGanzerSchienen

					Next

					anzahlSchienen += anzahlModul

				Next

				' The base helper works out how many extra stock rails are needed to cut all the
				' collected leftover lengths.
				Dim maxAnzahlSchienenReststuecke As Integer = Me.getAnzahlSchienenAusReststuecken(CDec(maximaleSchienenlaenge), listeRestlaengen_m)

				' E.g. 2 runs of 5.2 m with 2.4 m stock: 4 whole rails plus whatever the helper
				' returns for the two 0.4 m leftovers.
				anzahlSchienen += maxAnzahlSchienenReststuecke

				' Ganze Schienen in die Stüliste

				r_stueLi.Add(New BillOfMaterialsItem(-1, anzahlSchienen, schienenArtikel.Verpackungseinheit, schienenArtikel, dachid))
				' Schienenverbinder in die Stüliste

				Dim uk As Global.LANNELIA.Artikel.Unterkonstruktion = ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA("Schienenverbinder")

				' Connectors are added only when at least one join was counted and a connector
				' article exists.
				If anzahlSchienenReststuecke > 0 AndAlso uk IsNot Nothing Then

					r_stueLi.Add(New BillOfMaterialsItem(-1, anzahlSchienenReststuecke, 1, uk, dachid))

				End If

			End If


		End Sub

		''' <summary>
		''' Liefert eine Schraube zur übergebenen Endklemme.
		''' </summary>
		''' <param name="p_MaxModulhoehe_mm">Maximale Modulhöhe von der die <c>Schraube</c> abhängt.</param>
		''' <returns>Schraube</returns>
		Private Function getSchraubeFuerEndklemme(ByVal p_MaxModulhoehe_mm As Integer) As Global.LANNELIA.Artikel.Schraube

			' End-clamp screws are chosen by the same thickness bands as middle-clamp screws.
			Return Me.getSchraubeFuerKlemme(p_MaxModulhoehe_mm)

		End Function

		''' <summary>
		''' Liefert eine Schraube zur übergebenen Mittelklemme.
		''' </summary>
		''' <param name="p_MaxModulhoehe_mm">Maximale Modulhöhe von der die <c>Schraube</c> abhängt.</param>
		''' <returns>Schraube</returns>
		Private Function getSchraubeFuerMittelklemme(ByVal p_MaxModulhoehe_mm As Integer) As Global.LANNELIA.Artikel.Schraube

			' Shares the band selection with end clamps.
			Return Me.getSchraubeFuerKlemme(p_MaxModulhoehe_mm)

		End Function

		''' <summary>
		''' Liefert eine Schraube zur übergebenen Klemme.
		''' </summary>
		''' <param name="p_MaxModulhoehe_mm">Maximale Modulhöhe von der die <c>Schraube</c> abhängt.</param>
		''' <returns>Schraube</returns>
		Private Function getSchraubeFuerKlemme(ByVal p_MaxModulhoehe_mm As Integer) As Global.LANNELIA.Artikel.Schraube

			' Thickness bands in mm: 35–39, 40–44 and 45–50 (50 alone maps to the 45–50 screw).
			' Anything else, including 0 when no end clamp was found, gets the 30–35 mm screw,
			' e.g. 42 → 40–45 mm.
			Select Case p_MaxModulhoehe_mm

				Case 35, 36, 37, 38, 39
					Return ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("Schraube für Klemme (35-40mm)")

				Case 40, 41, 42, 43, 44
					Return ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("Schraube für Klemme (40-45mm)")

				Case 45, 46, 47, 48, 49
					Return ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("Schraube für Klemme (45-50mm)")

				Case 50
					Return ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("Schraube für Klemme (45-50mm)")

				Case Else
					Return ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA("Schraube für Klemme (30-35mm)")

			End Select

		End Function

		''' <summary>
		''' Prüft ob Mittel und Endklemmen verfügbar sind.
		''' </summary>
		''' <returns><c>True</c> wenn Klemmen für die Größe verwendet werden können, <c>False</c> wenn keine Klemmen verfügbar sind.</returns>
		Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean

			' Both clamp kinds must match the module's thickness and the anodizing setting.
			If Me.getEndKlemme(Me.Modul) Is Nothing Then Return False

			If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return False

			Return True

		End Function

		''' <summary>
		''' Liefert eine <c>Endklemme</c>.
		''' </summary>
		''' <param name="p_PVModul">Modul von dem die Endklemme abhängt.</param>
		''' <returns>Endklemme</returns>
		Public Overrides Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.LANNELIA.Artikel.Klemme

			Dim tempEndklemme As Global.LANNELIA.Artikel.Klemme

			' Returns the first database clamp, in database order, that passes all three filters;
			' if none passes, the result is Nothing.
			For Each aktuelleKlemme As Global.LANNELIA.Artikel.Klemme In ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA()

				If aktuelleKlemme.KlemmenArt <> Galnelio.Typ.KlemmenArt.ENDKLEMME Then

					Continue For

				End If

				'Prüft ob Modulhoehe und Klemmengröße übereinstimmen
				If p_PVModul.Dicke_mm > aktuelleKlemme.MaxModulDicke_mm OrElse p_PVModul.Dicke_mm < aktuelleKlemme.MinModulDicke_mm Then

					Continue For

				End If

				'Prüft ob die Eloxierung der Klemme passt
				If Me.EloxierteKlemmenVerwenden <> aktuelleKlemme.Eloxiert Then

					Continue For

				End If

				tempEndklemme = aktuelleKlemme

				Exit For

			Next

			Return tempEndklemme

		End Function

		''' <summary>
		''' Liefert eine <c>Mittelklemme</c>.
		''' </summary>
		''' <param name="p_PVModul">Modul von dem die Mittelklemme abhängt.</param>
		''' <returns>Mittelklemme</returns>
		Public Overrides Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.LANNELIA.Artikel.Klemme

			Dim tempMittelklemme As Global.LANNELIA.Artikel.Klemme

			' Same first-match rules as getEndKlemme, applied to middle clamps.
			For Each aktuelleKlemme As Global.LANNELIA.Artikel.Klemme In ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA()

				If aktuelleKlemme.KlemmenArt <> Galnelio.Typ.KlemmenArt.MITTELKLEMME Then

					Continue For

				End If

				'Prüft ob Modulhoehe und Klemmengröße übereinstimmen
				If p_PVModul.Dicke_mm > aktuelleKlemme.MaxModulDicke_mm OrElse p_PVModul.Dicke_mm < aktuelleKlemme.MinModulDicke_mm Then

					Continue For

				End If

				'Prüft ob die Eloxierung der Klemme passt
				If Me.EloxierteKlemmenVerwenden <> aktuelleKlemme.Eloxiert Then

					Continue For

				End If

				tempMittelklemme = aktuelleKlemme

				Exit For

			Next

			Return tempMittelklemme

		End Function


		''' <summary>
		''' Serialisiert das eigene Objekt in das übergebene <c>XmlWriter</c>-Element.
		''' </summary>
		''' <param name="writer">Xml-Serialisierungselement</param>
		Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

			' Base fields are written first; each rail type then goes into its own element, which
			' ReadXmlSelect recognises by name.
			MyBase.WriteXml(writer)

			If Me.ModulTraegerschienentyp IsNot Nothing Then

				writer.WriteStartElement("ModulTraegerschienentyp")

				' Stores the concrete rail class name so ReadXmlSelect can recreate the same
				' subclass.
				writer.WriteAttributeString(ClassNamespace, Me.ModulTraegerschienentyp.GetType.AssemblyQualifiedName)

				Me.ModulTraegerschienentyp.WriteXml(writer)

				writer.WriteEndElement()

			End If

			If Me.GrundTraegerschienentyp IsNot Nothing Then

				writer.WriteStartElement("GrundTraegerschienentyp")

				writer.WriteAttributeString(ClassNamespace, Me.GrundTraegerschienentyp.GetType.AssemblyQualifiedName)

				Me.GrundTraegerschienentyp.WriteXml(writer)

				writer.WriteEndElement()

			End If

			' No type attribute is written for the clamp system, so reading always recreates it as
			' the base Klemmsystem type.
			If Me.Klemmsystem IsNot Nothing Then

				writer.WriteStartElement("Klemmsystem")

				Me.Klemmsystem.WriteXml(writer)

				writer.WriteEndElement()

			End If

		End Sub

		''' <summary>
		''' Dient der Deserialisierung des Objektes.
		''' </summary>
		''' <param name="p_reader">Xml-Deserialisierungselement</param>
		Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

			' Handles this class's three element names and passes any other element to the base
			' class.
			Select Case p_reader.LocalName

				Case "ModulTraegerschienentyp"

					Dim modulTraegerschienenTypName As String = p_reader.GetAttribute(ClassNamespace)

					Dim modulTraegerschienenType As Type = Type.GetType(modulTraegerschienenTypName)

					' A type that cannot be resolved, or that is not a Schienentyp, is logged and
					' the element is skipped, leaving the property unchanged.
					If modulTraegerschienenType Is Nothing OrElse Not GetType(Global.LANNELIA.Typ.Schienentyp).IsAssignableFrom(modulTraegerschienenType) Then

						Trace.TraceError("Unbekannter Modulträgerschienentyp '" & modulTraegerschienenTypName & "'.")

						' Skip moves the reader past the whole element, so its child content is
						' not read as other fields.
						p_reader.Skip()

						Exit Select

					End If

					' CreateInstance calls the public parameterless constructor of the concrete
					' rail type named in the file. An unresolved or unsuitable type is skipped
					' above after the trace.
					Dim tempModulTraegerschienenTyp As Global.LANNELIA.Typ.Schienentyp = CType(modulTraegerschienenType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.LANNELIA.Typ.Schienentyp)

					ModulTraegerschienentyp = tempModulTraegerschienenTyp

					' The new instance reads its own content from the element.
					ModulTraegerschienentyp.ReadXml(p_reader)

				Case "GrundTraegerschienentyp"

					Dim grundTraegerschienenTypName As String = p_reader.GetAttribute(ClassNamespace)

					Dim grundTraegerschienenType As Type = Type.GetType(grundTraegerschienenTypName)

					' Same checks and skip behaviour as for the module carrier rail type.
					If grundTraegerschienenType Is Nothing OrElse Not GetType(Global.LANNELIA.Typ.Schienentyp).IsAssignableFrom(grundTraegerschienenType) Then

						Trace.TraceError("Unbekannter Grundträgerschienentyp '" & grundTraegerschienenTypName & "'.")

						p_reader.Skip()

						Exit Select

					End If

					' Same reflection creation as for the module carrier rail: the public
					' parameterless constructor of the named class.
					Dim tempGrundTraegerschienenTyp As Global.LANNELIA.Typ.Schienentyp = CType(grundTraegerschienenType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.LANNELIA.Typ.Schienentyp)

					GrundTraegerschienentyp = tempGrundTraegerschienenTyp

					GrundTraegerschienentyp.ReadXml(p_reader)

				Case "Klemmsystem"

					' A fresh Klemmsystem replaces any existing one before it reads its content.
					Klemmsystem = New Global.LANNELIA.Typ.Klemmsystem

					Klemmsystem.ReadXml(p_reader)

				Case Else

					' The base class decides whether it recognises the element.
					Return MyBase.ReadXmlSelect(p_reader)

			End Select

			' True for all three handled names, including a skipped, unknown rail type.
			Return True

		End Function


#End Region 'Methoden


		''' <summary>
		''' Returns a new KlemmsystemZweilagig on each read, so callers do not share a module-field
		''' instance.
		''' </summary>
		Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
			Get
				Return New Global.LANNELIA.Modulfeld.KlemmsystemZweilagig
			End Get
		End Property
	End Class


End Namespace
