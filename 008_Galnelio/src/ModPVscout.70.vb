' Builds the layout menu of roofs, looks up roof drawings and roof info entries by ID, issues
' sequential roof IDs, and casts article database entries to the electrical interfaces.
' setMenuMehrereDaecher reads getDaecher and shortens each name through GetDachNameGekuerzt.
' getDach and the getDachinfo helpers all search getDachInfoListe, and the helpers return a
' neutral default when nothing matches. The module-level counter m_DachIDGeneriert is shared by
' getNextID, resetIDGenerator and setIDGenerator. The Convert functions only wrap DirectCast so
' they can serve as Converter delegates for List.ConvertAll.
Imports Galnelio.Global_Variables
Imports Galnelio.Forms
Imports Galnelio.Definitions.Errorhandling
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Funktionen
Imports Galnelio.Dachzeichnung.Data.Feature
Imports Galnelio.Propertyauswahl
Imports Galnelio.CAD
Imports Galnelio.Dachzeichnung.Data.Objektgruppe
Imports Galnelio.Interface.Naturlast
Imports Galnelio.Dachzeichnung.Data.Block
Imports Galnelio.Dachzeichnung.Data.Objekt
Imports Galnelio.Navigation
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Auslegung.MehrereDaecher.Translation
Imports Galnelio.Definitions.UID.Funktionen
Imports Galnelio.Definitions.Einheiten
Imports Galnelio.Data_ReportPrintingFramework
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Serialisation
Imports System.Drawing.Printing
Imports System.Threading
Imports Galnelio.Data
Imports Galnelio.Tabelle
Imports Galnelio.DockedWindows.Primard
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinGrid
Imports Galnelio.DockedWindows.Abschattung
Imports Infragistics.Win.UltraWinToolbars
Imports Galnelio.Helper
Imports Galnelio.Forms.Print.Template.ContentPages
Imports Galnelio.DockedWindows.Helper
Imports Galnelio.DockedWindows.Bibliothek
Imports Galnelio.CustomException
Imports Galnelio.Verschattung.ShadowCreator.Objects


Partial Public Module ModPVscout



