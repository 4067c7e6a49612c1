' Holds the settings shared by the mounting systems built on this class: the fastener, the module,
' wind and snow loads, roof pitch, the wood screw option, the jedeXteDk count and the Bautenschutz
' item. From these it derives module dimensions by orientation and builds bill-of-materials lists
' from a roof drawing's requirement list. Clamps and screws are looked up through
' ModDatenbankMiveTro. The protected getSchienen turns rail requirements into whole stock rods and
' passes the leftover pieces to getAnzahlSchienenAusReststuecken for packing. ReadXml walks the
' child elements and hands each one to the overridable ReadXmlSelect, and WriteXml writes the same
' element names back out. Derived classes supply the geometry limits, Copy and module placement.
Imports System.Xml
Imports System.Xml.Serialization

Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem

Imports MiveTro.Artikel
Imports MiveTro.Typ

Namespace PVscout.Gestellsystem.MiveTro
	'Basisklasse für alle MiveTro - Gestellkomponenten
	Public MustInherit Class BasisGestellMiveTro
		Implements IGestellsystem, IEquatable(Of Object)

	    ''' <summary>
	    ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
	    ''' </summary>
	    Protected Sub New()
	    End Sub

	    ''' <summary>
	    ''' Kopie: alle Werte der Basis aus der Vorlage.
	    ''' </summary>
	    Protected Sub New(ByVal p_Vorlage As BasisGestellMiveTro)
	        ' Chains to the full constructor with every value of the template, so a copy takes the
	        ' same fastener, module, screw and Bautenschutz objects the template holds.
	        Me.New(p_Vorlage.Befestigungsmittel, p_Vorlage.Modul, p_Vorlage.Winddruck_kN_pro_m2, p_Vorlage.SchneelastAmBoden_kN_pro_m2, p_Vorlage.Dachneigung_Grad, p_Vorlage.EloxierteKlemmenVerwenden, p_Vorlage.Holzschraube, p_Vorlage.HolzschraubeAktiv, p_Vorlage.jedeXteDk, p_Vorlage.Bautenschutz)
	    End Sub

		'Tags für die XML - Serialisation
		Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL As String = "Befestigungsmittel"
		''' <summary>
		''' Element names shared by WriteXml and ReadXmlSelect; renaming one breaks reading of files
		''' written with the other name.
		''' </summary>
		Protected Const c_XML_ELEMENT_MODUL As String = "Modul"
		Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 As String = "Winddruck_kN_pro_m2"
		Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 As String = "SchneelastAmBoden_kN_pro_m2"
		Protected Const c_XML_ELEMENT_NEIGUNG_GRAD As String = "Neigung_Grad"
		Protected Const c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN As String = "EloxierteKlemmenVerwenden"
		Protected Const c_XML_ELEMENT_HOLZSCHRAUBE As String = "Holzschraube"
		Protected Const c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV As String = "HolzschraubeAktiv"
		Protected Const c_XML_ELEMENT_GESTELLBELEGUNG As String = "Gestellbelegung"
		Protected Const c_XML_ELEMENT_BAUTENSCHUTZ As String = "Bautenschutz"
		''' <summary>
		''' Attribute holding the assembly-qualified type name that ReadXmlSelect resolves with
		''' Type.GetType to create the fastener instance.
		''' </summary>
		Protected Const c_XML_ATTRIBUT_TYP As String = "Typ"
		' The attribute that carries a part's assembly-qualified type name, as c_XML_ATTRIBUT_TYP does for the fastener.
		Protected Const XML_TYP_KLASSENNAME_KOMPLETT As String = "Typ"

		'Geometrie - Konstanten
		Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D 'ca. 10 cm
		''' <summary>
		''' Same value as the literal 0.1F returned by Befestigungsmittelabmessung_m.
		''' </summary>
		Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D 'ca. 10 cm

		''' <summary>
		''' Returned for both the horizontal and the vertical minimum fastener distance.
		''' </summary>
		Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

		''' <summary>
		''' Backing fields; every one is set through its property by the full constructor and read
		''' back by WriteXml and Equals.
		''' </summary>
		Private m_Befestigungsmittel As Galnelio.Artikel.Haken
		Private m_Modul As Galnelio.Artikel.PVModul
		Private m_Winddruck_kN_pro_m2 As Decimal
		Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
		Private m_Dachneigung_Grad As Decimal
		Private m_EloxierteKlemmenVerwenden As Boolean
		Private m_Holzschraube As Schraube
		Private m_HolzschraubeAktiv As Boolean
		Private m_jedeXteDk As Integer
		Private m_Bautenschutz As Bautenschutz

		''' <summary>
		''' Orientation rules, spacings, field size limits and the module field are supplied by each
		''' derived system.
		''' </summary>
		Public MustOverride ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean _
		Implements IGestellsystem.HochkantmontageMoeglich
		Public MustOverride ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m
		Public MustOverride ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean _
		Implements IGestellsystem.QuermontageMoeglich
		Public MustOverride ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m
		Public MustOverride ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF _
		Implements IGestellsystem.MaximaleFelddimension_m
		Public MustOverride ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF Implements IGestellsystem.MinimaleFelddimension_m
		Public MustOverride ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements IGestellsystem.IModulfeld

		''' <summary>
		''' Each derived system returns its own copy, typically built with the protected copy
		''' constructor.
		''' </summary>
		Public MustOverride Function Copy() As Object Implements IGestellsystem.Copy

		Public Property Befestigungsmittel() As Haken
			Get
				Return CType(m_Befestigungsmittel, Haken)
			End Get
			Set(ByVal value As Haken)
				m_Befestigungsmittel = value
			End Set
		End Property

		Public Property Modul() As Galnelio.Artikel.PVModul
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
			' Replaces the module object itself, so later dimension, clamp and hook calculations
			' use the new module.
			Me.Modul = p_PVModul
		End Sub

		Public Property Winddruck_kN_pro_m2() As Decimal
			Get
				Return m_Winddruck_kN_pro_m2
			End Get
			Set(ByVal value As Decimal)
				m_Winddruck_kN_pro_m2 = value
			End Set
		End Property

		Public Property SchneelastAmBoden_kN_pro_m2() As Decimal
			Get
				Return m_SchneelastAmBoden_kN_pro_m2
			End Get
			Set(ByVal value As Decimal)
				m_SchneelastAmBoden_kN_pro_m2 = value
			End Set
		End Property

		Public Property Dachneigung_Grad() As Decimal
			Get
				Return m_Dachneigung_Grad
			End Get
			Set(ByVal value As Decimal)
				m_Dachneigung_Grad = value
			End Set
		End Property

		Public Property EloxierteKlemmenVerwenden() As Boolean
			Get
				Return m_EloxierteKlemmenVerwenden
			End Get
			Set(ByVal value As Boolean)
				m_EloxierteKlemmenVerwenden = value
			End Set
		End Property

		Public Property Holzschraube() As Schraube
			Get
				Return m_Holzschraube
			End Get
			Set(ByVal value As Schraube)
				m_Holzschraube = value
			End Set
		End Property

		Public Property HolzschraubeAktiv() As Boolean
			Get
				Return m_HolzschraubeAktiv
			End Get
			Set(ByVal value As Boolean)
				m_HolzschraubeAktiv = value
			End Set
		End Property

		''' <summary>
		''' Read from and written to the Gestellbelegung XML element.
		''' </summary>
		Public Property jedeXteDk() As Integer
			Get
				Return m_jedeXteDk
			End Get
			Set(ByVal value As Integer)
				m_jedeXteDk = value
			End Set
		End Property

		Public Property Bautenschutz() As Bautenschutz
			Get
				Return m_Bautenschutz
			End Get
			Set(ByVal value As Bautenschutz)
				m_Bautenschutz = value
			End Set
		End Property

		Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.AbstandModulspitzeZuModulspitze
			Get
				' Uses the effective height, which in the base class is the module length when
				' upright and its width when lying, e.g. 1.65 m for a 1650 mm long module placed
				' upright.
				Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Height)
			End Get
		End Property

		Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad() As Decimal Implements IGestellsystem.Aufstaenderungswinkel_Grad
			Get
				' The base system has no tilt; derived systems that raise modules override this.
				Return 0
			End Get
		End Property

		''' <summary>
		''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
		''' </summary>
		Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
			Get
				' CInt rounds to the nearest integer with ties to even, so 12.5 degrees becomes 12
				' and 13.5 becomes 14.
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
				' Uses the upright height, i.e. the module length: 1650 mm gives 1.65 m and back
				' to 1650.0 mm.
				Return CDbl(Me.getModulHoehe_m(True)) * 1000
			End Get
		End Property

		''' <summary>
		''' Gibt den Abstand vom Befestigungsmittel zur Außenkante des Moduls zurück
		''' </summary>
		Public ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
			Get
				Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
			End Get
		End Property

		''' <summary>
		''' Gibt den Abstand vom Befestigungsmittel zur Außenkante des Moduls zurück
		''' </summary>
		Public ReadOnly Property MindestBefestigungsmittelabstandVertikal_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
			Get
				Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
			End Get
		End Property

		Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF _
		Implements IGestellsystem.ModulAbmessungEffektiv_m
			Get
				' Width and height come from getModulBreite_m and getModulHoehe_m, which swap the
				' module's length and width by orientation; without a module both are 0.
				Dim modulEffDim As New System.Drawing.SizeF(CSng(Me.getModulBreite_m(p_Hochkant)), CSng(Me.getModulHoehe_m(p_Hochkant)))
				Return modulEffDim
			End Get
		End Property

		Public Overridable ReadOnly Property Befestigungsmittelabmessung_m() As System.Drawing.SizeF _
		Implements IGestellsystem.Befestigungsmittelabmessung_m
			Get
				' Fixed size of one fastener in metres, independent of the chosen hook.
				Dim bm As New System.Drawing.SizeF(0.1F, 0.1F)
				Return bm
			End Get
		End Property

		Public Sub New(ByVal p_Befestigungsmittel As Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Holzschraube As Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_jedeXteDk As Integer, ByVal p_Bautenschutz As Bautenschutz)
			' Assigns through the properties so derived classes get the same values as from the
			' setters.
			Befestigungsmittel = p_Befestigungsmittel
			Modul = p_Modul
			Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
			SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
			Dachneigung_Grad = p_Dachneigung_Grad

			EloxierteKlemmenVerwenden = p_EloxierteKlemmenVerwenden
			Holzschraube = p_Holzschraube
			HolzschraubeAktiv = p_HolzschraubeAktiv
			jedeXteDk = p_jedeXteDk
			Bautenschutz = p_Bautenschutz
		End Sub

		''' <summary>
		''' Gibt die Modulhöhe zurück (immer im Gestell lagernd; also senkrecht zum Boden)
		''' </summary>
		Friend Overridable Function getModulHoehe_m(ByVal p_Hochkant As Boolean) As Decimal
			' Returns 0 without a module so the geometry properties and the hook lookup do not
			' fail.
			If Me.Modul Is Nothing Then Return 0D

			If p_Hochkant = True Then
				' Upright: the height is the module length in metres, e.g. 1650 mm gives 1.65.
				Return CDec(Modul.Laenge_mm / 1000D)
			Else
				Return CDec(Modul.Breite_mm / 1000D)
			End If
		End Function

		''' <summary>
		''' Gibt die eigentliche Modulenbreite in Metern zurück (parallel zum Boden lagernd, also längs zur Aufständerung; also ohne Rahmen)
		''' </summary>
		Friend Overridable Function getModulBreite_m(ByVal p_Hochkant As Boolean) As Decimal
			If Me.Modul Is Nothing Then Return 0D

			If p_Hochkant = True Then
				' Upright: the width is the module width, the mirror of getModulHoehe_m; a 1650 x
				' 992 mm module gives 0.992 m upright and 1.65 m lying.
				Return CDec(Modul.Breite_mm / 1000D)
			Else
				Return CDec(Modul.Laenge_mm / 1000D)
			End If
		End Function

		Public Overridable Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste
			Dim anzBefestigungsmittel As Double
			Dim zusatzSchraube As Galnelio.Artikel.Artikel
			Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
			Dim dzDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
			Dim stueckliste As New List(Of IBillOfMaterialsItem)
			' The argument must be a roof drawing; anything else makes the cast throw.
			dzDachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
			bedarf = dzDachzeichnung.BedarfsListe
			' Without a requirement list the result is an empty list, not Nothing.
			If bedarf Is Nothing Then
				Return stueckliste
			End If

			zusatzSchraube = Nothing

			anzBefestigungsmittel = 0D
			' When the counts differ the placed hooks are taken; otherwise both are equal, so the
			' count is always the number of placed hooks.
			If bedarf.AnzahlBefestigungsmittel_St <> dzDachzeichnung.getAnzahlGesetzterHaken Then
				anzBefestigungsmittel = dzDachzeichnung.getAnzahlGesetzterHaken
			Else
				anzBefestigungsmittel = bedarf.AnzahlBefestigungsmittel_St
			End If
			' Hooks and all hook-dependent screws are listed only if at least one hook is counted
			' and a fastener is set.
			If anzBefestigungsmittel > 0 AndAlso Befestigungsmittel IsNot Nothing Then
				stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzBefestigungsmittel), 1D, Befestigungsmittel, dzDachzeichnung.ID))

				'Schraube je nach Unterkonstruktionsvariante bedarfsunabhängig
				If Me.HolzschraubeAktiv = True AndAlso Holzschraube IsNot Nothing Then
					' Two wood screws per hook, e.g. 12 hooks give 24, added only when the option
					' is active and a screw is set.
					stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzBefestigungsmittel * 2), 1D, Holzschraube, dzDachzeichnung.ID))
				End If

				' For these two article numbers an extra screw is added, two per hook.
				If Befestigungsmittel.Artikelnummer = "57410281" OrElse Befestigungsmittel.Artikelnummer = "57410276" Then
					'Wenn die Halter direkt am Sparren befestigt werden, soll zusätzlich noch eine Schraube eingesetzt werden
					zusatzSchraube = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("CR1/M/B 7.5/25")
					If zusatzSchraube IsNot Nothing Then
						' The database lookup may return Nothing, in which case the item is left
						' out.
						stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzBefestigungsmittel * 2), 1D, zusatzSchraube, dzDachzeichnung.ID))
					End If
				End If
				' One of this screw per hook for every fastener, added after the optional screws.
				zusatzSchraube = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("CRS/M/B 8.0/118/13 (70mm)")
				If zusatzSchraube IsNot Nothing Then
					stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzBefestigungsmittel), 1D, zusatzSchraube, dzDachzeichnung.ID))
				End If
			End If

			' This screw does not depend on hooks; its count is the module count minus one, e.g. 6
			' modules give 5, and never below zero.
			zusatzSchraube = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("CRP/A4/A4 6.3/19 (20mm)")
			If zusatzSchraube IsNot Nothing Then
				stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(Math.Max(0, dzDachzeichnung.ListePVModule.Count - 1)), 1D, zusatzSchraube, dzDachzeichnung.ID))
			End If

			Return stueckliste
		End Function

		''' <summary>
		''' Ermittelt die benötigten Schienen
		''' </summary>
		''' <returns>Anzahl der Schienen</returns>
		Protected Function getSchienen(ByRef r_Bill As List(Of IBillOfMaterialsItem), ByVal p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem), ByVal p_aktuellerSchienentyp As Schienentyp, ByVal p_DachID As Integer) As Integer
			' Any missing argument or an empty requirement list gives 0 and adds nothing to the
			' bill.
			If p_aktuellerSchienentyp Is Nothing OrElse r_Bill Is Nothing OrElse p_Schienen Is Nothing OrElse p_Schienen.Count = 0 Then Return 0
			Dim anzSchienenGesamt As Integer
			Dim anzahlab5m As Integer = 0
			Dim unterkonschraubeID As String = "4.903.142"

			Dim alleSchienenDieserBreite As New List(Of Schiene)
			' Only this one rail type is used, so element 0 is always the rail that is cut.
			alleSchienenDieserBreite.Add(ModDatenbankMiveTro.getDatabaseSchieneMiveTro("4.931.030"))

			anzSchienenGesamt = 0

			If alleSchienenDieserBreite.Count > 0 Then
				Dim anzSchienenFuerDieRestmassnahmen As Integer
				Dim listeRestmasse As List(Of Decimal)
				Dim unterkonschraube As Unterkonstruktion
				Dim optimalZuSchneidendeSchiene As Schiene = alleSchienenDieserBreite(0)
				listeRestmasse = New List(Of Decimal)
				' Stock rod length in metres, against which every required rail length is divided.
				Dim laengeDerStange_m As Double = optimalZuSchneidendeSchiene.SchienenLaenge_mm / 1000

				'Erst die Anzahl der benötigten Schienen ermitteln (einzeln durchgehen)
				For Each bedarfSchiene As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
					Dim anzSchienenGesamtBedarf As Integer
					anzSchienenGesamtBedarf = 0
					' Each unit of an item is handled on its own, so an item with Anzahl 3 adds
					' three times its rods and leaves up to three remainders.
					For schienenbedarf As Integer = bedarfSchiene.Anzahl To 1 Step -1
						Dim anzahlAus5Metern As Integer
						Dim restLaenge As Decimal
						Dim laengeEinerSchiene As Double = Convert.ToDouble(bedarfSchiene.Verpackungseinheit / 1000D)
						'Länge eines Bedarfsitems durch die Länge der Standardstange teilen...
						anzahlAus5Metern = CInt(Math.Floor(laengeEinerSchiene / laengeDerStange_m))
						'...dann den Restbetrag übrig behalten...
						restLaenge = New Decimal(laengeEinerSchiene - (anzahlAus5Metern * laengeDerStange_m))
						'...der Restbetrag aus Reststückchen werden üblicherweise zu Schienen zusammengeschnitten
						If restLaenge > 0 Then
							' Only remainders above zero are collected; an exact multiple such as
							' 10 m leaves nothing to pack.
							listeRestmasse.Add(restLaenge)
							anzahlab5m += anzahlAus5Metern
						Else
							'Wenn die Schiene passgenau durchgeschnitten werden kann, muss der Anzahl der Fixlängen Schienen eins abgezogen werden
							anzahlab5m += (anzahlAus5Metern - 1)
						End If
						' The total counts only whole rods here; the rods for the remainders are
						' added after the loop.
						anzSchienenGesamtBedarf += anzahlAus5Metern
					Next
					anzSchienenGesamt += anzSchienenGesamtBedarf

				Next

				'Dann die Schienen basteln aus den gesammelten Reststückchen (als Pulk)
				anzSchienenFuerDieRestmassnahmen = getAnzahlSchienenAusReststuecken(CDec(laengeDerStange_m), listeRestmasse)
				anzSchienenGesamt += anzSchienenFuerDieRestmassnahmen
				' All rods go into the bill as a single item of the one rail type.
				r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzSchienenGesamt), 1D, optimalZuSchneidendeSchiene, p_DachID))

				unterkonschraube = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro(unterkonschraubeID)
				If unterkonschraube IsNot Nothing Then
					' One sub-construction screw per rail rod, so its count equals the rail total.
					r_Bill.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(anzSchienenGesamt), 1D, unterkonschraube, p_DachID))
				End If

			End If

			Return anzSchienenGesamt 'Anzahl der kompletten 5er Schienen (grob)
		End Function

		''' <summary>
		''' Gibt die Anzahl von benötigten Stangen für die vorhandenen Restlängen
		''' </summary>
		''' <param name="stangenlaenge_m">Die Länge der Stangen in Metern</param>
		''' <param name="restlaengen">Eine Liste von Decimal-Werten der Reststückchenlängen</param>
		''' <returns>Anzahl der kompletten 5er Schienen (grob)</returns>
		Protected Function getAnzahlSchienenAusReststuecken(ByVal stangenlaenge_m As Decimal, ByVal restlaengen As List(Of Decimal)) As Integer
			Dim anzahl5m As Integer = 0
			' Works on a copy so the caller's list of remainders is left unchanged.
			Dim restlaengenKopie As New List(Of Decimal)(restlaengen)

			' Each pass fills one rod and removes its pieces, so the loop ends when all pieces are
			' placed; an empty list gives 0.
			Do Until restlaengenKopie.Count = 0
				If restlaengenKopie.Count = 1 Then
					anzahl5m += 1
					restlaengenKopie.RemoveAt(0)
				Else
					Dim gewaehlteIndizes As New List(Of Integer)
					' Greedy first fit: the first remaining piece starts the rod and each later
					' piece is added in list order if the sum still fits.
					Dim brAddo As Decimal = restlaengenKopie.Item(0)
					gewaehlteIndizes.Add(0)

					For i As Integer = 1 To restlaengenKopie.Count - 1
						' With a 5 m rod and pieces 3, 2.5, 1.5, 2 the first pass takes 3 and 1.5
						' (4.5 m), the second takes 2.5 and 2, giving 2 rods.
						If brAddo + restlaengenKopie.Item(i) <= stangenlaenge_m Then
							brAddo += restlaengenKopie.Item(i)
							gewaehlteIndizes.Add(i)
						End If
					Next
					anzahl5m += 1
					' Removes the chosen indices from highest to lowest so the earlier indices
					' stay valid.
					For k As Integer = gewaehlteIndizes.Count - 1 To 0 Step -1
						restlaengenKopie.RemoveAt(gewaehlteIndizes(k))
					Next
				End If
			Loop

			Return anzahl5m
		End Function

		Public Function getHakenProQm() As Decimal
			Dim hakeneinsatzProQM As Double
			hakeneinsatzProQM = 0D
			' All four checks must pass; without a fastener, a statics table or any table values
			' the result is 0.
			If Me.Befestigungsmittel IsNot Nothing _
			AndAlso Me.Befestigungsmittel.StatikWerteTabelle IsNot Nothing _
			AndAlso CType(Me.Befestigungsmittel.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte IsNot Nothing _
			AndAlso CType(Me.Befestigungsmittel.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).Werte.Count > 0 Then
				' Looks up the table with roof pitch, upright module height, wind pressure and
				' snow load, in that order.
				hakeneinsatzProQM = CDbl(CType(Me.Befestigungsmittel.StatikWerteTabelle, Galnelio.Statik.StatikWerteTabelle).getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2))
			End If

			Return CDec(hakeneinsatzProQM)
		End Function

		Public Function gibtEsMittelUndEndKlemmen() As Boolean
			' False if either clamp type has no match for the current module, including when no
			' module is set.
			If Me.getEndKlemme(Me.Modul) Is Nothing OrElse Me.getMittelKlemme(Me.Modul) Is Nothing Then Return False
			Return True
		End Function

		Public Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme
			Dim endKlemme As Klemme
			Dim beschreibung As String

			If p_PVModul Is Nothing Then Return Nothing

			endKlemme = Nothing
			' Returns the first matching clamp in the database order, so when ranges overlap the
			' order decides.
			For Each item As Klemme In ModDatenbankMiveTro.getDatabaseKlemmenMiveTro()
				' Only framed modules can get an end clamp.
				If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
					If item.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then
						' The module thickness must lie within the clamp's minimum and maximum
						' thickness as checked by between.
						If Galnelio.Dachzeichnung.modDachzeichnung.between(CDbl(item.MinModulDicke_mm), CDbl(item.MaxModulDicke_mm), CDbl(p_PVModul.Dicke_mm)) Then
							endKlemme = New Klemme
							' Works on a copy so the article number and description changes do not
							' alter the database entry.
							endKlemme = CType(item.Copy(), Klemme)
							' The module thickness is appended to the article number, e.g.
							' thickness 40 turns number X into X40.
							endKlemme.Artikelnummer = item.Artikelnummer & CStr(p_PVModul.Dicke_mm)
							beschreibung = CStr(endKlemme.Beschreibung1.Beschreibung_de_DE).Replace("", CStr(p_PVModul.Dicke_mm))
							' The description is rebuilt from the adjusted German text only.
							endKlemme.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(beschreibung, "", "", "", "", String.Empty)
							Return endKlemme
						End If
					End If
				ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
					' A frameless module gives Nothing as soon as the first database entry is
					' looked at.
					Return Nothing
				End If
			Next
			Return Nothing
		End Function

		Public Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Klemme
			Dim mittelKlemme As Klemme
			If p_PVModul Is Nothing Then Return Nothing

			mittelKlemme = Nothing
			For Each item As Klemme In ModDatenbankMiveTro.getDatabaseKlemmenMiveTro()
				If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
					' Same search as getEndKlemme but for middle clamps; the article number keeps
					' the database value.
					If item.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then
						If Galnelio.Dachzeichnung.modDachzeichnung.between(CDbl(item.MinModulDicke_mm), CDbl(item.MaxModulDicke_mm), CDbl(p_PVModul.Dicke_mm)) Then
							mittelKlemme = New Klemme
							' Copied so the returned clamp can be changed without touching the
							' database entry.
							mittelKlemme = CType(item.Copy(), Klemme)
							mittelKlemme.Artikelnummer = item.Artikelnummer & ""
							Return mittelKlemme
						End If
					End If
				ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
					Return Nothing
				End If
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Gibt die passende Schraube für Rahmen und Endklemme zurück
		''' </summary>
		''' <param name="p_PVModul">Das Modul gibt die Rahmendicke vor</param>
		''' <param name="p_istEndklemme">Ist es eine Schraube für Mittel- oder Endklemme</param>
		''' <returns>Die passende Schraube für den Einsatzzweck</returns>
		Protected Function getSchraubeRahmenKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_istEndklemme As Boolean) As Schraube
			Dim passendeSchraube As Schraube
			Dim modulDicke_mm As Decimal

			passendeSchraube = Nothing
			If p_istEndklemme = True Then
				' End clamps always get the same screw, whatever the module thickness.
				passendeSchraube = CType(ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("CR/8/V2A 8.4/21"), Schraube)
			Else
				modulDicke_mm = p_PVModul.Dicke_mm

				' Middle clamps get a screw by module thickness in mm; thicknesses outside these
				' ranges leave the result Nothing.
				Select Case modulDicke_mm
					Case 35 To 39
						passendeSchraube = CType(ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("CR/6/V2A 6.3/22"), Schraube)
					Case 40 To 46
						passendeSchraube = CType(ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("CR/8/V2A 8.4/21"), Schraube)
					Case 47 To 50
						passendeSchraube = CType(ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("CR/M/V2A 10.5/16.5"), Schraube)
				End Select
			End If
			Return passendeSchraube
		End Function

