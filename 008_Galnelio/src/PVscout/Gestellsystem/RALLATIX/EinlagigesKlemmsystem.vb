' Models a single-layer clamp mounting system: on top of the base rack settings it holds a rail
' type, roof construction, clamp system and a trapezoid flag, and derives module gaps, mounting
' orientations, cantilever length and maximum fastening spacing from them. Clamps and screws are
' looked up in the RALLATIX article database for the current module, and most spacing values fall
' back to 0.03 m when no middle or end clamp fits. getStueckliste turns a roof drawing's demand
' list into rail, connector, clamp, screw and holder line items appended to the base list.
' ReadXmlSelect and WriteXml use the same element names, so written state can be read back.
Imports System.Xml
Imports RALLATIX.Typ
Imports RALLATIX.Artikel

Namespace PVscout.Gestellsystem.RALLATIX

	Partial Public Class EinlagigesKlemmsystem
		Inherits BasisGestellRallaTix
		Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem

		' Name of the XML element the fastening type is read from, in the load warning; holds its own name.
		Private Const gk_XmlElement As String = "gk_XmlElement"

	    Public Sub New()
	        MyBase.New()
	    End Sub

	    Public Sub New(ByVal p_Befestigungsmittel As Global.RALLATIX.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Schienentyp As Global.RALLATIX.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Klemmsystem As Global.RALLATIX.Typ.Klemmsystem, ByVal p_HammerkopfSchraubeZwischenBFMundSchiene As Boolean, ByVal p_TrapezAktiv As Boolean)
	        ' Fastening, module, loads, pitch, anodised-clamp and hammer-head-screw settings go to
	        ' the base constructor; only the four fields declared here are set locally.
	        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_HammerkopfSchraubeZwischenBFMundSchiene)
	        m_Schienentyp = p_Schienentyp
	        m_Dachkonstruktion = p_Dachkonstruktion
	        m_Klemmsystem = p_Klemmsystem
	        m_TrapezAktiv = p_TrapezAktiv
	    End Sub

	    Public Sub New(ByVal p_Vorlage As EinlagigesKlemmsystem)
	        ' The template's fastening is cast to Haken, so a template whose Befestigungsmittel is
	        ' another type throws here. The local fields are assigned from the template, not
	        ' cloned, so the copy and the template share the same Schienentyp, Dachkonstruktion
	        ' and Klemmsystem objects.
	        MyBase.New(CType(p_Vorlage.Befestigungsmittel, Global.RALLATIX.Artikel.Haken), p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.EloxierteKlemmenVerwenden, p_Vorlage.HammerkopfSchraubeZwischenBFMundSchiene)
	        m_Schienentyp = p_Vorlage.m_Schienentyp
	        m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
	        m_Klemmsystem = p_Vorlage.m_Klemmsystem
	        m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
	    End Sub


#Region "Boilerplate"

		Private Shared c_ENDKLEMMABSTAND_M As Decimal
		Private Shared c_MITTELKLEMMASTAND_M As Decimal
		Private Shared c_TOLERANZ_M As Decimal
		Private Shared c_MIN_SCHIENENLAENGE_M As Decimal
		Private Shared c_MAX_SCHIENENLAENGE_M As Decimal
		Private Shared c_SCHIENENBREITEEINDIMENSIONAL As Decimal

		Shared Sub New()
			c_ENDKLEMMABSTAND_M = 0.03
			c_MITTELKLEMMASTAND_M = 0.03
			c_TOLERANZ_M = 0
			c_MIN_SCHIENENLAENGE_M = 0.3
			c_MAX_SCHIENENLAENGE_M = 20
			c_SCHIENENBREITEEINDIMENSIONAL = 0.1
		End Sub


