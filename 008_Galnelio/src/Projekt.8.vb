' Compares two projects by value, builds a roof and field's full bill of materials, checks whether
' the project can be printed, and stores the print selection. Equals returns early on the first
' difference: first the identity fields, then the chosen article numbers, the filters, the limits
' and the print selection, and last the extra price calculation rows. getGesamteStueckliste takes
' the computed list from getStuecklisteByID and appends the rows kept in m_DiffStueckliste for the
' same roof and field. The print selection object m_DruckAuswahl is created on the first set call,
' so reading it before any set gives False.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization
Imports Galnelio.BDP
Imports Galnelio.Druck.AusdruckPositionierung
Imports Galnelio.Lastberechnung
Imports Galnelio.PVGenerator
Imports Galnelio.Serialisation
Imports Galnelio.WebTypen
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Interface.Galnelio.Interface
Imports Galnelio.Stueckliste
Imports Galnelio.ZusatzDach
Imports Galnelio.Elektroanlage

Partial Public Class Projekt
	Implements IXmlSerializable



    '322339Status: Das Attribut m_DiffStueckliste wurde vergessen, wenn Modul gewechselt wird.

    'Ansammlung der neuen Module

    Public Overloads Shared Function Equals(p_objA As Projekt, p_objB As Projekt) As Boolean
        ' Both Nothing counts as equal and exactly one Nothing as unequal, so every later line can
        ' dereference both projects.
        If p_objA Is Nothing And p_objB Is Nothing Then Return True
        If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
        If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
        ' Project ID, customer and installation are compared first, so projects that differ there
        ' leave before the costlier collection comparisons.
        If p_objA.ProjektID <> p_objB.ProjektID Then Return False
        If p_objA.Kunde <> p_objB.Kunde Then Return False
        If p_objA.Anlage <> p_objB.Anlage Then Return False

        If Not Galnelio.Helper.Compare.Equals(p_objA.m_GewaehlteWechselrichterArtikelnummern, p_objB.m_GewaehlteWechselrichterArtikelnummern) Then Return False
        If Not Galnelio.Helper.Compare.Equals(p_objA.m_GewaehltePVSpeicherArtikelnummern, p_objB.m_GewaehltePVSpeicherArtikelnummern) Then Return False

		' The same three-step pattern repeats for each optional member: exactly one side Nothing
		' means unequal, both Nothing skips the check, and both set defers to the member's own
		' comparison.
		If p_objA.m_FilterWechselrichter Is Nothing And Not p_objB.m_FilterWechselrichter Is Nothing Then Return False
        If Not p_objA.m_FilterWechselrichter Is Nothing And p_objB.m_FilterWechselrichter Is Nothing Then Return False
        If Not p_objA.m_FilterWechselrichter Is Nothing Then
            If Not Galnelio.PVGenerator.FilterWechselrichter.Equals(p_objA.m_FilterWechselrichter, p_objB.m_FilterWechselrichter) Then Return False
        End If

        If p_objA.m_FilterPVSpeicher Is Nothing And Not p_objB.m_FilterPVSpeicher Is Nothing Then Return False
        If Not p_objA.m_FilterPVSpeicher Is Nothing And p_objB.m_FilterPVSpeicher Is Nothing Then Return False
        If Not p_objA.m_FilterPVSpeicher Is Nothing Then
            If Not Galnelio.PVGenerator.FilterPVSpeicher.Equals(p_objA.m_FilterPVSpeicher, p_objB.m_FilterPVSpeicher) Then Return False
        End If

        If p_objA.m_MinAuslegungsverhaeltnis <> p_objB.m_MinAuslegungsverhaeltnis Then Return False
        If p_objA.m_MaxAuslegungsverhaeltnis <> p_objB.m_MaxAuslegungsverhaeltnis Then Return False

        If Not p_objA.m_MindestDachneigung Is Nothing And p_objB.m_MindestDachneigung Is Nothing Then Return False
        If p_objA.m_MindestDachneigung Is Nothing And Not p_objB.m_MindestDachneigung Is Nothing Then Return False
        If Not p_objA.m_MindestDachneigung Is Nothing Then
            ' Two minimum roof pitches count as equal when their Wert matches, whatever else the
            ' objects hold.
            If p_objA.m_MindestDachneigung.Wert <> p_objB.m_MindestDachneigung.Wert Then Return False
        End If

		'342538Status: Zur Projektspeicherung dazu notwendig
		If p_objA.m_EinheitsTypAzimutAbstand Is Nothing And Not p_objB.m_EinheitsTypAzimutAbstand Is Nothing Then Return False
		If Not p_objA.m_EinheitsTypAzimutAbstand Is Nothing And p_objB.m_EinheitsTypAzimutAbstand Is Nothing Then Return False
		If Not p_objA.m_EinheitsTypAzimutAbstand Is Nothing Then
			If p_objA.m_EinheitsTypAzimutAbstand <> p_objB.m_EinheitsTypAzimutAbstand Then Return False
		End If

		If p_objA.m_MindestError Is Nothing And Not p_objB.m_MindestError Is Nothing Then Return False
		If Not p_objA.m_MindestError Is Nothing And p_objB.m_MindestError Is Nothing Then Return False
		If Not p_objA.m_MindestError Is Nothing Then
			If p_objA.m_MindestError <> p_objB.m_MindestError Then Return False
		End If

		If p_objA.m_MindestAbstandWarnung Is Nothing And Not p_objB.m_MindestAbstandWarnung Is Nothing Then Return False
		If Not p_objA.m_MindestAbstandWarnung Is Nothing And p_objB.m_MindestAbstandWarnung Is Nothing Then Return False
		If Not p_objA.m_MindestAbstandWarnung Is Nothing Then
			If p_objA.m_MindestAbstandWarnung <> p_objB.m_MindestAbstandWarnung Then Return False
		End If
		'342538 Ende

		If p_objA.m_MinModulTemperaturUoc <> p_objB.m_MinModulTemperaturUoc Then Return False
        If p_objA.m_MinModulTemperaturUmpp <> p_objB.m_MinModulTemperaturUmpp Then Return False
        If p_objA.m_MaxModulTemperatur <> p_objB.m_MaxModulTemperatur Then Return False
        If p_objA.m_BegrenzungEinspeisewirkleistungBeachten <> p_objB.m_BegrenzungEinspeisewirkleistungBeachten Then Return False

        If Not p_objA.m_DruckAuswahl Is Nothing And p_objB.m_DruckAuswahl Is Nothing Then Return False
        If p_objA.m_DruckAuswahl Is Nothing And Not p_objB.m_DruckAuswahl Is Nothing Then Return False
        If Not p_objA.m_DruckAuswahl Is Nothing Then
            If Not DruckAuswahl.Equals(p_objA.m_DruckAuswahl, p_objB.m_DruckAuswahl) Then Return False
        End If

        If Not Galnelio.Helper.Compare.Equals(p_objA.m_SchnellauslegungPVMArtNr, p_objB.m_SchnellauslegungPVMArtNr) Then Return False

        ' Equal counts, with every key of A also present in B, mean both dictionaries hold the
        ' same key set, so B's extra keys need no separate check.
        If p_objA.Preiskalkulation_ExtraZeilen.Count <> p_objB.Preiskalkulation_ExtraZeilen.Count Then Return False
        Try
            For Each sKey In p_objA.Preiskalkulation_ExtraZeilen.Keys
                If Not p_objB.Preiskalkulation_ExtraZeilen.ContainsKey(sKey) Then Return False
                ' For each key the row lists must have the same length, and then only their first
                ' two entries are compared.
                If p_objA.Preiskalkulation_ExtraZeilen.Item(sKey).Count <> p_objB.Preiskalkulation_ExtraZeilen.Item(sKey).Count Then Return False
                If p_objA.Preiskalkulation_ExtraZeilen.Item(sKey)(0) <> p_objB.Preiskalkulation_ExtraZeilen.Item(sKey)(0) Then Return False
                If p_objA.Preiskalkulation_ExtraZeilen.Item(sKey)(1) <> p_objB.Preiskalkulation_ExtraZeilen.Item(sKey)(1) Then Return False
            Next
        Catch ex As Exception
        End Try

        ' Reached when no field above differs, or when the extra-row comparison raised an
        ' exception.
        Return True
    End Function

    '<summary>
    'Liefert die Stückliste inklusive der zusätzlich eingefügten Zeilen
    '</summary>
    Public Function getGesamteStueckliste(ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByVal p_stuecklisteNeuBerechnen As Boolean) As BillOfMaterials
        Dim objStueckliste As BillOfMaterials
        Dim objWs As BillOfMaterialsItem

		' p_stuecklisteNeuBerechnen is handed to getStuecklisteByID, which decides whether the
		' list is recalculated or reused.
		objStueckliste = getStuecklisteByID(p_DachID, p_FeldID, p_stuecklisteNeuBerechnen)
		' A Nothing result is replaced by an empty list, so the caller always gets an object and
		' the append step has a list to add to.
		If objStueckliste Is Nothing Then
			objStueckliste = New BillOfMaterials With {.Items = New List(Of BillOfMaterialsItem)}
		End If

		Try
			If Not m_DiffStueckliste Is Nothing Then
				' Added rows for this roof and field are appended after the computed rows. An
				' exception here ends the appending, and the rows added so far are returned. addItem
				' makes the item list, which a new or empty list does not have yet.
				For Each objWs In m_DiffStueckliste.getStueckliste(p_DachID, p_FeldID).Items
					' Der Preis ist der der Angebotsdaten, wie beim Einlesen der Datenbanken und bei den Modul- und
					' Wechselrichterzeilen, nicht der beim Hinzufügen kopierte.
					If PreiseUndVerfügbarkeitAktiv() Then SetNeuePreiseAusDb({objWs.Artikel}.ToList())
					' Items are appended in the order that getStueckliste returns them, after all
					' computed rows.
					objStueckliste.addItem(objWs)
				Next
			End If
		Catch ex As Exception
		End Try

        ' Holds the computed rows followed by the added rows, or only the computed rows when
        ' nothing was added or the loop ended early.
        Return objStueckliste
    End Function

	''' <summary>
	''' Printing needs a selected design with a positive Anzahl in both IsReihenParallel and
	''' IsReihenSeriell. For example, Anzahl 2 and 0 gives False.
	''' </summary>
	Public Function isPrintable() As Boolean
		If Me.SelectedAuslegung Is Nothing Then Return False
		If Me.SelectedAuslegung.IsReihenParallel.Anzahl <= 0 Then Return False
		If Me.SelectedAuslegung.IsReihenSeriell.Anzahl <= 0 Then Return False
		Return True

	End Function

	''' <summary>
	''' The selection object is created only when a value is first set, so a project that was never
	''' given a selection keeps m_DruckAuswahl as Nothing.
	''' </summary>
	Public Sub setAuswahlAusdruck(p_Name As DruckAuswahl.enumWasIstZuDrucken, p_Drucken As Boolean)
		If m_DruckAuswahl Is Nothing Then
			m_DruckAuswahl = New DruckAuswahl
		End If
		m_DruckAuswahl.setAuswahl(p_Name, p_Drucken)
	End Sub
	''' <summary>
	''' Without a selection object every print item reads as not selected, and getAuswahl is not
	''' called.
	''' </summary>
	Public Function getAuswahlAusdruck(p_Name As DruckAuswahl.enumWasIstZuDrucken) As Boolean
		If m_DruckAuswahl Is Nothing Then Return False
		Return m_DruckAuswahl.getAuswahl(p_Name)
	End Function
End Class
