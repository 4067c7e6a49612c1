' Holds the shared state of an IXRATEC roof rack: hook, PV module, wind and snow load, roof pitch,
' clamp and wood-screw choices. From that state it derives the module size for portrait or
' landscape mounting, the end and middle clamp article numbers, the hooks per square metre and the
' rail bill-of-materials rows. Derived classes supply the mounting limits, spacings, module field
' and copy logic. ReadXml walks the element and hands each child to the overridable ReadXmlSelect,
' so subclasses can add elements and fall back to the base for the rest. WriteXml writes the base
' values in a fixed order. Equality compares the exact runtime type and the load and part values.
Imports System.Xml.Serialization
Imports IXRATEC.Typ
Imports IXRATEC.Artikel
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Statik
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Artikel
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste
Imports Galnelio.Dachzeichnung


Namespace PVscout.Gestellsystem.IXRATEC

	''' <summary>
	''' Base for IXRATEC racks. It holds the hook, module, loads, pitch and screw settings, and
	''' provides dimension, clamp, rail and XML logic. Derived classes supply the mounting limits,
	''' spacings and field data.
	''' </summary>
	Public MustInherit Class BasisGestellIXRATEC
		Implements Galnelio.Interface.Gestellsystem.IGestellsystem, System.IEquatable(Of Object)

	    ''' <summary>
	    ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
	    ''' </summary>
	    Protected Sub New()
	    End Sub

	    ''' <summary>
	    ''' Kopie: alle Werte der Basis aus der Vorlage.
	    ''' </summary>
	    Protected Sub New(ByVal p_Vorlage As BasisGestellIXRATEC)
	        Me.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.EloxierteKlemmenVerwenden, p_Vorlage.Holzschraube, p_Vorlage.HolzschraubeAktiv)
	    End Sub


		''' <summary>
		''' XML element and attribute names shared by ReadXmlSelect and WriteXml, so renaming one
		''' breaks reading of files that were already written.
		''' </summary>
		Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
		Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
		Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
		Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
		Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
		Protected Const c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN As String = "EloxierteKlemmenVerwenden"
		Protected Const c_XML_ELEMENT_HOLZSCHRAUBE As String = "Holzschraube"
		Protected Const c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV As String = "HolzschraubeAktiv"
		Protected Const c_XML_ELEMENT_GESTELLBELEGUNG As String = "Gestellbelegung"
		Protected Const c_XML_ELEMENT_BAUTENSCHUTZ As String = "Bautenschutz"
		Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"

		''' <summary>
		''' Hook footprint of 0.1 m by 0.1 m, the same values that Befestigungsmittelabmessung_m
		''' returns as literals.
		''' </summary>
		Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
		Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
		''' <summary>
		''' One minimum hook spacing of 0.33 m, returned for both the horizontal and the vertical
		''' direction.
		''' </summary>
		Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

#Region "Eigenschaften"

		''' <summary>
		''' Backing fields. ReadXmlSelect and WriteXml read and write the anodized-clamp flag and
		''' the wood-screw flag directly, bypassing their properties.
		''' </summary>
		Private m_Befestigungsmittel As Global.IXRATEC.Artikel.Haken
		Private m_Modul As Galnelio.Artikel.PVModul
		Private m_Winddruck_kN_pro_m2 As Decimal
		Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
		Private m_Dachneigung_Grad As Decimal
		Private m_EloxierteKlemmenVerwenden As Boolean
		Private m_Holzschraube As Global.IXRATEC.Artikel.Schraube
		Private m_HolzschraubeAktiv As Boolean

		Property Befestigungsmittel As Global.IXRATEC.Artikel.Haken
			Get
				Return m_Befestigungsmittel
			End Get
			Set(ByVal value As Global.IXRATEC.Artikel.Haken)
				m_Befestigungsmittel = value
			End Set
		End Property

		Property Modul As Galnelio.Artikel.PVModul
			Get
				Return m_Modul
			End Get
			Set(ByVal value As Galnelio.Artikel.PVModul)
				m_Modul = value
			End Set
		End Property

		''' <summary>
		''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
		''' </summary>
		Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
			Me.Modul = p_PVModul
		End Sub

		Property Winddruck_kN_pro_m2 As Decimal
			Get
				Return m_Winddruck_kN_pro_m2
			End Get
			Set(ByVal value As Decimal)
				m_Winddruck_kN_pro_m2 = value
			End Set
		End Property

		Property SchneelastAmBoden_kN_pro_m2 As Decimal
			Get
				Return m_SchneelastAmBoden_kN_pro_m2
			End Get
			Set(ByVal value As Decimal)
				m_SchneelastAmBoden_kN_pro_m2 = value
			End Set
		End Property

		Property Dachneigung_Grad As Decimal
			Get
				Return m_Dachneigung_Grad
			End Get
			Set(ByVal value As Decimal)
				m_Dachneigung_Grad = value
			End Set
		End Property

		Property EloxierteKlemmenVerwenden As Boolean
			Get
				Return m_EloxierteKlemmenVerwenden
			End Get
			Set(ByVal value As Boolean)
				m_EloxierteKlemmenVerwenden = value
			End Set
		End Property

		Property Holzschraube As Global.IXRATEC.Artikel.Schraube
			Get
				Return m_Holzschraube
			End Get
			Set(ByVal value As Global.IXRATEC.Artikel.Schraube)
				m_Holzschraube = value
			End Set
		End Property

		Property HolzschraubeAktiv As Boolean
			Get
				Return m_HolzschraubeAktiv
			End Get
			Set(ByVal value As Boolean)
				m_HolzschraubeAktiv = value
			End Set
		End Property