#End Region

		Private m_Schienentyp As Schienentyp
		Private m_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
		Private m_Klemmsystem As Klemmsystem
		Private m_TrapezAktiv As Boolean

		Public Property Schienentyp() As Schienentyp
			Get
				Return m_Schienentyp
			End Get
			Set(value As Schienentyp)
				m_Schienentyp = value
			End Set
		End Property

		Public Property Dachkonstruktion() As Galnelio.Typ.Dachkonstruktion
			Get
				Return m_Dachkonstruktion
			End Get
			Set(value As Galnelio.Typ.Dachkonstruktion)
				m_Dachkonstruktion = value
			End Set
		End Property

		Public Property Klemmsystem() As Klemmsystem
			Get
				Return m_Klemmsystem
			End Get
			Set(value As Klemmsystem)
				m_Klemmsystem = value
			End Set
		End Property

		Public Property TrapezAktiv() As Boolean
			Get
				Return m_TrapezAktiv
			End Get
			Set(value As Boolean)
				m_TrapezAktiv = value
			End Set
		End Property

#Region "Properties"

		Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
			Get
				Select Case True
					' Select Case True takes the first matching case: a trapezoid roof with
					' fastening directly on the roof covering allows portrait mounting whatever
					' the construction; otherwise only a rafter roof does.
					Case Me.TrapezAktiv = True AndAlso Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung = True
						Return True
					Case p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
						Return True
					Case Else
						Return False
				End Select
			End Get
		End Property


		''' <summary>
		''' The gap comes from the middle clamp only on a rafter roof (for example
		''' AbstandPVModule_mm = 20 gives 0.02 m); other constructions use a flat 0.01 m, and 0.03 m
		''' is used when no middle clamp fits the module. p_Hochkant does not change the result.
		''' </summary>
		Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
			Get
				If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return 0.03
				If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
					Return Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm / 1000
				End If
				Return 0.01
			End Get
		End Property

		Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
			Get
				Return New Drawing.SizeF(CType(Me.MaximaleSchienenlaenge_m, Single), CType(Me.MaximaleSchienenlaenge_m, Single))
			End Get
		End Property


		Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
			Get
				Return New Drawing.SizeF(0, 0)
			End Get
		End Property

		Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
			Get
				Select Case True
					' Mirrors HochkantmontageMoeglich: the trapezoid case is checked first and
					' forbids landscape mounting even on a purlin roof; otherwise only a purlin
					' roof allows it.
					Case Me.TrapezAktiv = True AndAlso Me.Befestigungsmittel.istBefestigungDirektAufDacheindeckung = True
						Return False
					Case p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
						Return True
					Case Else
						Return False
				End Select
			End Get
		End Property


		''' <summary>
		''' The reverse of HorizontalAbstand_m: a rafter roof gets a flat 0.01 m, other
		''' constructions take the middle clamp gap plus 2 mm, so a 20 mm gap gives (20 + 2) * 0.001
		''' = 0.022 m.
		''' </summary>
		Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
			Get
				If Me.getMittelKlemme(Me.Modul) Is Nothing Then Return 0.03
				If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
					Return 0.01
				End If
				Return CType(Me.getMittelKlemme(Me.Modul).AbstandPVModule_mm + 2, Decimal) * 0.001
			End Get
		End Property


		Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.EndklemmAbstand_m
			Get
				If Me.getEndKlemme(Me.Modul) Is Nothing Then Return 0.03
				' Converts the end clamp's gap from millimetres, so 15 mm becomes 0.015 m; 0.03 m
				' is used when no end clamp fits.
				Return Me.getEndKlemme(Me.Modul).AbstandPVModule_mm / 1000
			End Get
		End Property

		Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.HakenProQm
			Get
				Return Me.getHakenProQm
			End Get
		End Property

		Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
			Get
				' Orientation follows the roof construction: only a purlin roof counts as
				' landscape, and rafter roofs and every other value count as portrait. The
				' cantilever is then 30 % of the module width for that orientation.
				Dim Hochkant As Boolean = CType(False, Boolean)
				Select Case CType(Me.Dachkonstruktion, Galnelio.Typ.Dachkonstruktion)
					Case Galnelio.Typ.Dachkonstruktion.SPARRENDACH
						Hochkant = True
					Case Galnelio.Typ.Dachkonstruktion.PFETTENDACH
						Hochkant = False
					Case Else
						Hochkant = True
				End Select
				Return CType(Me.getAuskragung_m(Hochkant), Decimal)
			End Get
		End Property

		Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
			Get
				' Looks up the table value for roof pitch, module height in the chosen
				' orientation, wind pressure and ground snow load, reached through Schienentyp
				' with the deflection setting as argument; negative table values are raised to 0.
				Dim st As Decimal = (Me.Schienentyp(Me.ist1zu100Durchbiegung).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2))
				Return Math.Max(st, 0)
			End Get
		End Property
		Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
			Get
				' Delegates to the single-argument overload, so the maximum substructure distance
				' and its direction do not affect the result.
				Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
			End Get
		End Property

		Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
			Get
				Return CType(20, Decimal)
			End Get
		End Property

		Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
			Get
				Return CType(0.1, Decimal)
			End Get
		End Property

		Public ReadOnly Property Toleranz_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.Toleranz_m
			Get
				Return CType(0, Decimal)
			End Get
		End Property


