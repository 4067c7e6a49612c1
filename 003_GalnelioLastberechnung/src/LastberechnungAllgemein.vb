' Combines country-specific form factor, snow load and wind load calculators into one result that
' holds the calculated loads in kN/m^2. The second constructor picks the calculator classes from
' the culture name, feeds the form factor result into the snow load calculator and then calls
' berechne to cache every value in fields. The first constructor only stores load values it is
' given. The value properties and the berechneSchneelast and berechneWindlast functions read those
' cached fields and never recalculate. Equality, ordering, deep copying and the XML round trip all
' work on the same fields, and reading XML recreates the calculators from their stored type names.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Interface.Statik
Imports Galnelio.Statik
Imports System.Globalization

''' <summary>
''' Eine Klasse zur Lastberechnung unter Berücksichtigung aller
''' statischen nachberechnungspflichtigen Angaben und Anforderungen:
''' 
''' Berechnet nach der Norm des jeweiligen Landes:
''' 	- Formfaktor
''' 	- Schneelast
''' 	- Windlast
''' 	
''' </summary>
<Serializable()> _
<DebuggerDisplay("FormFaktor = {m_Formfaktor}, Schneelast = {m_Schneelast}, Windlast = {m_Windlast}, CultureInfo = {m_CultureInfo}")> _
Public Class LastberechnungAllgemein
	Implements IXmlSerializable
	Implements IComparable
	Implements IEquatable(Of LastberechnungAllgemein)
	Implements ICloneable

#Region "Felder"

	''' <summary>
	''' Country-specific calculator instances are created in the second constructor or in ReadXml.
	''' They stay Nothing for an unmatched culture name and after the first constructor.
	''' </summary>
	Private m_FormFaktor As FormFaktor
	Private m_SchneeLast As SchneeLast
	Private m_Windlast As Windlast

	Private m_CultureInfo As CultureInfo
	''' <summary>
	''' Two-letter code of the chosen norm. It stays Nothing when the culture name matches none of
	''' the listed names.
	''' </summary>
	Private m_Norm As String

	''' <summary>Der berechnete Wert des Formfaktor</summary>
	Private m_FormFaktorWert As Decimal

	''' <summary>Der berechnete Wert der Schneelast am Boden in kN/m^2</summary>
	Private m_SchneelastAmBodenWert_kN_pro_m2 As Decimal

	''' <summary>Der berechnete Wert der Schneelast im Bezug auf die Dachfläche in kN/m^2</summary>
	Private m_SchneelastWert_kN_pro_m2 As Decimal

	''' <summary>Der berechnete Wert der Windlast im Bezug auf die Dachfläche in kN/m^2</summary>
	Private m_WindlastWert_kN_pro_m2 As Decimal


	'Speziell für die Berechnung in Deutschland DE:
	Private m_Standort As Standort
	Private m_Dach As Dach
	''' <summary>
	''' True when the roof's GOK_m is at most 25. It is passed to every country's Windlast
	''' constructor, not only the German one. WriteXml does not store it, so ReadXml never restores
	''' it.
	''' </summary>
	Private m_IstVereinfachteBerechnungDeutschland As Boolean

#End Region

#Region "Eigenschaften"

	''' <summary>
	''' Returns Nothing when no calculator was chosen, so callers must check before calling into it.
	''' </summary>
	Friend ReadOnly Property FormFaktor() As FormFaktor
		Get
			Return m_FormFaktor
		End Get
	End Property

	Friend ReadOnly Property SchneeLast() As SchneeLast
		Get
			Return m_SchneeLast
		End Get
	End Property

	Friend ReadOnly Property Windlast() As Windlast
		Get
			Return m_Windlast
		End Get
	End Property


	Private ReadOnly Property CultureInfo() As CultureInfo
		Get
			Return m_CultureInfo
		End Get
	End Property

	''' <summary>
	''' Two-letter norm code set in a constructor or by ReadXml. It may be Nothing for an unmatched
	''' culture name.
	''' </summary>
	Public ReadOnly Property Norm() As String
		Get
			Return m_Norm
		End Get
	End Property

	Public ReadOnly Property FormFaktorWert() As Decimal
		Get
			Return m_FormFaktorWert
		End Get
	End Property

	Public ReadOnly Property SchneelastAmBodenWert_kN_pro_m2() As Decimal
		Get
			Return m_SchneelastAmBodenWert_kN_pro_m2
		End Get
	End Property

	Public ReadOnly Property SchneelastWert_kN_pro_m2() As Decimal
		Get
			Return m_SchneelastWert_kN_pro_m2
		End Get
	End Property

	Public ReadOnly Property WindlastWert_kN_pro_m2() As Decimal
		Get
			Return m_WindlastWert_kN_pro_m2
		End Get
	End Property

	''' <summary>Summe aus Schneelast und Windlast im Bezug auf die Dachfläche in kN/m^2</summary>
	Public ReadOnly Property Gesamtlast_kN_pro_m2() As Decimal
		Get
			' Plain sum of the two cached values with no factors applied; for example, 0.85 snow
			' plus 0.30 wind gives 1.15.
			Return m_SchneelastWert_kN_pro_m2 + m_WindlastWert_kN_pro_m2
		End Get
	End Property

	''' <summary>Das Ergebnis der Lastberechnung als Text: Norm, Schneelast und Windlast in kN/m^2</summary>
	Public ReadOnly Property Ergebnistext() As String
		Get
			' Math.Round on Decimal rounds half to even, so 1.125 becomes 1.12. CStr formats with
			' the current thread culture, so the decimal separator may be a comma.
			Return "Norm: " & m_Norm & ", Schneelast: " & CStr(Math.Round(m_SchneelastWert_kN_pro_m2, 2)) & " kN/m^2, Windlast: " & CStr(Math.Round(m_WindlastWert_kN_pro_m2, 2)) & " kN/m^2"
		End Get
	End Property

	''' <summary>Die Schneelast im Bezug auf die Dachfläche in kN/m^2</summary>
	Public Function berechneSchneelast() As Decimal
		' Returns the value cached by berechne or by the constructor; despite the name, nothing is
		' recomputed here.
		Return m_SchneelastWert_kN_pro_m2
	End Function

	''' <summary>Die Windlast im Bezug auf die Dachfläche in kN/m^2</summary>
	Public Function berechneWindlast() As Decimal
		Return m_WindlastWert_kN_pro_m2
	End Function


	'Speziell für die Berechnung in Deutschland DE:
	Friend ReadOnly Property Standort() As Standort
		Get
			Return m_Standort
		End Get
	End Property

	Friend ReadOnly Property Dach() As Dach
		Get
			Return m_Dach
		End Get
	End Property

	Friend ReadOnly Property IstVereinfachteBerechnungDeutschland() As Boolean
		Get
			Return m_IstVereinfachteBerechnungDeutschland
		End Get
	End Property

