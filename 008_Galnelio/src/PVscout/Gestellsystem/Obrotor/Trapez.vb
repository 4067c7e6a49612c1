' Describes a trapezoidal-sheet mounting system as a subclass of BasisGestellObrotor that also
' implements the one-dimensional rack interface, mostly with fixed constants. The constructor
' passes all roof, load and option values to the base class and keeps only ist_Trapez_HF itself.
' That flag alone decides whether portrait or landscape mounting is offered and whether two
' instances compare equal. The parts list is built from the base class's TempStueckliste by
' looking up each key in the Obrotor article database, while placement and module addition report
' False.
Namespace PVscout.Gestellsystem.Obrotor
Public Class Trapez
	Inherits BasisGestellObrotor
	Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem


	''' <summary>
	''' Set once by the constructor; HochkantmontageMoeglich, QuermontageMoeglich and Equals read
	''' only this flag.
	''' </summary>
	Public Property ist_Trapez_HF As Boolean

	Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
		Get
			' The roof construction argument is ignored, so for example a flag of True gives
			' portrait True and landscape False on every roof.
			Return ist_Trapez_HF
		End Get
	End Property


	Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
		Get
			' Always the opposite of HochkantmontageMoeglich, so exactly one orientation is
			' offered per instance.
			Return Not ist_Trapez_HF
		End Get
	End Property

	''' <summary>
	''' The same 0.02 m gap is returned for portrait and landscape, since p_Hochkant is not read.
	''' </summary>
	Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
		Get
			Return 0.02D
		End Get
	End Property

	Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
		Get
			Return 0.02D
		End Get
	End Property

	Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
		Get
			' Each read creates a new field object, so two reads never return the same instance.
			Return New Global.Obrotor.Modulfeld.Trapez()
		End Get
	End Property

	Public Overrides ReadOnly Property MaximaleFelddimension_m As SizeF
		Get
			' With the minimum of zero below, any field from 0 up to 99999 m per side falls within
			' the allowed range.
			Dim result As New SizeF(99999.0F, 99999.0F)
			Return result
		End Get
	End Property

	Public Overrides ReadOnly Property MinimaleFelddimension_m As SizeF
		Get
			Dim result As New SizeF(0.0F, 0.0F)
			Return result
		End Get
	End Property

	'Obrotor hat kein eindimensionales Gestellsystem.
	' dort solle optc mitgeliefert werden, wenn Trapezblech

	Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
		Get
			Return 0.02D
		End Get
	End Property

	Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
		Get
			Return 0D
		End Get
	End Property

	Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
		Get
			Return 0.03D
		End Get
	End Property

	''' <summary>
	''' Both overloads return zero whatever orientation or roof-beam spacing is passed.
	''' </summary>
	Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
		Get
			Return 0.0D
		End Get
	End Property

	Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
		Get
			Return 0.0D
		End Get
	End Property

	Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
		Get
			' The integer literal 10 is widened to Decimal 10 m.
			Return 10
		End Get
	End Property

	''' <summary>
	''' Die Auslegung funktioniert nach dem Schienenprinzip
	''' </summary>
	Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
		Get
			Return 0.1D
		End Get
	End Property


	''' <summary>
	'''  Der Sicherheitsabstand der einzelnen Haken, so dass nicht aus versehen 2 oder mehr Haken an einer Sparre platziert werden.
	''' (Kein Lichtmaß)
	''' </summary>
	Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
		Get
			Return 0.01D
		End Get
	End Property

	''' <summary>
	''' Initialisiert eine neue Instanz des <see cref="Trapez" /> Klasse.
	''' </summary>
	''' <param name="p_Modul">Das Modul, welches im Gestellsystem platziert wird.</param>
	''' <param name="p_SteinGroesseSekondaer">Die Dimension, 	welche in PIHorizontal zwischen den Ziegeln 'überspringt'.</param>
	''' <param name="p_SteinGroessePrimaer">Die Dimension, welche in PI Horizontal zusammengezogen wird.</param>
	''' <param name="p_ReihenTeilung">Der Dachsparrenabstand</param>
	''' <param name="p_Befestiger">Auswahl des Befestigungsmaterials durch den User</param>
	Public Sub New(p_Modul As Galnelio.Artikel.PVModul, p_Winddruck_kN_pro_m2 As Decimal, p_SchneelastAmBoden_kN_pro_m2 As Decimal, p_Dachneigung_Grad As Decimal, p_HoeheAttikaNord_mm As Double, p_HoeheAttikaSued_mm As Double, p_HoeheAttikaWest_mm As Double, p_HoeheAttikaOst_mm As Double, p_OptionBSMA As Global.Obrotor.Typ.Bautenschutz, p_OptionKabelklemmen As Boolean, p_OptionErdung As Boolean, p_TempStueLi As Dictionary(Of String, Double), p_TempStueLiAufP As Dictionary(Of String, Double), p_ReihenverbinderGeschraubt As Boolean, p_AnzahlBiegeWerkzeuge As Integer, p_ReihenTeilung As Double, p_SteinGroessePrimaer As Double, p_SteinGroesseSekondaer As Double, p_Befestiger As Global.Obrotor.Typ.BefestigungselementBfmTrapez, p_ist_Trapez_HF As Boolean, p_ModultraegerVormontiert As Boolean)
		' The base constructor receives every argument except p_ist_Trapez_HF, which is stored
		' only after the base is set up.
		MyBase.New(p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_HoeheAttikaNord_mm, p_HoeheAttikaSued_mm, p_HoeheAttikaWest_mm, p_HoeheAttikaOst_mm, p_OptionBSMA, p_OptionKabelklemmen, p_OptionErdung, p_TempStueLi, p_TempStueLiAufP, p_ReihenverbinderGeschraubt, p_AnzahlBiegeWerkzeuge, p_ReihenTeilung, p_SteinGroessePrimaer, p_SteinGroesseSekondaer, p_Befestiger, p_ModultraegerVormontiert)
		ist_Trapez_HF = p_ist_Trapez_HF
	End Sub
	''' <summary>
	''' Vergleicht die übergebenen Objekte. Wenn es sich um die selbe berechnungsrelevanten Werte handeln, so wird <c>True</c> zurückgegeben.
	''' </summary>
	''' <param name="p1">Das erste Objekt.</param>
	''' <param name="p2">Das zweite Objekt.</param>
	''' <returns>
	''' 	<c>true</c> sind die Objekte gleich; <c>false</c> sind die Objekte unterschiedlich.
	''' </returns>
	Public Overloads Shared Function Equals(p1 As Object, p2 As Object) As Boolean
		' The same reference, including two Nothing values, counts as equal before any type check.
		If p1 Is p2 Then Return True
		If p1 Is Nothing OrElse p2 Is Nothing Then Return False
		' Exact runtime types must match, so a Trapez and a subclass of it are never equal.
		If Not p1.[GetType]().Equals(p2.[GetType]()) Then Return False

		' TypeOf also accepts subclasses of Trapez, which reach this branch when both arguments
		' share that subclass.
		If TypeOf p1 Is Trapez Then
			Dim cTrapez1 As Trapez = DirectCast(p1, Trapez)
			Dim cTrapez2 As Trapez = DirectCast(p2, Trapez)

			Dim is_HF1 As Boolean = cTrapez1.ist_Trapez_HF
			Dim is_HF2 As Boolean = cTrapez2.ist_Trapez_HF

			' Only the HF flag is compared; two instances with different loads or modules but the
			' same flag are equal.
			Return is_HF1 = is_HF2
		End If

		' Reached when both arguments share a type unrelated to Trapez, which then counts as
		' equal.
		Return True
	End Function

	Public Overrides Function Copy() As Object
		Return Nothing
	End Function

	Public Overrides Function getStueckliste(p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

		Dim result As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
		' DirectCast throws InvalidCastException for another type; a Nothing argument passes here
		' but fails at the first item's ID access.
		Dim ds_Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

		' Without a temporary list the result is an empty list rather than Nothing.
		If TempStueckliste IsNot Nothing Then
			For Each kvp As KeyValuePair(Of String, Double) In TempStueckliste
				Dim obrotorArtikel As Global.Obrotor.Artikel.Artikel = modDatenbankObrotor.getDatabaseArtikelObrotor(kvp.Key)
				' Keys with no matching article are dropped silently, so the result can be shorter
				' than TempStueckliste.
				If obrotorArtikel Is Nothing Then Continue For
				' The Double quantity is converted with CDec, so 12.5 becomes 12.5D, and each item
				' carries the drawing's ID.
				Dim berechnungsartikel As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem = New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(kvp.Value), 1D, obrotorArtikel, ds_Dachzeichnung.ID)
				result.Add(berechnungsartikel)
			Next
		End If

		Return result
	End Function

	Public Overrides Function platziereModule(addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean

		' No modules are placed, and roofElemente is left unchanged although it is passed ByRef.
		Return False
	End Function

	Public Overrides Function addModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer, roofElemente As Object) As Boolean
		' Adding modules in any direction reports False without touching roofElemente.
		Return False
	End Function

End Class
End Namespace