#End Region

#Region "Klemmen bezogen"

		Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
			Get
				' A new KlemmenEinlagig instance is created on every access, so callers do not
				' share one module field object.
				Return New Global.RALLATIX.Modulfeld.KlemmenEinlagig
			End Get
		End Property


		Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean
			' True only when both an end and a middle clamp fit the current module.
			If Me.getEndKlemme(Me.Modul) Is Nothing OrElse _
			   Me.getMittelKlemme(Me.Modul) Is Nothing _
			Then Return False
			Return True
		End Function

		Public Overrides Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme
			' Modules whose frame is not RAHMEN get a fixed article chosen by Klemmsystem, with
			' the LAMINAT_STD article also used for any other clamp system; the database search
			' below is reached only for framed modules.
			If Not Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) Then
				Select Case True
					Case Me.Klemmsystem = Klemmsystem.LAMINAT_STD
						Return CType(ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX(338566), Klemme)
					Case Me.Klemmsystem = Klemmsystem.LAMINAT_PRO
						Return CType(ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX(338598), Klemme)
				End Select
				Return CType(ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX(338566), Klemme)
			End If

			' Returns the first database clamp, in database order, that is an end clamp, accepts
			' the module thickness within its minimum and maximum, and matches the anodised
			' setting. Nothing comes back when none matches, which callers turn into 0.03 m gaps
			' or skipped line items.
			For Each EndKlemme As Klemme In ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX()
				Select Case True
					Case Not Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN)
						Continue For
					Case Not Galnelio.Typ.KlemmenArt.Equals(EndKlemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME)
						Continue For
					Case p_PVModul.Dicke_mm > EndKlemme.MaxModulDicke_mm
						Continue For
					Case p_PVModul.Dicke_mm < EndKlemme.MinModulDicke_mm
						Continue For
					Case Me.EloxierteKlemmenVerwenden <> EndKlemme.Eloxiert
						Continue For
				End Select
				Return EndKlemme
			Next

			Return Nothing
		End Function
		Public Overrides Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme
			' Same fixed-article rule for unframed modules as getEndKlemme, with the middle clamp
			' articles and LAMINAT_STD again as the default.
			If Not Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN) Then
				Select Case True
					Case Me.Klemmsystem = Klemmsystem.LAMINAT_STD
						Return CType(ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX(338630), Klemme)
					Case Me.Klemmsystem = Klemmsystem.LAMINAT_PRO
						Return CType(ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX(338662), Klemme)
				End Select
				Return CType(ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX(338630), Klemme)
			End If

			' First database clamp that is a middle clamp, whose thickness range holds the module
			' thickness and whose anodised flag matches; Nothing when none qualifies.
			For Each Mittelklemme As Klemme In ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX()
				Select Case True
					Case Not Galnelio.Typ.KlemmenArt.Equals(Mittelklemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME)
						Continue For
					Case p_PVModul.Dicke_mm > Mittelklemme.MaxModulDicke_mm
						Continue For
					Case Mittelklemme.MinModulDicke_mm > p_PVModul.Dicke_mm
						Continue For
					Case Me.EloxierteKlemmenVerwenden <> Mittelklemme.Eloxiert
						Continue For
					Case Not Galnelio.Typ.PVModulrahmen.Equals(p_PVModul.ModulRahmen, Galnelio.Typ.PVModulrahmen.RAHMEN)
						Continue For
				End Select
				Return Mittelklemme
			Next

			Return Nothing
		End Function

		Protected Function getSchraubeFuerEndklemme() As Schraube
			' Both laminate clamp systems use fixed screw articles; every other system gets the
			' article number Schraube chooses for end clamps.
			If Me.Klemmsystem = Klemmsystem.LAMINAT_STD Then Return CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(334206), Schraube)
			If Me.Klemmsystem = Klemmsystem.LAMINAT_PRO Then Return CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(338694), Schraube)
			Return CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Schraube.getArtNrSchraubeFuerEndklemme), Schraube)
		End Function

		Protected Function getSchraubeFuerMittelklemme(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_SchienenTyp As Schienentyp) As Schraube
			Select Case True
				' A missing module or rail type yields Nothing before the clamp system is checked,
				' so even laminate systems need both arguments here.
				Case p_PVModul Is Nothing
					Return Nothing
				Case p_SchienenTyp Is Nothing
					Return Nothing
				Case Me.Klemmsystem = Klemmsystem.LAMINAT_STD
					Return CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(334206), Schraube)
				Case Me.Klemmsystem = Klemmsystem.LAMINAT_PRO
					Return CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(338694), Schraube)
			End Select
			' For other clamp systems the screw depends on the module and on whether the rail type
			' needs a slot nut.
			Return CType(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX(Schraube.getArtNrSchraubeFuerMittelklemme(p_PVModul, Me.wirdNuteSteinBenoetigt(p_SchienenTyp))), Schraube)
		End Function