#End Region

#Region "Überladene Operatoren"

	''' <summary>
	''' Größer Zeichen >
	''' </summary>
	''' <param name="p_objA">Das Objekt welches links vom groeßer-Zeichen steht.</param>
	''' <param name="p_objB">Das Objekt welches rechts vom groeßer-Zeichen steht.</param>
	''' <returns>True, wenn p_A größer p_B.</returns>
	''' <remarks>Groesser-Zeichen ist erfuellt, wennd ie Schneelast UND die Windlast vom Objkt A 
	''' groesser ist, als beim Objekt B.</remarks>
	Public Shared Operator >(ByVal p_objA As LastberechnungAllgemein, ByVal p_objB As LastberechnungAllgemein) As Boolean
		' Both loads must be strictly larger. If only one is larger, neither > nor < holds, and
		' CompareTo resolves that case with its fallback.
		If (p_objA.m_SchneelastWert_kN_pro_m2 > p_objB.m_SchneelastWert_kN_pro_m2) AndAlso (p_objA.m_WindlastWert_kN_pro_m2 > p_objB.m_WindlastWert_kN_pro_m2) Then
			Return True
		Else
			Return False
		End If
	End Operator

	''' <summary>
	''' Kleiner Zeichen <
	''' </summary>
	Public Shared Operator <(ByVal p_objA As LastberechnungAllgemein, ByVal p_objB As LastberechnungAllgemein) As Boolean
		' Mirror of the > operator: both loads must be strictly smaller.
		If (p_objA.m_SchneelastWert_kN_pro_m2 < p_objB.m_SchneelastWert_kN_pro_m2) AndAlso (p_objA.m_WindlastWert_kN_pro_m2 < p_objB.m_WindlastWert_kN_pro_m2) Then
			Return True
		Else
			Return False
		End If
	End Operator

	Public Shared Operator <>(ByVal p_objA As LastberechnungAllgemein, ByVal p_objB As LastberechnungAllgemein) As Boolean
		' Defined through = so that the two operators can never disagree.
		Return Not (p_objA = p_objB)
	End Operator

	''' <summary>
	''' Value equality, not reference equality; the shared Equals decides which fields count.
	''' </summary>
	Public Shared Operator =(ByVal p_objA As LastberechnungAllgemein, ByVal p_objB As LastberechnungAllgemein) As Boolean
		Return LastberechnungAllgemein.Equals(p_objA, p_objB)
	End Operator

	Public Shared Overloads Function Equals(ByVal p_objA As LastberechnungAllgemein, ByVal p_objB As LastberechnungAllgemein) As Boolean
		'Zwei Nothing-Werte gelten als gleich, ein einzelner Nothing-Wert als ungleich.
		If p_objA Is Nothing AndAlso p_objB Is Nothing Then Return True
		If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False

		' The calculators are compared through their own operators, the roof and location through
		' Object.Equals. The culture, the form factor value, the ground snow load and the
		' simplified flag are not compared at all.
		If p_objA.FormFaktor <> p_objB.FormFaktor Then Return False
		If Global.Galnelio.Lastberechnung.SchneeLast.op_Inequality(p_objA.SchneeLast, p_objB.SchneeLast) Then Return False
		If p_objA.Windlast <> p_objB.Windlast Then Return False
		If p_objA.m_SchneelastWert_kN_pro_m2 <> p_objB.m_SchneelastWert_kN_pro_m2 Then Return False
		If p_objA.m_WindlastWert_kN_pro_m2 <> p_objB.m_WindlastWert_kN_pro_m2 Then Return False
		If p_objA.m_Norm <> p_objB.m_Norm Then Return False
		If Not Object.Equals(p_objA.m_Dach, p_objB.m_Dach) Then Return False
		If Not Object.Equals(p_objA.m_Standort, p_objB.m_Standort) Then Return False
		Return True
	End Function

	''' <summary>
	''' Builds an independent copy. CultureInfo, Dach and Standort are cloned and the calculators go
	''' through their own Copy functions, while the decimal values, the norm string and the flag are
	''' assigned directly. The argument must not be Nothing.
	''' </summary>
	Public Shared Function Copy(ByVal p_ObjA As LastberechnungAllgemein) As LastberechnungAllgemein
		Dim objB As New LastberechnungAllgemein
		If p_ObjA.m_CultureInfo IsNot Nothing Then objB.m_CultureInfo = CType(p_ObjA.m_CultureInfo.Clone, CultureInfo)
		objB.m_FormFaktor = CType(FormFaktor.Copy(p_ObjA.m_FormFaktor), FormFaktor)
		objB.m_FormFaktorWert = p_ObjA.m_FormFaktorWert
		If p_ObjA.m_SchneeLast IsNot Nothing Then objB.m_SchneeLast = CType(SchneeLast.Copy(p_ObjA.m_SchneeLast), SchneeLast)
		objB.m_SchneelastAmBodenWert_kN_pro_m2 = p_ObjA.m_SchneelastAmBodenWert_kN_pro_m2
		objB.m_SchneelastWert_kN_pro_m2 = p_ObjA.m_SchneelastWert_kN_pro_m2
		If p_ObjA.m_Windlast IsNot Nothing Then objB.m_Windlast = CType(Windlast.Copy(p_ObjA.m_Windlast), Windlast)
		objB.m_WindlastWert_kN_pro_m2 = p_ObjA.m_WindlastWert_kN_pro_m2
		objB.m_Norm = p_ObjA.m_Norm
		objB.m_IstVereinfachteBerechnungDeutschland = p_ObjA.m_IstVereinfachteBerechnungDeutschland
		If p_ObjA.m_Dach IsNot Nothing Then objB.m_Dach = CType(p_ObjA.m_Dach.Clone, Dach)
		If p_ObjA.m_Standort IsNot Nothing Then objB.m_Standort = CType(p_ObjA.m_Standort.Clone, Standort)
		Return objB
	End Function

	Public Overrides Function ToString() As String
		Dim output As String
		' Always lists the culture, the norm and the two cached loads. Convert.ToString returns an
		' empty string for a Nothing culture.
		output = "LastberechnungAllgemein:" & Environment.NewLine & "CultureInfo: " & Convert.ToString(m_CultureInfo) & Environment.NewLine & "Norm: " & Norm & Environment.NewLine & "Schneelast: " & CStr(m_SchneelastWert_kN_pro_m2) & " kN/m^2" & Environment.NewLine & "Windlast: " & CStr(m_WindlastWert_kN_pro_m2) & " kN/m^2" & Environment.NewLine
		' The detail section only appears when a location exists, that is after the second
		' constructor or after ReadXml has read a Standort element.
		If m_Standort IsNot Nothing Then
			output = output & "Standort: " & m_Standort.ToString & "FormFaktor: " & Convert.ToString(m_FormFaktor) & Environment.NewLine & "Schneelast: " & Convert.ToString(m_SchneeLast) & Environment.NewLine & "Windlast: " & Convert.ToString(m_Windlast) & Environment.NewLine & " " & Convert.ToString(m_Dach)
		End If
		Return output
	End Function

#End Region

#Region "Deklarationen"

	Public Sub New()
		MyBase.New()
	End Sub


	''' <summary>
	''' Stores the given loads without any calculator. berechne is not called, so FormFaktorWert and
	''' the ground snow load stay 0, and Standort and Dach stay Nothing. p_cultureInfo must not be
	''' Nothing because its Name is read directly.
	''' </summary>
	Public Sub New(ByVal p_cultureInfo As System.Globalization.CultureInfo, ByVal p_Windlastwert_kN_pro_m2 As Decimal, ByVal p_SchneelastWert_kN_pro_m2 As Decimal)
		'Spezifische Eigenschaften berücksichtigen.
		m_CultureInfo = p_cultureInfo
		m_WindlastWert_kN_pro_m2 = p_Windlastwert_kN_pro_m2
		m_SchneelastWert_kN_pro_m2 = p_SchneelastWert_kN_pro_m2

		' Matching uses exact culture names, so a specific culture such as de-DE matches none of
		' the branches and m_Norm stays Nothing.
		Dim myNorm As String = p_cultureInfo.Name

		If myNorm = "de" Then
			m_Norm = "DE"
		ElseIf myNorm = "ar" Then
			m_Norm = "AT"
		ElseIf myNorm = "ch" Then
			m_Norm = "CH"
		ElseIf myNorm = "fr" Then
			m_Norm = "FR"
		ElseIf myNorm = "es" Then
			m_Norm = "ES"
		ElseIf myNorm = "it" Then
			m_Norm = "IT"
		ElseIf myNorm = "en" Then
			m_Norm = "GB"
		ElseIf myNorm = "li" OrElse myNorm = "li-LI" Then
			m_Norm = "LI"
		ElseIf myNorm = "pl" Then
			m_Norm = "PL"
		ElseIf myNorm = "nl" Then
			m_Norm = "NL"
		ElseIf myNorm = "be" OrElse myNorm = "be-BE" Then
			m_Norm = "BE"
		ElseIf myNorm = "sk" Then
			m_Norm = "SK"
		ElseIf myNorm = "gr" OrElse myNorm = "ru" Then
			m_Norm = "SK"
		End If

		' Left empty on purpose, so Equals and WriteXml treat this object as having no calculators
		' and write no child elements for them.
		m_FormFaktor = Nothing
		m_SchneeLast = Nothing
		m_Windlast = Nothing

	End Sub

	''' <summary>
	''' Selects the calculators by culture name and calculates all values at once. p_Dach must not
	''' be Nothing, because GOK_m is read before anything else. Both interface arguments must really
	''' be Standort and Dach instances, otherwise the CType casts throw InvalidCastException.
	''' </summary>
	Public Sub New(ByVal p_cultureInfo As System.Globalization.CultureInfo, ByVal p_Standort As IStandort, ByVal p_Dach As IDach, ByVal p_verwendeGB_Neu As Boolean, ByVal p_verwendeIT_Neu As Boolean)
		Dim myFormFaktor As FormFaktor
		Dim mySchneeLast As SchneeLast
		Dim myWindlast As Windlast
		Dim myNorm As String

		'Spezifische Eigenschaften berücksichtigen.
		m_CultureInfo = p_cultureInfo

		m_Standort = CType(p_Standort, Standort)
		m_Dach = CType(p_Dach, Dach)

		' For example, a GOK_m of 25 gives True and 25.5 gives False.
		If p_Dach.GOK_m <= 25 Then
			m_IstVereinfachteBerechnungDeutschland = True
		Else
			m_IstVereinfachteBerechnungDeutschland = False
		End If

		If p_cultureInfo IsNot Nothing Then
			myNorm = p_cultureInfo.Name

			If myNorm = "de" Then
				m_Norm = "DE"
				' The form factor is built first because its berechne result is a constructor
				' argument of the snow load. The wind load only receives the location, the roof
				' and the simplified flag.
				myFormFaktor = New DE.FormFaktor(p_Dach)
				mySchneeLast = New DE.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New DE.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "ar" Then
				m_Norm = "AT"
				myFormFaktor = New AT.FormFaktor(p_Dach)
				mySchneeLast = New AT.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New AT.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "ch" Then
				m_Norm = "CH"
				myFormFaktor = New CH.FormFaktor(p_Dach)
				mySchneeLast = New CH.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New CH.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "fr" Then
				m_Norm = "FR"
				myFormFaktor = New FR.FormFaktor(p_Dach)
				mySchneeLast = New FR.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New FR.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "es" Then
				m_Norm = "ES"
				myFormFaktor = New ES.FormFaktor(p_Dach)
				mySchneeLast = New ES.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New ES.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "it" Then
				m_Norm = "IT"
				myFormFaktor = New IT.FormFaktor(p_Dach)
				mySchneeLast = New IT.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New IT.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "cs" Then
				m_Norm = "SK"
				myFormFaktor = New CZ.FormFaktor(p_Dach)
				mySchneeLast = New CZ.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New CZ.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "en" Then
				' For en, the flag chooses between the GB_NEU and GB calculators. Both set the
				' norm to GB, so the norm string alone cannot tell them apart.
				If p_verwendeGB_Neu Then
					m_Norm = "GB"
					myFormFaktor = New GB_NEU.FormFaktor(p_Dach)
					mySchneeLast = New GB_NEU.Schneelast(p_Standort, myFormFaktor.berechne)
					myWindlast = New GB_NEU.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)
				Else
					m_Norm = "GB"
					myFormFaktor = New GB.FormFaktor(p_Dach)
					mySchneeLast = New GB.Schneelast(p_Standort, myFormFaktor.berechne)
					myWindlast = New GB.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)
				End If

			ElseIf myNorm = "li" Then
				m_Norm = "LI"
				myFormFaktor = New LI.FormFaktor(p_Dach)
				mySchneeLast = New LI.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New LI.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "tr" Then
				m_Norm = "SK"
				myFormFaktor = New TR.FormFaktor(p_Dach)
				mySchneeLast = New TR.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New TR.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "pl" Then
				m_Norm = "PL"
				myFormFaktor = New PL.FormFaktor(p_Dach)
				mySchneeLast = New PL.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New PL.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "nl" Then
				m_Norm = "NL"
				myFormFaktor = New NL.FormFaktor(p_Dach)
				mySchneeLast = New NL.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New NL.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "be" OrElse myNorm = "be-BE" Then
				m_Norm = "BE"
				myFormFaktor = New BE.FormFaktor(p_Dach)
				mySchneeLast = New BE.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New BE.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "sk" Then
				m_Norm = "SK"
				myFormFaktor = New SK.FormFaktor(p_Dach)
				mySchneeLast = New SK.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New SK.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			ElseIf myNorm = "gr" Then
				m_Norm = "SK"
				myFormFaktor = New GR.FormFaktor(p_Dach)
				mySchneeLast = New GR.Schneelast(p_Standort, myFormFaktor.berechne)
				myWindlast = New GR.Windlast(p_Standort, p_Dach, m_IstVereinfachteBerechnungDeutschland)

			Else
				' Any other culture name, such as de-DE, leaves all three calculators and m_Norm
				' empty, so berechne keeps every value at 0.
				myFormFaktor = Nothing
				mySchneeLast = Nothing
				myWindlast = Nothing
			End If
		Else
			myFormFaktor = Nothing
			mySchneeLast = Nothing
			myWindlast = Nothing
		End If

		m_FormFaktor = myFormFaktor
		m_SchneeLast = mySchneeLast

		m_Windlast = myWindlast

		' Must run after the three fields are assigned, because berechne reads them through the
		' properties.
		berechne()
	End Sub

#End Region

#Region "IComparable, IEquatable(Of LastberechnungAllgemein), ICloneable Implementierung"

	''' <summary>
	''' Returns 1 for Nothing and for objects of other types. Because &lt; and &gt; need both loads
	''' to differ in the same direction, mixed cases fall back to comparing snow first and then
	''' wind. For example, snow 1.0/wind 0.5 against snow 0.8/wind 0.7 is neither &lt; nor &gt;, and
	''' the snow comparison returns 1.
	''' </summary>
	Public Overloads Function CompareTo(ByVal p_obj As Object) As Integer Implements System.IComparable.CompareTo
		If p_obj Is Nothing Then Return 1

		If TypeOf p_obj Is LastberechnungAllgemein Then
			Dim objB As LastberechnungAllgemein = TryCast(p_obj, LastberechnungAllgemein)
			' = also checks the norm, the roof and the location. Two objects with equal loads but
			' different norms therefore reach the fallback and get 0.
			If Me = objB Then
				Return 0
			ElseIf Me < objB Then
				Return -1
			ElseIf Me > objB Then
				Return 1
			Else
				Dim result As Integer = m_SchneelastWert_kN_pro_m2.CompareTo(objB.m_SchneelastWert_kN_pro_m2)
				If result = 0 Then result = m_WindlastWert_kN_pro_m2.CompareTo(objB.m_WindlastWert_kN_pro_m2)
				Return result
			End If
		Else
			Return 1
		End If
	End Function

	''' <summary>
	''' Same checks as the shared Equals with Me on the left, so a Nothing p_other gives False.
	''' </summary>
	Public Overloads Function Equals(ByVal p_other As LastberechnungAllgemein) As Boolean Implements System.IEquatable(Of LastberechnungAllgemein).Equals
		Return LastberechnungAllgemein.Equals(Me, p_other)
	End Function

	''' <summary>
	''' Deep copy through Copy, returned as Object as ICloneable requires.
	''' </summary>
	Public Function Clone() As Object Implements System.ICloneable.Clone
		Return LastberechnungAllgemein.Copy(Me)
	End Function

#End Region

#Region "IXmlSerializable"

	''' <summary>
	''' Returning Nothing is the usual convention for IXmlSerializable implementations.
	''' </summary>
	Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
		Return Nothing
	End Function

	''' <summary>
	''' Reads the attributes first, then the child elements. The values come from the stored
	''' attributes and berechne is not run, so the result reflects what was written rather than a
	''' recalculation.
	''' </summary>
	Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
		Dim myCultureInfo As String
		Dim myTypeFormFaktor As Type
		Dim myTypeSchneeLast As Type
		Dim myTypeWindlast As Type
		Dim strNameFormFaktor As String
		Dim strNameSchneeLast As String
		Dim strNameWindlast As String
		Dim strNameElement As String
		Dim nameAttribute As String
		Dim myFormFaktor As FormFaktor
		Dim mySchneeLast As SchneeLast
		Dim myWindlast As Windlast

		Try

			' An empty element is consumed and nothing is read from it, not even its attributes,
			' so every field keeps its current value.
			If p_reader.IsEmptyElement Then
				p_reader.ReadElementString()
				Exit Sub
			End If

			' WriteXml stores the full type name. If Type.GetType cannot resolve it, the name is
			' retried with all dots removed, and NotImplementedException is raised when that fails
			' as well.
			strNameFormFaktor = p_reader.GetAttribute("FormFaktor")
			If strNameFormFaktor IsNot Nothing Then
				myTypeFormFaktor = Type.GetType(strNameFormFaktor)
				If myTypeFormFaktor Is Nothing Then
					strNameFormFaktor = strNameFormFaktor.Replace(".", "")
					myTypeFormFaktor = Type.GetType(strNameFormFaktor)
					If myTypeFormFaktor Is Nothing Then Throw New NotImplementedException(strNameFormFaktor)
				End If
			End If

			strNameSchneeLast = p_reader.GetAttribute("Schneelast")
			If strNameSchneeLast IsNot Nothing Then
				myTypeSchneeLast = Type.GetType(strNameSchneeLast)
				If myTypeSchneeLast Is Nothing Then
					strNameSchneeLast = strNameSchneeLast.Replace(".", "")
					myTypeSchneeLast = Type.GetType(strNameSchneeLast)
					If myTypeSchneeLast Is Nothing Then Throw New NotImplementedException(strNameSchneeLast)
				End If
			End If

			strNameWindlast = p_reader.GetAttribute("Windlast")
			If strNameWindlast IsNot Nothing Then
				myTypeWindlast = Type.GetType(strNameWindlast)
				If myTypeWindlast Is Nothing Then
					strNameWindlast = strNameWindlast.Replace(".", "")
					myTypeWindlast = Type.GetType(strNameWindlast)
					If myTypeWindlast Is Nothing Then Throw New NotImplementedException(strNameWindlast)
				End If
			End If

			' A missing or empty culture attribute falls back to the neutral de culture.
			myCultureInfo = p_reader.GetAttribute("CultureInfo")
			If String.IsNullOrEmpty(myCultureInfo) Then
				m_CultureInfo = New System.Globalization.CultureInfo("de")
			Else
				m_CultureInfo = New System.Globalization.CultureInfo(myCultureInfo)
			End If

			m_Norm = p_reader.GetAttribute("Norm")
			' XmlConvert uses invariant formatting, which matches WriteXml. A missing attribute
			' passes Nothing, which XmlConvert.ToDecimal rejects.
			m_SchneelastWert_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute("SchneelastWert_kN_pro_m2"))
			m_SchneelastAmBodenWert_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute("SchneelastAmBodenWert_kN_pro_m2"))
			m_WindlastWert_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.GetAttribute("WindlastWert_kN_pro_m2"))
			m_FormFaktorWert = XmlConvert.ToDecimal(p_reader.GetAttribute("FormFaktorWert"))

			' All attributes must be read before ReadStartElement, because it moves the reader
			' past the start tag and its attributes.
			strNameElement = p_reader.LocalName
			p_reader.ReadStartElement(strNameElement)

			' Runs until this element's own end tag. Text, whitespace and other non-element nodes
			' are stepped over one at a time.
			Do Until p_reader.LocalName = strNameElement And p_reader.NodeType = XmlNodeType.EndElement
				If p_reader.NodeType <> XmlNodeType.Element Then
					If Not p_reader.Read() Then Exit Sub
					Continue Do
				End If
				nameAttribute = p_reader.LocalName
				If nameAttribute = "FormFaktor" Then
					' Creates the calculator through its parameterless constructor, using the type
					' resolved from the matching attribute above.
					myFormFaktor = CType(myTypeFormFaktor.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), FormFaktor)
					m_FormFaktor = myFormFaktor
					If m_FormFaktor IsNot Nothing Then
						m_FormFaktor.ReadXml(p_reader)
					End If
					p_reader.Read()
				ElseIf nameAttribute = "Schneelast" Then
					mySchneeLast = CType(myTypeSchneeLast.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), SchneeLast)
					m_SchneeLast = mySchneeLast
					If m_SchneeLast IsNot Nothing Then
						m_SchneeLast.ReadXml(p_reader)
						' Hands the snow load the form factor result, as the second constructor
						' does. This only works when FormFaktor comes before Schneelast, which is
						' the order WriteXml uses.
						If m_FormFaktor IsNot Nothing Then
							m_SchneeLast.FormFaktorWert = m_FormFaktor.berechne
						End If
					End If
					p_reader.Read()
				ElseIf nameAttribute = "Windlast" Then
					myWindlast = CType(myTypeWindlast.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Windlast)
					m_Windlast = myWindlast
					If m_Windlast IsNot Nothing Then
						m_Windlast.ReadXml(p_reader)
					End If
					p_reader.Read()
				ElseIf nameAttribute = "Dach" Then
					m_Dach = New Dach()
					If m_Dach IsNot Nothing Then
						m_Dach.ReadXml(p_reader)
					End If
					p_reader.Read()
				ElseIf nameAttribute = "Standort" Then
					m_Standort = New Standort()
					If m_Standort IsNot Nothing Then
						m_Standort.ReadXml(p_reader)
					End If
					p_reader.Read()
				Else
					' Elements with any other name are consumed and ignored.
					p_reader.ReadElementString()
				End If
			Loop
			p_reader.ReadEndElement()
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' All attributes must be written before the first child element, because an XmlWriter cannot
	''' add attributes once content has started. The type names written here are what ReadXml
	''' resolves to recreate the calculators.
	''' </summary>
	Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
		If m_FormFaktor IsNot Nothing Then
			p_writer.WriteAttributeString("FormFaktor", m_FormFaktor.GetType.ToString)
		End If
		If m_SchneeLast IsNot Nothing Then
			p_writer.WriteAttributeString("Schneelast", m_SchneeLast.GetType.ToString)
		End If
		If m_Windlast IsNot Nothing Then
			p_writer.WriteAttributeString("Windlast", m_Windlast.GetType.ToString)
		End If
		p_writer.WriteAttributeString("Norm", m_Norm)
		p_writer.WriteAttributeString("SchneelastWert_kN_pro_m2", XmlConvert.ToString(m_SchneelastWert_kN_pro_m2))
		p_writer.WriteAttributeString("SchneelastAmBodenWert_kN_pro_m2", XmlConvert.ToString(m_SchneelastAmBodenWert_kN_pro_m2))
		p_writer.WriteAttributeString("WindlastWert_kN_pro_m2", XmlConvert.ToString(m_WindlastWert_kN_pro_m2))
		p_writer.WriteAttributeString("FormFaktorWert", XmlConvert.ToString(m_FormFaktorWert))
		If m_CultureInfo IsNot Nothing Then
			' CultureInfo.ToString gives the culture name, which ReadXml passes back to the
			' CultureInfo constructor.
			p_writer.WriteAttributeString("CultureInfo", m_CultureInfo.ToString)
		End If

		' FormFaktor is written before Schneelast because ReadXml needs the form factor when it
		' reads the snow load.
		If m_FormFaktor IsNot Nothing Then
			p_writer.WriteStartElement("FormFaktor")
			m_FormFaktor.WriteXml(p_writer)
			p_writer.WriteEndElement()
		End If
		If m_SchneeLast IsNot Nothing Then
			p_writer.WriteStartElement("Schneelast")
			m_SchneeLast.WriteXml(p_writer)
			p_writer.WriteEndElement()
		End If
		If m_Windlast IsNot Nothing Then
			p_writer.WriteStartElement("Windlast")
			m_Windlast.WriteXml(p_writer)
			p_writer.WriteEndElement()
		End If

		'Deutschland spezifische---------------
		If m_Dach IsNot Nothing Then
			' The roof and location are written whenever they are present, whichever norm was
			' chosen.
			p_writer.WriteStartElement("Dach")
			m_Dach.WriteXml(p_writer)
			p_writer.WriteEndElement()
		End If
		If m_Standort IsNot Nothing Then
			p_writer.WriteStartElement("Standort")
			m_Standort.WriteXml(p_writer)
			p_writer.WriteEndElement()
		End If
		'--------------------------------------
	End Sub

#End Region


	''' <summary>
	''' Fills the cached value fields from the calculators. Each step is skipped when its calculator
	''' is Nothing, which leaves that value unchanged, for example 0 for an unknown culture.
	''' </summary>
	Private Sub berechne()
		If (FormFaktor IsNot Nothing) Then m_FormFaktorWert = FormFaktor.berechne
		If (SchneeLast IsNot Nothing) Then m_SchneelastAmBodenWert_kN_pro_m2 = SchneeLast.berechneSchneeLastAmBoden
		' The ground snow load and the roof snow load come from two separate calls on the same
		' calculator.
		If (SchneeLast IsNot Nothing) Then m_SchneelastWert_kN_pro_m2 = SchneeLast.berechne
		If (Windlast IsNot Nothing) Then m_WindlastWert_kN_pro_m2 = Windlast.berechne
	End Sub

End Class