#End Region '"Eigenschaften"

		MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HochkantmontageMoeglich

		MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.QuermontageMoeglich

		Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
			Get
				' Equals the module height for the chosen orientation. For a 1650 x 992 mm module
				' mounted in portrait this is 1.65 m. In landscape it is 0.992 m.
				Return Me.ModulAbmessungEffektiv_m(p_Hochkant).Height 'Aufgrund der späteren Fuss- bzw. Firstverlängerung wird die Defaultwert auf der Höhe des Moduls zu setzen.
			End Get
		End Property

		MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.HorizontalAbstand_m

		MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.VertikalAbstand_m

		MustOverride ReadOnly Property MaximaleFelddimension_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MaximaleFelddimension_m

		MustOverride ReadOnly Property MinimaleFelddimension_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MinimaleFelddimension_m

		Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Aufstaenderungswinkel_Grad
			Get
				Return Decimal.Zero
			End Get
		End Property

		''' <summary>
		''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
		''' </summary>
		Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
			Get
				' CInt rounds to the nearest whole number and sends halves to the even neighbour,
				' so 12.5 degrees becomes 12. With the base angle of zero the result is 0.
				Return CInt(Me.Aufstaenderungswinkel_Grad)
			End Get
		End Property

		''' <summary>
		''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
		''' </summary>
		Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
			Get
				' With no module there is no length to convert, so the height is 0.
				If Me.Modul Is Nothing Then Return 0
				' Always uses the portrait length, whatever the mounting. A module 1650 mm long
				' gives 1.65 m, which becomes 1650.0.
				Return CDbl(Me.getModulHoehe_m(True)) * 1000
			End Get
		End Property

		MustOverride ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld Implements Galnelio.Interface.Gestellsystem.IGestellsystem.IModulfeld

		MustOverride Function Copy() As Object Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Copy

		ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
			Get
				Return BasisGestellIXRATEC.c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
			End Get
		End Property

		ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
			Get
				Return BasisGestellIXRATEC.c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
			End Get
		End Property

		Overridable ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.ModulAbmessungEffektiv_m
			Get
				' Width and height come from getModulBreite_m and getModulHoehe_m, which swap
				' length and width by orientation. With no module the size is 0 x 0.
				Dim effModulGroesse As New SizeF(CSng(Me.getModulBreite_m(p_Hochkant)), CSng(Me.getModulHoehe_m(p_Hochkant)))

				Return effModulGroesse
			End Get
		End Property

		Overridable ReadOnly Property Befestigungsmittelabmessung_m As SizeF Implements Galnelio.Interface.Gestellsystem.IGestellsystem.Befestigungsmittelabmessung_m
			Get
				Return New SizeF(0.1F, 0.1F)
			End Get
		End Property

		Public Sub New(ByVal p_Befestigungsmittel As Global.IXRATEC.Artikel.Haken, _
					   ByVal p_Modul As Galnelio.Artikel.PVModul, _
					   ByVal p_Winddruck_kN_pro_m2 As Decimal, _
					   ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, _
					   ByVal p_Dachneigung_Grad As Decimal, _
					   ByVal p_EloxierteKlemmenVerwenden As Boolean, _
					   ByVal p_Holzschraube As Global.IXRATEC.Artikel.Schraube, _
					   ByVal p_HolzschraubeAktiv As Boolean)

			' Each value goes through its property, so a derived class that overrides none of them
			' sees exactly the values passed in. The copy constructor feeds this constructor with
			' the template's values.
			Me.Befestigungsmittel = p_Befestigungsmittel
			Me.Modul = p_Modul
			Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
			Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
			Me.Dachneigung_Grad = p_Dachneigung_Grad
			Me.EloxierteKlemmenVerwenden = p_EloxierteKlemmenVerwenden
			Me.Holzschraube = p_Holzschraube
			Me.HolzschraubeAktiv = p_HolzschraubeAktiv


		End Sub

		''' <summary>
		''' Gibt die Modulhöhe in Metern vom aktuellen Modul (beachtet das Kx-Produkt)
		''' </summary>
		''' <param name="p_Hochkant">true: Wenn das Modul hochkant montiert wird, false: für querformat</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal

			' A missing module gives zero, so the sizes and heights derived from it collapse to
			' zero instead of failing.
			If Me.Modul Is Nothing Then
				Return Decimal.Zero
			End If

			' In portrait the module's long side (Laenge_mm) runs up the roof. A 1650 mm module
			' gives 1.65 m here. In landscape its width is used instead, for example 992 mm giving
			' 0.992 m.
			If p_Hochkant Then
				Return Me.Modul.Laenge_mm / 1000
			Else
				Return Me.Modul.Breite_mm / 1000
			End If

		End Function

		''' <summary>
		''' Gibt die Modulbreite in Metern vom aktuellen Modul (beachtet das Kx-Produkt)
		''' </summary>
		''' <param name="p_Hochkant">true: Wenn das Modul hochkant montiert wird, false: für querformat</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal

			If Me.Modul Is Nothing Then
				Return Decimal.Zero
			End If

			' Mirror of getModulHoehe_m: in portrait the width runs across the roof, and in
			' landscape the length does.
			If p_Hochkant Then
				Return Me.Modul.Breite_mm / 1000
			Else
				Return Me.Modul.Laenge_mm / 1000
			End If

		End Function

		''' <summary>
		''' Gibt die Stückliste des Gestells zurück.
		''' </summary>
		''' <param name="p_Dachzeichung">Dachzeichnung, für welches das Gestell, die Stückliste enthalten soll</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) Implements Galnelio.Interface.Gestellsystem.IGestellsystem.getStueckliste

			' The base class contributes no parts. Derived racks override this method and can fill
			' the list with getSchienen.
			Dim liste As New List(Of IBillOfMaterialsItem)

			Return liste

		End Function

		''' <summary>
		''' Gibt den Unterkonstruktions-Schienentyp für die Schienen (Artikelnummer) zurück, welche anhand der Daten in der Liste angegeben werden.
		''' </summary>
		''' <param name="p_Schienen">Liste mit den Schienenlängen und - Mengen</param>
		''' <returns></returns>
		''' <remarks>Baustückzählweise implementiert</remarks>
		Protected Sub getSchienen(ByRef r_Bill As List(Of IBillOfMaterialsItem), _
								  ByVal p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), _
								  ByVal p_aktuellerSchienentyp As Global.IXRATEC.Typ.Schienentyp, _
								  ByVal p_DachID As Integer)

			' Any missing input, or an empty requirement list, leaves the bill unchanged.
			If p_aktuellerSchienentyp Is Nothing Then Exit Sub
			If r_Bill Is Nothing Then Exit Sub
			If p_Schienen Is Nothing Then Exit Sub
			If p_Schienen.Count = 0 Then Exit Sub

			'Anzahl der Schienen (incl. bauteilweiser
			Dim gesAnzSchienen As Integer = 0

			Dim gesAnzahlVerbinder As Integer = 0
			Dim benoetigterVerbinder As String = Me.getVerbinderZuSchienenTyp(p_aktuellerSchienentyp)
			Dim benoetigterEndVerbinder As String = ""

			' The list returned by ModDatenbankIXRATEC.bez is scanned for two articles. An entry
			' with a positive length is the stock rail. An entry with length zero is the
			' cut-to-length article used for remainders. If several match, the last one in the
			' list wins.
			Dim liSchienen As List(Of Global.IXRATEC.Artikel.Schiene) = ModDatenbankIXRATEC.bez(p_aktuellerSchienentyp)
			Dim standartSchiene As Global.IXRATEC.Artikel.Schiene = Nothing
			Dim restSchiene As Global.IXRATEC.Artikel.Schiene = Nothing
			For Each schieneTemp As Global.IXRATEC.Artikel.Schiene In liSchienen
				If schieneTemp.SchienenLaenge_mm > 0 Then
					standartSchiene = schieneTemp
				ElseIf schieneTemp.SchienenLaenge_mm = 0 Then
					restSchiene = schieneTemp
				End If
			Next

			' Without a stock rail no lengths can be split, so nothing is added.
			If standartSchiene Is Nothing Then Exit Sub

			'Durchlaufe alle Schienenlängen
			For Each itSchiene In p_Schienen

				' Verpackungseinheit is taken as the required rail length in millimetres and
				' converted to metres. It is multiplied back to millimetres for the division
				' below.
				Dim einzelSchieneLaenge_m As Decimal = itSchiene.Verpackungseinheit / 1000

				'Abgabemenge der Schienen ist immer in Meter. Die Schienenlängen sind aber in Millimeter
				If liSchienen IsNot Nothing AndAlso liSchienen.Count > 0 Then

					'Ermittle die Anzahl der Schienen, die benötigt sind.
					'Abhängig davon, ob die Schiene "requantifiziert werden kann. D.h. z.B. bei Schienen, die Baustückweise bestellt werden (z.B. in Metern)
					'muss die Lagerschienenlänge (als Tabellenlänge des Artikels) von den Gesamtlänge 
					'subtrahiert werden und dann auf- bzw. abgerundet werden.

					Dim anzSchiene As Decimal = Math.Floor(CDec(einzelSchieneLaenge_m * 1000) / standartSchiene.SchienenLaenge_mm)
					Dim anzStangenStueck As Global.IXRATEC.Artikel.Schiene = standartSchiene

					Dim restlaenge As Decimal = CDec(einzelSchieneLaenge_m - (standartSchiene.SchienenLaenge_mm * anzSchiene / 1000))

					'Es ist eine Restlänge vorhanden und diese kann bestebellt werden.
					If restlaenge > 0 Then

						Dim anzRestSchiene As Global.IXRATEC.Artikel.Schiene = restSchiene
						' The remainder becomes its own row: quantity is the run count Anzahl,
						' length is the remainder rounded to three decimals, article is the
						' zero-length rail. In the example that is Anzahl pieces of 0.96 m.
						r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, itSchiene.Anzahl, Math.Round(restlaenge, 3), anzRestSchiene, p_DachID))

					End If

					If anzSchiene > 0 Then
						' Whole stock rails are listed with length 1, and their count is
						' multiplied by the number of identical runs. In the example that is 2 *
						' Anzahl.
						r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, anzSchiene * itSchiene.Anzahl, 1, anzStangenStueck, p_DachID))

					End If

					' Only whole stock rails count toward the joint connectors added later.
					' Remainder pieces are left out of this count.
					gesAnzSchienen = gesAnzSchienen + (anzSchiene * itSchiene.Anzahl)
					'- Da es sich immer um zwei Schienen handelt - 08.10.2011
					gesAnzahlVerbinder = gesAnzahlVerbinder + (itSchiene.Anzahl * 2)

				End If

			Next


			'Keinen Verbinder anlegen, um die Stückzahl anzugeben.
			If gesAnzSchienen > 0 AndAlso benoetigterVerbinder <> "" Then
				' The connector article is looked up from the number returned by
				' getVerbinderZuSchienenTyp, and one connector is listed per whole stock rail
				' counted above.
				Dim verbinder As Global.IXRATEC.Artikel.Unterkonstruktion = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC(benoetigterVerbinder)
				If Not verbinder Is Nothing Then
					r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, gesAnzSchienen, 1, verbinder, p_DachID))
				End If
			End If


			' The end-connector number starts empty and is never changed, so this block adds
			' nothing unless that number is filled in.
			If gesAnzahlVerbinder > 0 AndAlso benoetigterEndVerbinder <> "" Then
				Dim EndVerbinder As Global.IXRATEC.Artikel.Unterkonstruktion = ModDatenbankIXRATEC.getDatabaseArtikelIXRATEC(benoetigterEndVerbinder)
				If Not EndVerbinder Is Nothing Then
					r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, gesAnzahlVerbinder, 1, EndVerbinder, p_DachID))
				End If
			End If

		End Sub

		''' <summary>
		''' Gibt den Verbinder als Artikel zurück, welche für den Schienentyp verwendet werden muss
		''' </summary>
		''' <param name="p_SchienenTyp"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Protected Function getVerbinderZuSchienenTyp(ByVal p_SchienenTyp As Global.IXRATEC.Typ.Schienentyp) As String

			'Fürs erste wird eine feste Verbindung vom Schienen- und Verbindertyp hergestellt.
			'Andererseits muss überschreitbar sein, weil Schienen variieren haben können.

			'Benötigter Verbinder - Vorbelegung
			Dim benoetigterVerbinder As String = ""

			' Compares the given rail type with the types looked up from the database for each
			' known rail. Only ITT_PUR_SCHIENE.L4520_mm yields the 120 mm joint connector. Every
			' other type, including unknown ones, yields an empty string, so getSchienen adds no
			' connector for them.
			Select Case p_SchienenTyp
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.I_SCHIENE.L4500_mm)
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.ITT_PUR_SCHIENE.L4520_mm)
					benoetigterVerbinder = THSchienentyp.I_STOSSVERBINDER.TH_120_mm
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.ITT_SCHIENE.L4000_mm)
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.ITT_SCHIENE.L4500_mm)
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.ITT_SCHIENE.L5200_mm)
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.I_SCHIENE.L3500_mm)
					benoetigterVerbinder = ""
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.ITT_SCHIENE_OPTIMIERT.L3450_mm)
					benoetigterVerbinder = ""
				Case ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp(THSchienentyp.ITT_SCHIENE_OPTIMIERT.L4500_mm)
					benoetigterVerbinder = ""
				Case Else
					benoetigterVerbinder = ""
			End Select

			Return benoetigterVerbinder

		End Function

		'Hakenmenge je Quadratmeter ausgeben

		Function getHakenProQm(ByVal p_MaterialArt As Galnelio.Typ.Materialart) As Decimal

			' The result stays 0 unless the hook exists, has a table for the material, and that
			' table has values.
			Dim summe As Double = 0

			'abhängig von der Werteanzahl wird die Summe gebildet 

			'Fürs erste müsste immer die Unterkonstruktion selbst angelegt sein. Zusätzlich müssen die Tabellen angelegt sein.

			If Not Me.Befestigungsmittel Is Nothing AndAlso Not Me.Befestigungsmittel(p_MaterialArt) Is Nothing AndAlso Not CType(Me.Befestigungsmittel(p_MaterialArt), Galnelio.Statik.StatikWerteTabelle).Werte Is Nothing Then

				If CType(Me.Befestigungsmittel(p_MaterialArt), Galnelio.Statik.StatikWerteTabelle).Werte.Count > 0 Then
					' The table is indexed by roof pitch, module height in portrait, wind pressure
					' and ground snow load. It is always looked up for portrait, whatever the
					' actual mounting.
					summe = CType(Me.Befestigungsmittel(p_MaterialArt), Galnelio.Statik.StatikWerteTabelle).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
				End If

			Else
				summe = 0
			End If

			Return CDec(summe)

		End Function

		'Prüft auf Endklemme und MittelKlemme

		Function gibtEsMittelUndEndKlemmen() As Boolean

			' The clamp lookups return Nothing only when the module is missing and return an empty
			' string otherwise. This check is therefore False only when Modul is Nothing.
			If Me.getEndKlemme(Me.Modul) Is Nothing OrElse Me.getMittelKlemme(Me.Modul) Is Nothing Then Return False

			Return True
		End Function

		''' <summary>
		''' Retourniert den Artikelnummer für die benötigte Endkemme für die Aufständerung.
		''' </summary>
		''' <param name="p_PVModul"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As String

			Dim endKlemmeArtikelnummer As String

			' A missing module gives Nothing. An unframed module gives an empty string. A framed
			' module gets a number chosen by its frame thickness.
			If p_PVModul Is Nothing Then
				Return Nothing
			End If

			endKlemmeArtikelnummer = ""

			If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then

				' Both branches map thickness the same way. 30 and 40 mm give ETX_25_mm. 35, 45
				' and 50 mm give ETX_35_mm. Any other thickness, such as 42 or 46 mm, gives an
				' empty string.
				If Me.EloxierteKlemmenVerwenden Then

					Select Case p_PVModul.Dicke_mm
						Case 30
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_25_mm
						Case 35
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_35_mm
						Case 40
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_25_mm
						Case 42
							endKlemmeArtikelnummer = ""
						Case 45
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_35_mm
						Case 46
							endKlemmeArtikelnummer = ""
						Case 50
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_35_mm
						Case Else
							endKlemmeArtikelnummer = ""
					End Select

				Else

					Select Case p_PVModul.Dicke_mm
						Case 30
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_25_mm
						Case 35
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_35_mm
						Case 40
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_25_mm
						Case 42
							endKlemmeArtikelnummer = ""
						Case 45
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_35_mm
						Case 46
							endKlemmeArtikelnummer = ""
						Case 50
							endKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETX_35_mm
						Case Else
							endKlemmeArtikelnummer = ""
					End Select

				End If

			Else
				Return ""
			End If

			Return endKlemmeArtikelnummer

		End Function


		''' <summary>
		''' Retourniert den Artikelnummer für die benötigte Mittelklemme für die Aufständerung.
		''' </summary>
		''' <param name="p_PVModul"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Overridable Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As String

			Dim mittelKlemmeArtikelnummer As String

			If p_PVModul Is Nothing Then
				Return Nothing
			End If

			mittelKlemmeArtikelnummer = ""

			If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then

				' The middle-clamp mapping is the same in both branches. 35 and 50 mm give
				' ETZ_35_mm. 40 and 45 mm give ETZ_25_mm. 30, 42, 46 mm and any other thickness
				' give an empty string. These constants are read from THEndklemme.
				If Me.EloxierteKlemmenVerwenden Then

					Select Case p_PVModul.Dicke_mm
						Case 30
							mittelKlemmeArtikelnummer = ""
						Case 35
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_35_mm
						Case 40
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_25_mm
						Case 42
							mittelKlemmeArtikelnummer = ""
						Case 45
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_25_mm
						Case 46
							mittelKlemmeArtikelnummer = ""
						Case 50
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_35_mm
						Case Else
							mittelKlemmeArtikelnummer = ""
					End Select

				Else

					Select Case p_PVModul.Dicke_mm
						Case 30
							mittelKlemmeArtikelnummer = ""
						Case 35
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_35_mm
						Case 40
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_25_mm
						Case 42
							mittelKlemmeArtikelnummer = ""
						Case 45
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_25_mm
						Case 46
							mittelKlemmeArtikelnummer = ""
						Case 50
							mittelKlemmeArtikelnummer = Global.IXRATEC.Typ.THEndklemme.ETZ_35_mm
						Case Else
							mittelKlemmeArtikelnummer = ""
					End Select

				End If

			Else
				Return ""
			End If

			Return mittelKlemmeArtikelnummer

		End Function

		Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
			'Return a null reference (Nothing in Visual Basic)
			Return Nothing
		End Function

		Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

			Try
				' An empty element carries no values. Reading it consumes the tag, and the object
				' keeps its current values.
				If reader.IsEmptyElement Then

					reader.ReadElementString()
					Return

				Else

					Dim typ As String
					typ = CType(reader.LocalName, String)

					' The element's own name is stored so that the loop stops at its matching end
					' tag. Child elements with other names cannot end it early.
					reader.ReadStartElement(typ)

					While Not (reader.LocalName = typ And reader.NodeType = System.Xml.XmlNodeType.EndElement)
						Select Case reader.NodeType

							Case System.Xml.XmlNodeType.Element
								' ReadXmlSelect consumes the elements it recognises. For any other
								' element the reader only moves one node forward, so the element's
								' content is walked node by node until the loop reaches the outer
								' end tag.
								If Not Me.ReadXmlSelect(reader) Then
									reader.Read()
								End If

							Case Else
								' If the input ends before the closing tag, reading stops and the
								' values read so far are kept.
								If Not reader.Read() Then
									Return
								End If
						End Select

					End While

					'Das EndElement lesen
					reader.ReadEndElement()

				End If


			Catch ex As Exception

				'Eine Fehler-Meldung anzeigen. Das Parsen aber bestmögich durchführen
				Console.WriteLine(ex.Message & "Fehler: " & ex.StackTrace)

			End Try
		End Sub

		''' <summary>
		''' Liest die Attribute der Basisklasse (diese Klasse) aus dem angegeben XML-Reader heraus.
		''' </summary>
		''' <param name="p_reader"></param>
		''' <remarks></remarks>
		Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
			' Returns True when it consumed the current element and False to let ReadXml move past
			' it. Derived classes can handle their own elements and call this method for the base
			' ones.
			Dim Typ As Type = Nothing

			Select Case p_reader.LocalName

				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_BEFESTIGUNGSMITTEL
					Dim assemblyQualifiedName As String = CStr(p_reader.GetAttribute(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ATTRIBUT_TYP))
					' The hook class is taken from the Typ attribute that WriteXml stores as an
					' assembly-qualified name. If the name does not resolve, the whole element is
					' skipped and the hook stays as it was.
					Typ = Type.GetType(assemblyQualifiedName)
					If Typ Is Nothing Then
						System.Diagnostics.Trace.TraceError(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ATTRIBUT_TYP & " = " & assemblyQualifiedName)
						p_reader.Skip()
						Return True
					ElseIf Not GetType(Global.IXRATEC.Artikel.Haken).IsAssignableFrom(Typ) Then
						System.Diagnostics.Trace.TraceError(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ATTRIBUT_TYP & " = " & assemblyQualifiedName)
						' A resolvable type that is not a Haken raises an exception. ReadXml
						' catches it, so reading ends at that point.
						Throw New InvalidCastException(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ATTRIBUT_TYP & " = " & assemblyQualifiedName)
					End If
					' The hook is created through its parameterless constructor and then reads its
					' own content from the element.
					Dim newBef As Global.IXRATEC.Artikel.Haken = CType(Typ.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.IXRATEC.Artikel.Haken)
					Me.Befestigungsmittel = newBef
					Me.Befestigungsmittel.ReadXml(p_reader)
				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_MODUL
					' A plain PVModul is always created. The Typ attribute that WriteXml writes
					' for the module is not consulted here.
					Dim newModul As Galnelio.Artikel.PVModul = CType(GetType(Galnelio.Artikel.PVModul).InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
					Me.Modul = newModul
					Me.Modul.ReadXml(p_reader)
				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
					Dim text As String
					text = CStr(p_reader.ReadElementString)
					' A decimal comma is turned into a point first, because XmlConvert accepts
					' only the invariant point. So "0,65" reads as 0.65.
					Me.SchneelastAmBoden_kN_pro_m2 = System.Xml.XmlConvert.ToDecimal(text.Replace(",", "."))
				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
					Dim text As String
					text = CStr(p_reader.ReadElementString)
					Me.Winddruck_kN_pro_m2 = System.Xml.XmlConvert.ToDecimal(text.Replace(",", "."))
				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_NEIGUNG_GRAD
					Me.Dachneigung_Grad = System.Xml.XmlConvert.ToDecimal(CStr(p_reader.ReadElementString).Replace(",", "."))
				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN
					' XmlConvert.ToBoolean accepts "true", "false", "1" and "0", and fails on
					' anything else.
					Me.m_EloxierteKlemmenVerwenden = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_HOLZSCHRAUBE
					Me.Holzschraube = New Global.IXRATEC.Artikel.Schraube
					Me.Holzschraube.ReadXml(p_reader)
				Case Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV
					Me.HolzschraubeAktiv = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
				Case Else

					Return False
			End Select

			Return True

		End Function

		Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
			' Numbers are written with XmlConvert, which uses the invariant format, so
			' ReadXmlSelect reads them back without relying on the comma replacement.
			writer.WriteElementString(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, System.Xml.XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
			writer.WriteElementString(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, System.Xml.XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
			writer.WriteElementString(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_NEIGUNG_GRAD, System.Xml.XmlConvert.ToString(Me.Dachneigung_Grad))

			If Me.Befestigungsmittel IsNot Nothing Then
				writer.WriteStartElement(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
				' The runtime type name of the hook lets ReadXmlSelect recreate the same hook
				' subclass.
				writer.WriteAttributeString(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ATTRIBUT_TYP, Me.Befestigungsmittel.GetType.AssemblyQualifiedName)
				Me.Befestigungsmittel.WriteXml(writer)
				writer.WriteEndElement()
			End If

			If Me.Modul IsNot Nothing Then
				writer.WriteStartElement(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_MODUL)
				writer.WriteAttributeString(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ATTRIBUT_TYP, Me.Modul.GetType.AssemblyQualifiedName)
				Me.Modul.WriteXml(writer)
				writer.WriteEndElement()
			End If

			writer.WriteElementString(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN, System.Xml.XmlConvert.ToString(Me.m_EloxierteKlemmenVerwenden))

			If Me.Holzschraube IsNot Nothing Then
				writer.WriteStartElement(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_HOLZSCHRAUBE)
				Me.Holzschraube.WriteXml(writer)
				writer.WriteEndElement()
			End If

			writer.WriteElementString(Gestellsystem.IXRATEC.BasisGestellIXRATEC.c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV, System.Xml.XmlConvert.ToString(Me.m_HolzschraubeAktiv))

		End Sub

		Public Overrides Function Equals(ByVal other As Object) As Boolean Implements System.IEquatable(Of Object).Equals
			' Forwards to the shared overload, so both forms compare in the same way.
			Return BasisGestellIXRATEC.Equals(Me, other)
		End Function

		Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

			If p1 Is p2 Then
				Return True
			End If
			If p1 Is Nothing Then
				Return False
			End If
			If p2 Is Nothing Then
				Return False
			End If

			' The runtime types must match exactly, so two different derived racks with equal
			' values are not equal.
			If Not p1.GetType.Equals(p2.GetType) Then
				Return False
			End If

			' Objects of the same type that are not racks are treated as equal here.
			If Not TypeOf p1 Is BasisGestellIXRATEC Then
				Return True
			End If

			Dim gestell1 As BasisGestellIXRATEC = CType(p1, BasisGestellIXRATEC)
			Dim gestell2 As BasisGestellIXRATEC = CType(p2, BasisGestellIXRATEC)

			'Benötigten Eigenschaften vergleichen
			If gestell1.Befestigungsmittel Is Nothing AndAlso Not gestell2.Befestigungsmittel Is Nothing Then
				Return False
			End If
			If Not gestell1.Befestigungsmittel Is Nothing AndAlso gestell2.Befestigungsmittel Is Nothing Then
				Return False
			End If
			If Not gestell1.Befestigungsmittel Is Nothing AndAlso Not gestell2.Befestigungsmittel Is Nothing Then
				If Not Galnelio.Artikel.Haken.Equals(gestell1.Befestigungsmittel, gestell2.Befestigungsmittel) Then
					Return False
				End If
			End If


			If gestell1.Modul Is Nothing AndAlso Not gestell2.Modul Is Nothing Then
				Return False
			End If
			If Not gestell1.Modul Is Nothing AndAlso gestell2.Modul Is Nothing Then
				Return False
			End If
			If Not gestell1.Modul Is Nothing AndAlso Not gestell2.Modul Is Nothing Then
				If Not gestell1.Modul.Equals(gestell2.Modul) Then
					Return False
				End If
			End If

			If gestell1.Winddruck_kN_pro_m2 <> gestell2.Winddruck_kN_pro_m2 Then
				Return False
			End If

			If gestell1.SchneelastAmBoden_kN_pro_m2 <> gestell2.SchneelastAmBoden_kN_pro_m2 Then
				Return False
			End If

			' The screws are compared with the <> operator of the Schraube type.
			If gestell1.Holzschraube <> gestell2.Holzschraube Then
				Return False
			End If

			If gestell1.HolzschraubeAktiv <> gestell2.HolzschraubeAktiv Then
				Return False
			End If

			' The pitch is the last value compared, so two racks are equal only if every value
			' checked above matches and the pitch matches as well.
			Return gestell1.Dachneigung_Grad = gestell2.Dachneigung_Grad

		End Function

		Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
			' The base rack places no modules. Derived racks override this method to do the
			' placing.
			Return False
		End Function

		Public Overridable Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul
			' Adding modules in a direction is also left to derived racks. The base returns False.
			Return False
		End Function

	End Class

End Namespace