#End Region

		Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
			' Starts from the base class list and only appends to it; the argument must be a
			' Dachzeichnung, and without a demand list the base list is returned unchanged.
			Dim Liste As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
			Dim ZO As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
			Dim BL As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = ZO.BedarfsListe
			If BL Is Nothing Then Return Liste

			' Only the first rail returned for the rail type is used for cutting; when none is
			' found no rails are listed and AnzahlVerbinder stays 0, so connectors are skipped
			' too.
			Dim alleVerbinder As List(Of Schiene) = ModDatenbankRALLATIX.PassendeSchienenAusDB(Me.Schienentyp)

			Dim AnzahlVerbinder As Integer = 0
			Select Case True
				Case alleVerbinder.Count > 0
					Dim Schiene As Schiene = alleVerbinder(0)
					Dim AnzahlSchienen As Integer = 0
					Dim ListReststuecke_m As New List(Of Decimal)
					Dim Schienenlaenge_m As Double = CType(Schiene.SchienenLaenge_mm / 1000, Double)
					Dim Restlaenge_m As Decimal
					Dim AnzahlSchienenProItem As Integer

					Dim fAnzahlSchienenProReihe As Double
					Dim ganzeSchienen As Integer

					For Each BedarfsItem As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In BL.ListeQuerMontageSchienen
						AnzahlSchienenProItem = 0
						' Each of the item's Anzahl rows repeats the same calculation. The
						' Verpackungseinheit divided by 1000 is measured in whole rail lengths:
						' with 5 and a 2.4 m rail, Floor gives 2, the 0.2 m left over is kept as
						' an offcut and 2 connectors are counted. With 4.8 the remainder is 0,
						' nothing is kept and 2 - 1 = 1 connector is counted.
						For i = BedarfsItem.Anzahl To 1 Step -1
							fAnzahlSchienenProReihe = BedarfsItem.Verpackungseinheit / 1000
							ganzeSchienen = Math.Floor(fAnzahlSchienenProReihe / Schienenlaenge_m)
							Restlaenge_m = fAnzahlSchienenProReihe - (ganzeSchienen * Schienenlaenge_m)
							If Restlaenge_m > 0 Then
								ListReststuecke_m.Add(Restlaenge_m)
								AnzahlVerbinder += ganzeSchienen
							Else
								AnzahlVerbinder += ganzeSchienen - 1
							End If
							AnzahlSchienenProItem += ganzeSchienen
						Next
						AnzahlSchienen += AnzahlSchienenProItem
					Next


					' The collected offcuts are turned into extra whole rails by
					' getAnzahlSchienenAusReststuecken, and these are added to the full rails
					' before the single rail line item is written.
					Dim AnzahlSchienenausReststuecke As Integer = Me.getAnzahlSchienenAusReststuecken(CType(Schienenlaenge_m, Decimal), ListReststuecke_m)

					AnzahlSchienen += AnzahlSchienenausReststuecke

					Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlSchienen, 1, Schiene, ZO.ID))
			End Select


			Dim Verbinder As Unterkonstruktion = getVerbinder(Me.Schienentyp)
			' Connectors and their M6x22 screws are listed only when at least one joint was
			' counted and a connector exists for the rail type; the screw count is derived from
			' the connector count.
			If AnzahlVerbinder > 0 AndAlso Verbinder IsNot Nothing Then
				Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlVerbinder, 1, Verbinder, ZO.ID))
				Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, getAnzahlM6x22SchraubenFuerVerbinder(Me.Schienentyp, AnzahlVerbinder), 1, getM6x22SchraubenFuerVerbinder, ZO.ID))
			End If


			' Clamp counts come straight from the demand list, and each clamp or screw line is
			' skipped when its article lookup returns Nothing.
			Dim AnzahlEnd As Integer = BL.AnzahlEndklemmen_St
			Dim AnzahlMittel As Integer = BL.AnzahlMittelklemmen_St


			If AnzahlEnd > 0 Then
				Dim Endklemme As Klemme = Me.getEndKlemme(Me.Modul)
				If Endklemme IsNot Nothing Then _
					Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlEnd, 1, Endklemme, ZO.ID))
				Dim Schraube As Schraube = Me.getSchraubeFuerEndklemme
				If Schraube IsNot Nothing Then _
					Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlEnd, 1, Schraube, ZO.ID))
			End If

			If AnzahlMittel > 0 Then
				Dim Mittelklemme As Klemme = Me.getMittelKlemme(Me.Modul)
				If Mittelklemme IsNot Nothing Then _
					Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittel, 1, Mittelklemme, ZO.ID))
				Dim Schraube As Schraube = Me.getSchraubeFuerMittelklemme(Me.Modul, Me.Schienentyp)
				If Schraube IsNot Nothing Then _
					Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittel, 1, Schraube, ZO.ID))
			End If

			' One slot nut per clamp when the rail type needs one, otherwise one screw of a fixed
			' article per clamp; the quantity is the end and middle clamp total, for example 4 +
			' 10 = 14.
			If AnzahlMittel + AnzahlEnd > 0 Then
				If Me.wirdNuteSteinBenoetigt(Me.Schienentyp) Then
					Dim Nutenstein As Unterkonstruktion = ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX("1007503")
					If Nutenstein IsNot Nothing Then _
						Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CInt(AnzahlMittel + AnzahlEnd), 1, Nutenstein, ZO.ID))
				Else
					Dim Schraube As Schraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX("8000946")
					If Schraube IsNot Nothing Then _
						Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CInt(AnzahlMittel + AnzahlEnd), 1, Schraube, ZO.ID))

				End If
			End If

			' With a slide-in holder fastening, two holders and two screws are listed per rail
			' row, so demand items with Anzahl 2 and 1 give 3 rows and 6 of each.
			If istBfmEinschubhalter Then
				Dim SchieneAnzahl As Integer = 0
				For Each Item In BL.ListeQuerMontageSchienen
					SchieneAnzahl += Item.Anzahl
				Next
				Dim Halter As Unterkonstruktion = ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX("1007462")
				If Halter IsNot Nothing Then _
					Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, SchieneAnzahl * 2, 1, Halter, ZO.ID))

				Dim Schraube As Schraube = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX("1018649")
				If Schraube IsNot Nothing Then _
					Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, SchieneAnzahl * 2, 1, Schraube, ZO.ID))
			End If
			Return Liste
		End Function