#Region "Dach Funktionen"

	'''<summary>
	'''Menüeinträge in Layoutmenü generieren
	'''</summary>
	''' <remarks></remarks>
	Public Sub setMenuMehrereDaecher(ByVal sender As IControlUserMainFrame)
		Dim rot As Integer
		Dim gruen As Integer
		Dim blau As Integer
		Dim statusLabel As Galnelio.Controls.ToolStripStatusLabel

		' The drop-down is emptied before it is refilled, so calling this sub again does not add
		' duplicate roof entries.
		getFrmMain().mnuLayoutDaecher.DropDownItems.Clear()

		For Each dach As Dachzeichnung In getDaecher()
			Dim DachmenuItem As New Galnelio.Controls.Menue.ToolStripMenuItem
			Dim Dachname As String

			Dachname = dach.Name
			' With the normal limit, a name longer than 25 characters is cut to its first 24.
			Dachname = GetDachNameGekuerzt(Dachname, False)

			DachmenuItem.Text = Dachname
			' Tag keeps the integer ID and Name keeps its text form, so an item can be matched
			' back to its roof either way.
			DachmenuItem.Tag = dach.ID
			DachmenuItem.Name = CStr(dach.ID)

			getFrmMain().mnuLayoutDaecher.DropDownItems.Add(DachmenuItem)
		Next

		' The roof items are rebuilt even when sender is Nothing; only the colour, the enabled
		' state and the status bar depend on a sender.
		If Not sender Is Nothing Then

			' Each channel is lightened by 45 unless that would pass 255, in which case it is
			' darkened by 45. For example, R = 220 gives 265, which is too high, so 175 is used,
			' while R = 100 becomes 145.
			rot = CInt(IIf(getFrmMain().Darstellung.Menuefarbe.R + 45 <= 255, getFrmMain().Darstellung.Menuefarbe.R + 45, getFrmMain().Darstellung.Menuefarbe.R - 45))
			gruen = CInt(IIf(getFrmMain().Darstellung.Menuefarbe.G + 45 <= 255, getFrmMain().Darstellung.Menuefarbe.G + 45, getFrmMain().Darstellung.Menuefarbe.G - 45))
			blau = CInt(IIf(getFrmMain().Darstellung.Menuefarbe.B + 45 <= 255, getFrmMain().Darstellung.Menuefarbe.B + 45, getFrmMain().Darstellung.Menuefarbe.B - 45))

			getFrmMain().mnuLayoutDaecher.BackColor = Color.FromArgb(rot, gruen, blau)

			' The menu is enabled only when the multi-roof feature is unlocked and the sender also
			' allows the item.
			getFrmMain().mnuLayoutDaecher.Enabled = IstMehrereDaecherFreigeschaltet() AndAlso sender.showMenuItemMehrereDaecher()

			If getFrmMain().mnuLayoutDaecher.Enabled Then
				' Each link of the chain is checked before the project name is read. The label is
				' written only for a current project that has a non-empty name and at least one
				' roof.
				If Not getFrmMain().Projektverwaltung Is Nothing Then
					If Not getFrmMain().Projektverwaltung.AktuellesProjekt Is Nothing Then
						If Not getErstesDach() Is Nothing Then
							If Not String.IsNullOrEmpty(getFrmMain().Projektverwaltung.AktuellesProjekt.Projektname) Then
								getFrmMain().lblStatusLabel_SoloDaecher.Text = Trim(getFrmMain().Projektverwaltung.AktuellesProjekt.Projektname)
								statusLabel = getFrmMain().lblStatusLabel_SoloDaecher
								' The first roof's name is appended directly after the trimmed
								' project name, with nothing placed between them.
								statusLabel.Text = statusLabel.Text & "" & getErstesDach().Name
							End If
						End If
					End If
				End If
			End If

			' The third argument repeats the enable condition from above instead of reading the
			' menu's Enabled property.
			getFrmMain().setzeStatusLeiste_PVGeneratorinfos(-1, -1, IstMehrereDaecherFreigeschaltet() AndAlso sender.showMenuItemMehrereDaecher())
		End If
	End Sub

	''' <summary>
	''' 	Gibt den String in Abhängigkeit des Schalters zurück.
	''' </summary>
	''' <param name="name">Der Dachname</param>
	''' <param name="p_XtraShort">Soll der Name aktuell sehr stark verkürzt werden?</param>
	''' <returns></returns>
	Public Function GetDachNameGekuerzt(ByVal name As String, ByVal p_XtraShort As Boolean) As String
		' A Nothing name yields an empty string, so callers always get a String back.
		If name Is Nothing Then
			Return String.Empty
		End If

		' bestimme das minimal darf dieser Name verlieren
		' minimum nach 24 Zeichen
		If name.Length > IIf(p_XtraShort, 10, 25) Then
			name = name.Substring(0, CInt(IIf(p_XtraShort, 9, 24)))
		End If

		Return name
	End Function

#End Region

	''' <summary>
	''' The lock is taken on sender, so concurrent calls for the same sender set the selected ID and
	''' the table one after the other. dach must be a Dachzeichnung, otherwise the cast throws.
	''' </summary>
	Private Sub DachauswahlGeandert(ByVal sender As Object, ByVal dach As Object)
		Monitor.Enter(sender)
		setzeSelektiertesDachID(DirectCast(dach, Dachzeichnung).ID)
		SetDachTabelle(DirectCast(dach, Dachzeichnung).ID)
		Monitor.Exit(sender)
	End Sub