#Region "IXmlSerializable"
		''' <summary>
		''' Gibt null zurück (nicht verwendet)
		''' </summary>
		''' <returns>null</returns>
		Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
			' No schema is provided; the XML layout is defined only by ReadXml and WriteXml.
			Return Nothing
		End Function

		''' <summary>
		''' Liest XML-Daten aus einem XmlReader aus.
		''' </summary>
		''' <param name="reader">Ein XmlReader</param>
		Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
			Dim elementName As String
			Try
				' An empty wrapper element is consumed and all values stay as they are.
				If reader.IsEmptyElement Then
					reader.ReadElementString()
					Return
				End If
				elementName = reader.LocalName
				' Remembers the wrapper name so the loop stops at this element's own end tag and
				' not at a nested one.
				reader.ReadStartElement(elementName)
				While Not (reader.LocalName = elementName And reader.NodeType = XmlNodeType.EndElement)
					If reader.NodeType = XmlNodeType.Element Then
						' Elements that ReadXmlSelect does not handle are stepped past one node at
						' a time; this needs ReadXmlSelect to leave the reader in place when it
						' returns False.
						If Not Me.ReadXmlSelect(reader) Then
							reader.Read()
						End If
					Else
						' Stops when the input ends before the closing tag.
						If Not reader.Read() Then Return
					End If
				End While
				reader.ReadEndElement()

			Catch ex As Exception
				' Any error, including the unknown-fastener exception from ReadXmlSelect, is
				' written to the console and the values read so far are kept.
				Console.WriteLine(ex.Message & "" & ex.StackTrace)
			End Try
		End Sub

		''' <summary>
		''' Liest eine XML-Art aus dem Reader, welche in der ReadXml-Methode ausgewertet
		''' werden soll
		''' </summary>
		''' <param name="p_reader">Ein XmlReader</param>
		''' <returns>True, falls diese Methode zuständig ist</returns>
		''' <remarks>
		''' WICHTIG: Wenn der reader nicht der zustaendige Reader ist, dann muss false
		''' zurueckgegeben werden und die reader-pointer-position darf nicht veraendert
		''' werden (also nicht reader.read() ausgefuehrt werden)
		''' </remarks>
		Public Overridable Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
			' Overrides can handle further elements of derived systems and must return False for
			' names they do not handle.
			Dim bmType As Type
			Dim bm As Haken
			Dim bmName As String
			Dim modulType As Type
			Dim neuesModul As Galnelio.Artikel.PVModul
			Dim strSchneelast As String
			Dim strWinddruck As String
			Dim elementName As String

			elementName = p_reader.LocalName
			Select Case elementName
				Case c_XML_ELEMENT_BEFESTIGUNGSMITTEL
					bmName = p_reader.GetAttribute(c_XML_ATTRIBUT_TYP)
					bmType = Type.GetType(bmName)
					' An unresolvable or non-Haken type name stops reading with an XmlException.
					If bmType Is Nothing OrElse Not GetType(Haken).IsAssignableFrom(bmType) Then
						Trace.TraceError("Befestigungsmittel war leider nicht bekannt: " & bmName & "")
						Throw New XmlException("Befestigungsmittel war leider nicht bekannt: " & bmName)
					End If
					' Creates the fastener through its parameterless constructor, then lets it
					' read its own element.
					bm = CType(bmType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Haken)
					Me.Befestigungsmittel = bm
					Me.Befestigungsmittel.ReadXml(p_reader)
				Case c_XML_ELEMENT_MODUL
					modulType = GetType(Galnelio.Artikel.PVModul)
					' Always creates a PVModul, whatever type the Typ attribute written by
					' WriteXml names.
					neuesModul = CType(modulType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
					Me.Modul = neuesModul
					Me.Modul.ReadXml(p_reader)
				Case c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
					' ReadElementString moves past the element, so the next call of the loop
					' starts at the following node.
					strSchneelast = p_reader.ReadElementString()
					Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(strSchneelast)
				Case c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
					strWinddruck = p_reader.ReadElementString()
					Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(strWinddruck)
				Case c_XML_ELEMENT_NEIGUNG_GRAD
					Me.Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString())
				Case c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN
					' Written to the field directly, bypassing the property setter.
					m_EloxierteKlemmenVerwenden = XmlConvert.ToBoolean(p_reader.ReadElementString())
				Case c_XML_ELEMENT_HOLZSCHRAUBE
					Me.Holzschraube = New Schraube
					Me.Holzschraube.ReadXml(p_reader)
				Case c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV
					Me.HolzschraubeAktiv = XmlConvert.ToBoolean(p_reader.ReadElementString())
				Case c_XML_ELEMENT_GESTELLBELEGUNG
					' The jedeXteDk value is stored under the Gestellbelegung element name.
					Me.jedeXteDk = XmlConvert.ToInt32(p_reader.ReadElementString())
				Case c_XML_ELEMENT_BAUTENSCHUTZ
					Me.Bautenschutz = New Bautenschutz
					Me.Bautenschutz.ReadXml(p_reader)
				Case Else
					' Leaves the reader unmoved so ReadXml can skip the element itself.
					Return False
			End Select

			Return True
		End Function

		''' <summary>
		''' Schreibt die XML-Daten an einen XmlWriter.
		''' </summary>
		''' <param name="writer">Ein XmlWriter</param>
		Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
			' Writes only the child elements; the enclosing element is written by whoever calls
			' WriteXml, and ReadXml reads it back.
			writer.WriteElementString(c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
			writer.WriteElementString(c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
			writer.WriteElementString(c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))
			If Me.Befestigungsmittel IsNot Nothing Then
				writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
				' The assembly-qualified name lets ReadXmlSelect recreate the exact fastener
				' subclass.
				writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Befestigungsmittel.GetType().AssemblyQualifiedName)
				Me.Befestigungsmittel.WriteXml(writer)
				writer.WriteEndElement()
			End If
			' Optional parts are written only when set, so reading back leaves them unchanged when
			' missing.
			If Me.Modul IsNot Nothing Then
				writer.WriteStartElement(c_XML_ELEMENT_MODUL)
				writer.WriteAttributeString(c_XML_ATTRIBUT_TYP, Me.Modul.GetType().AssemblyQualifiedName)
				Me.Modul.WriteXml(writer)
				writer.WriteEndElement()
			End If
			writer.WriteElementString(c_XML_ELEMENT_ELOXIERTE_KLEMMEN_VERWENDEN, XmlConvert.ToString(m_EloxierteKlemmenVerwenden))
			If Me.Holzschraube IsNot Nothing Then
				writer.WriteStartElement(c_XML_ELEMENT_HOLZSCHRAUBE)
				Me.Holzschraube.WriteXml(writer)
				writer.WriteEndElement()
			End If
			writer.WriteElementString(c_XML_ELEMENT_HOLZSCHRAUBE_AKTIV, XmlConvert.ToString(m_HolzschraubeAktiv))
			writer.WriteElementString(c_XML_ELEMENT_GESTELLBELEGUNG, XmlConvert.ToString(m_jedeXteDk))
			If Me.Bautenschutz IsNot Nothing Then
				writer.WriteStartElement(c_XML_ELEMENT_BAUTENSCHUTZ)
				Me.Bautenschutz.WriteXml(writer)
				writer.WriteEndElement()
			End If
		End Sub
#End Region

		''' <summary>
		''' Vergleicht zwei Objekte mit dieser
		''' Gestellkomponente
		''' </summary>
		''' <param name="other">Das Vergleichsobjekt</param>
		''' <returns>True, falls die Objekte inhaltlich gleich sind</returns>
		Public Overrides Function Equals(ByVal other As Object) As Boolean Implements IEquatable(Of Object).Equals
			' Delegates to the shared overload so both entry points compare the same fields.
			Return BasisGestellMiveTro.Equals(Me, other)
		End Function

		''' <summary>
		''' Vergleicht zwei Objekte mit dieser
		''' Gestellkomponente
		''' </summary>
		''' <param name="p1">Das erste Vergleichsobjekt</param>
		''' <param name="p2">Das zweite Vergleichsobjekt</param>
		''' <returns>True, falls die Objekte inhaltlich gleich sind</returns>
		Public Shared Overloads Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
			Dim x As BasisGestellMiveTro
			Dim y As BasisGestellMiveTro

			' The same reference, or both Nothing, counts as equal.
			If p1 Is p2 Then
				Return True
			End If

			If p1 Is Nothing AndAlso p2 IsNot Nothing Then
				Return False
			End If
			If p1 IsNot Nothing AndAlso p2 Is Nothing Then
				Return False
			End If

			' Objects of different runtime types are never equal, even if both derive from this
			' class.
			If Not p1.GetType().Equals(p2.GetType()) Then
				Return False
			End If

			If Not TypeOf p1 Is BasisGestellMiveTro Then
				Return True
			End If

			x = CType(p1, BasisGestellMiveTro)
			y = CType(p2, BasisGestellMiveTro)

			' Each reference member is equal only if both sides are Nothing or both are set and
			' equal.
			If x.Befestigungsmittel Is Nothing AndAlso y.Befestigungsmittel IsNot Nothing Then
				Return False
			End If
			If x.Befestigungsmittel IsNot Nothing AndAlso y.Befestigungsmittel Is Nothing Then
				Return False
			End If
			If x.Befestigungsmittel IsNot Nothing AndAlso y.Befestigungsmittel IsNot Nothing AndAlso Not Galnelio.Artikel.Haken.Equals(x.Befestigungsmittel, y.Befestigungsmittel) Then
				Return False
			End If

			If x.Modul Is Nothing AndAlso y.Modul IsNot Nothing Then
				Return False
			End If
			If x.Modul IsNot Nothing AndAlso y.Modul Is Nothing Then
				Return False
			End If
			If x.Modul IsNot Nothing AndAlso y.Modul IsNot Nothing AndAlso Not x.Modul.Equals(y.Modul) Then
				Return False
			End If

			' Compared fields are fastener, module, wind, snow, wood screw, its active flag,
			' jedeXteDk and roof pitch; the other settings do not affect the result.
			If x.Winddruck_kN_pro_m2 <> y.Winddruck_kN_pro_m2 Then
				Return False
			End If
			If x.SchneelastAmBoden_kN_pro_m2 <> y.SchneelastAmBoden_kN_pro_m2 Then
				Return False
			End If
			If x.Holzschraube <> y.Holzschraube Then
				Return False
			End If
			If x.HolzschraubeAktiv <> y.HolzschraubeAktiv Then
				Return False
			End If
			If x.jedeXteDk <> y.jedeXteDk Then
				Return False
			End If
			Return x.Dachneigung_Grad = y.Dachneigung_Grad
		End Function

		'''<summary>
		''' Platziert ein Modul auf dem Dach
		''' (Code ist in den abgeleiteten Klassen enthalten)
		''' </summary>
		''' <returns>True, falls das Platzieren erfolgreich war</returns>
		Public Overridable Function platziereModule(ByVal addModulparameter As addModuleParameter, ByRef roofElemente As Object) As Boolean Implements IGestellsystem.platziereModule
			' The base system places nothing and reports failure; derived systems override this.
			Return False
		End Function

		'''<summary>
		''' Platziert zusätzliche Module auf dem Dach
		''' (Code ist in den abgeleiteten Klassen enthalten)
		''' </summary>
		''' <returns>True, falls das Platzieren erfolgreich war</returns>
		Public Overridable Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, ByVal roofElemente As Object) As Boolean Implements IGestellsystem.addModul
			' Returns False for every direction and count; only derived systems add modules.
			Return False
		End Function
	End Class
End Namespace