#Region "Auskragung"

		Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double 'Erweiterung Auskragung
			' The cantilever is 30 % of the module width for the given orientation, so a 1.0 m
			' width gives 0.3 m.
			Dim panelheight As Double = Convert.ToDouble(Me.getModulBreite_m(p_Hochkant))
			Dim dhAuskr = panelheight * 0.3
			Return dhAuskr
		End Function
#End Region

#Region "Operators"

#End Region


#Region "Boilerplate"

		Public Overrides Function Copy() As Object
			Return New EinlagigesKlemmsystem(Me)
		End Function

		Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
			' Dispatches on the element's local name and returns True once this class has handled
			' it; unknown names go to the base class.
			Select Case p_reader.LocalName
				Case "Dachkonstruktion"
					Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
					Me.Dachkonstruktion.ReadXml(p_reader)

				Case "Klemmsystem"
					Me.Klemmsystem = New Klemmsystem
					Me.Klemmsystem.ReadXml(p_reader)

				Case "Befestigungsmittel"
					' The Befestigungsmittel element holds the rail type, with its type name in
					' the Type attribute as written by WriteXml. An unknown type is traced and the
					' element skipped while loading continues; a type that is not a Schienentyp is
					' traced and raises InvalidCastException.
					Dim BFM As String = p_reader.GetAttribute("Type")
					Dim BFMType As Type = Type.GetType(BFM)

					If BFMType Is Nothing Then
						Trace.TraceError(gk_XmlElement & ": " & BFM & " - ")
						p_reader.Skip()
						Return True
					ElseIf Not GetType(Global.RALLATIX.Typ.Schienentyp).IsAssignableFrom(BFMType) Then
						Trace.TraceError(gk_XmlElement & ": " & BFM & " - ")
						Throw New InvalidCastException(BFM)
					End If

					' The rail type is built by reflection through its parameterless constructor
					' and then reads its own content from the reader.
					Me.Schienentyp = CType(BFMType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
					Me.Schienentyp.ReadXml(p_reader)

				Case "TrapezAufdach"
					' ReadElementString consumes the whole element, and XmlConvert expects an XML
					' Schema boolean such as true or false.
					Me.m_TrapezAktiv = XmlConvert.ToBoolean(p_reader.ReadElementString)

				Case Else
					Return MyBase.ReadXmlSelect(p_reader)
			End Select
			Return True
		End Function


		Public Overrides Sub WriteXml(writer As XmlWriter)
			' Base state is written first; rail type, roof construction and clamp system are
			' written only when set, while TrapezAufdach is always written.
			MyBase.WriteXml(writer)

			If Me.Schienentyp IsNot Nothing Then
				writer.WriteStartElement("Befestigungsmittel")
				' The assembly-qualified name is written so that Type.GetType in ReadXmlSelect can
				' resolve the rail type again.
				writer.WriteAttributeString("Type", Me.Schienentyp.GetType.AssemblyQualifiedName)
				Me.Schienentyp.WriteXml(writer)
				writer.WriteEndElement()
			End If
			If Me.Dachkonstruktion IsNot Nothing Then
				writer.WriteStartElement("Dachkonstruktion")
				Me.Dachkonstruktion.WriteXml(writer)
				writer.WriteEndElement()
			End If
			If Me.Klemmsystem IsNot Nothing Then
				writer.WriteStartElement("Klemmsystem")
				Me.Klemmsystem.WriteXml(writer)
				writer.WriteEndElement()
			End If
			writer.WriteElementString("TrapezAufdach", XmlConvert.ToString(Me.m_TrapezAktiv))
		End Sub

		Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
			' The base comparison runs first, and any difference there decides the result before
			' the fields declared here are compared one by one.
			If BasisGestellRallaTix.Equals(p1, p2) = False Then Return False
			If Not TypeOf p1 Is EinlagigesKlemmsystem Then Return True
			Dim b1 As EinlagigesKlemmsystem = DirectCast(p1, EinlagigesKlemmsystem)
			Dim b2 As EinlagigesKlemmsystem = CType(p2, EinlagigesKlemmsystem)
			If Global.RALLATIX.Typ.Schienentyp.Equals(b1.Schienentyp, b2.Schienentyp) = False Then Return False
			If Galnelio.Typ.Base.Equals(b1.Dachkonstruktion, b2.Dachkonstruktion) = False Then Return False
			If Global.RALLATIX.Typ.Klemmsystem.Equals(b1.Klemmsystem, b2.Klemmsystem) = False Then Return False
			If b1.TrapezAktiv <> b2.TrapezAktiv Then Return False
			Return True
		End Function

		Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
			' Instance equality delegates to the shared comparison with this object as the first
			' argument.
			Return EinlagigesKlemmsystem.Equals(Me, obj)
		End Function
#End Region

	End Class


End Namespace