#Region "Dach"

	''' <summary>
	''' p_ID is first treated as an info ID. If an info entry has that ID, its DID is used as the
	''' roof ID; otherwise p_ID itself is used. For example, info 5 with DID 2 returns roof 2, and 7
	''' with no info entry returns roof 7. Nothing is returned when no roof matches.
	''' </summary>
	Public Function getDach(ByVal p_ID As Integer) As Dachzeichnung
		Dim p_Name As Integer

		p_Name = p_ID

		' Only the first info entry with a matching ID is used.
		For Each eintrag As DachInfo In getDachInfoListe()
			If eintrag.ID = p_ID Then
				p_Name = eintrag.DID
				Exit For
			End If
		Next

		For Each _dach As Dachzeichnung In getDaecher()
			If _dach.ID = p_Name Then
				Return _dach
			End If
		Next

		Return Nothing
	End Function

	Public Function getDachinfoPVMMitVerschaltungsID(ByVal p_ID As Integer) As Galnelio.Interface.Elektrik.IPVModul
		Dim eintrag As DachInfo
		eintrag = getDachinfoMitVerschaltungsID(p_ID)
		' Nothing is returned when no info entry has this ID.
		If eintrag Is Nothing Then
			Return Nothing
		End If
		Return eintrag.DachPVM
	End Function


	Public Function getDachinfoPVMNeigungMitVerschaltungsID(ByVal p_ID As Integer) As Double
		Dim eintrag As DachInfo
		eintrag = getDachinfoMitVerschaltungsID(p_ID)
		' A missing entry returns 0.0, which callers cannot tell apart from a real tilt of zero.
		If eintrag Is Nothing Then
			Return 0.0
		End If
		Return eintrag.getNeigung
	End Function


	Public Function getDachinfoPVMAusrichtungMitVerschaltungsID(ByVal p_ID As Integer) As Double
		Dim eintrag As DachInfo
		eintrag = getDachinfoMitVerschaltungsID(p_ID)
		' As with the tilt, a missing entry gives 0.0 for the orientation.
		If eintrag Is Nothing Then
			Return 0.0
		End If
		Return eintrag.getAusrichtung
	End Function


	Public Function getDachnameAusDachinfoMitVerschaltungsID(ByVal p_ID As Integer) As String
		Dim eintrag As DachInfo
		eintrag = getDachinfoMitVerschaltungsID(p_ID)
		If eintrag Is Nothing Then
			Return String.Empty
		End If
		Return eintrag.Dachname
	End Function

	''' <summary>
	''' A linear search that returns the first entry with an equal ID, or Nothing. The four lookup
	''' helpers above rely on it.
	''' </summary>
	Public Function getDachinfoMitVerschaltungsID(ByVal p_ID As Integer) As DachInfo
		Dim eintrag As DachInfo = Nothing
		For Each _dachInfo As DachInfo In getDachInfoListe()
			If p_ID = _dachInfo.ID Then
				eintrag = _dachInfo
				Exit For
			End If
		Next
		Return eintrag
	End Function

	'''<summary>
	'''Gibt das erste Dach zurück. Jedoch wird nicht sichergestellt, ob es auch das Erste ist, wenn die Dachliste während der Ausführung sortiert wird.
	'''</summary>
	''' <remarks></remarks>
	Public Function getErstesDach() As Dachzeichnung
		' Returns Nothing for a project without roofs. It reads g_projekt.Daecher directly rather
		' than calling getDaecher.
		getErstesDach = Nothing
		If g_projekt.Daecher.Count <= 0 Then
			Exit Function
		End If
		getErstesDach = g_projekt.Daecher(0)
	End Function

#End Region

#Region "Dach-ID Management"
	''' <summary>
	''' Holds the last ID handed out, not the next one.
	''' </summary>
	Private m_DachIDGeneriert As Integer

	Friend Function getNextID() As Integer
		' The counter is incremented before it is returned, so after setIDGenerator(n) the next ID
		' is n + 1, and after resetIDGenerator the first ID is 0.
		m_DachIDGeneriert += 1
		Return m_DachIDGeneriert
	End Function

	Public Sub resetIDGenerator()
		setIDGenerator(-1)
	End Sub

	Public Sub setIDGenerator(ByVal aktuelleID As Integer)
		' Passing the highest ID already in use makes the next generated ID one greater than it.
		m_DachIDGeneriert = aktuelleID
	End Sub
#End Region

#Region "Elektrik"

	''' <summary>
	''' Convertiert einen Pvspeicher in ein IPvSpeicher
	''' </summary>
	''' <param name="p_PVSpeicher">Der zu convertierende Speicher</param>
	''' <returns>Konvertierter IPvSpeicher</returns>
	''' <remarks></remarks>
	Private Function ConvertPVSpeicher(ByVal p_PVSpeicher As Object) As IPvSpeicher
		' The parameter is typed Object, and VB's relaxed delegate conversion lets it be bound to
		' a typed Converter. An item that does not implement the interface raises
		' InvalidCastException.
		Return DirectCast(p_PVSpeicher, IPvSpeicher)
	End Function

	''' <summary>
	''' Gibt alle IPVSpeicher der Akkudatenbank als IPVSpeicher zurück
	''' </summary>
	''' <returns>Liste der IPVSpeicher</returns>
	''' <remarks></remarks>
	Public Function getElektrikIPvSpeicher() As List(Of IPvSpeicher)
		' ConvertAll builds a new list holding the same items, typed as the interface.
		Return getAkkuDatabase.ConvertAll(Of IPvSpeicher)(New Converter(Of Galnelio.Artikel.PvSpeicher, IPvSpeicher)(AddressOf ConvertPVSpeicher))
	End Function

	''' <summary>
	''' Convertiert einen Modulverteiler in ein IModulverteiler
	''' </summary>
	''' <param name="p_Modulverteiler">Der zu convertierende Modulverteiler</param>
	''' <returns>Konvertierter IModulverteiler</returns>
	''' <remarks></remarks>
	Private Function ConvertModulverteiler(ByVal p_Modulverteiler As Object) As IModulverteiler
		Return DirectCast(p_Modulverteiler, IModulverteiler)
	End Function

	''' <summary>
	''' Gibt alle IModulverteiler der Modulverteilerdatenbank als IModulverteiler zurück
	''' </summary>
	''' <returns>Liste der IModulverteiler</returns>
	''' <remarks></remarks>
	Public Function getElektrikIModulverteiler() As List(Of IModulverteiler)
		' A missing database returns Nothing, whereas the battery and inverter functions call
		' ConvertAll without this check.
		If getModulverteilerDatabase() Is Nothing Then
			Return Nothing
		End If
		Return getModulverteilerDatabase.ConvertAll(Of IModulverteiler)(New Converter(Of PVscout.Artikel.Modulverteiler, IModulverteiler)(AddressOf ConvertModulverteiler))
	End Function


	''' <summary>
	''' Convertiert einen Wechselrichter in ein IWechselrichter
	''' </summary>
	''' <param name="p_Wechselrichter">Der zu convertierende Wechselrichter</param>
	''' <returns>Konvertierter IWechselrichter</returns>
	''' <remarks></remarks>
	Private Function ConvertWechselrichter(ByVal p_Wechselrichter As Object) As IWechselrichter
		Return DirectCast(p_Wechselrichter, IWechselrichter)
	End Function

	''' <summary>
	''' Gibt alle IWechselrichter der Wechselrichterdatenbank als IWechselrichter zurück
	''' </summary>
	''' <returns>Liste der IWechselrichter</returns>
	''' <remarks></remarks>
	Public Function getElektrikIWechselrichter() As List(Of IWechselrichter)
		Return getWechselrichterDatabase.ConvertAll(Of IWechselrichter)(New Converter(Of PVscout.Artikel.Wechselrichter, IWechselrichter)(AddressOf ConvertWechselrichter))
	End Function

	''' <summary>
	''' Gibt alle Listeneinträge der Liste von Wechselrichtern als IWechselrichter zurück
	''' </summary>
	''' <param name="p_WRList">Liste mit Wechselrichtern</param>
	''' <returns>Liste der IWechselrichter</returns>
	''' <remarks></remarks>
	Public Function getElektrikIWechselrichterVonList(ByVal p_WRList As List(Of PVscout.Artikel.Wechselrichter)) As List(Of IWechselrichter)
		' Uses the same cast as the database version; p_WRList itself must not be Nothing.
		Return p_WRList.ConvertAll(Of IWechselrichter)(New Converter(Of PVscout.Artikel.Wechselrichter, IWechselrichter)(AddressOf ConvertWechselrichter))
	End Function

	''' <summary>
	''' Convertiert einen Freischalter in ein IFreischalter
	''' </summary>
	''' <param name="p_Freischalter">Der zu convertierende Freischalter</param>
	''' <returns>Konvertierter IFreischalter</returns>
	''' <remarks></remarks>
	Private Function ConvertFreischalter(ByVal p_Freischalter As Object) As IFreischalter
		' Uses the same pattern as the other converters: a plain DirectCast to the interface.
		Return DirectCast(p_Freischalter, IFreischalter)
	End Function

#End Region

End Module
