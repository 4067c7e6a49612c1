' Drives the internet update dialog: worker code reports progress and errors into one shared
' message slot, and a timer on the UI thread shows them and decides when the update is finished.
' addFehlermeldung, setStatus and WriteErrorLog all write that slot under m_meldungLock.
' m_Timer_Tick empties it, puts each message at the top of the status text, and shows the remote
' version once. When none of the four bw components is busy, the tick stops the timer and reports
' the outcome. The checkbox handlers decide which controls and the start button are enabled, and
' getHTTPScompletteString builds the download URLs from login and license values.
Imports Galnelio
Imports System.IO
Imports Galnelio.Lizenz
Imports System.Data.SqlClient
Imports System.IO.Path
Imports System.ComponentModel

Partial Public Class FrmInternetUpdate
	Inherits FrmBase

	''' <summary>
	''' Holds one pending message only, so a second report before the next tick overwrites the
	''' first.
	''' </summary>
	Private m_meldung As String
	''' <summary>
	''' Guards m_meldung, m_FehlerNummer and m_setFehlervorhanden together, so the timer never reads
	''' fields from two different reports.
	''' </summary>
	Private ReadOnly m_meldungLock As New Object()
	Private m_setFehlervorhanden As Boolean
	''' <summary>
	''' Set outside this code and read by the timer, which shows it once and then clears it.
	''' </summary>
	Private m_remoteVersionsString As String

	''' <summary>
	''' When Nothing, getHTTPScompletteString leaves all license and credential entries out of the
	''' URL.
	''' </summary>
	Private Shared s_license As Galnelio.Lizenz.Lizenz

	Private Sub resetStatus()
		MyBase.resetStatus()
		Me.pbProgramm.Value = 0
		Me.lblProgrammProzent.Text = Me.pbProgramm.Value.ToString("") & ""
		Me.pbDatenbank.Value = 0
		Me.lblDatenbankProzent.Text = Me.pbDatenbank.Value.ToString("") & ""
		Me.pbStandorte.Value = 0
		Me.lblStandorteProzent.Text = Me.pbStandorte.Value.ToString("") & ""
		Me.m_FehlerVorhanden = False
		Me.m_Statusobject.Text = ""
	End Sub

	''' <summary>
	''' Writes all three values as one unit; the last caller before a tick wins.
	''' </summary>
	Private Sub addFehlermeldung(ByVal p_meldung As String, ByVal p_FehlerNummer As Integer, ByVal p_setFehlervorhanden As Boolean)

		SyncLock Me.m_meldungLock
			Me.m_meldung = p_meldung
			Me.m_FehlerNummer = p_FehlerNummer
			Me.m_setFehlervorhanden = p_setFehlervorhanden
		End SyncLock

	End Sub

	''' <summary>Die Meldung der Worker (Text, Fehlernummer, Fehler vorhanden), wie addFehlermeldung.</summary>
	Private Overloads Sub setStatus(ByVal p_meldung As String, ByVal p_FehlerNummer As Integer, ByVal p_setFehlervorhanden As Boolean)
		addFehlermeldung(p_meldung, p_FehlerNummer, p_setFehlervorhanden)
	End Sub

	''' <summary>Die Meldung der Worker (Text, Fehlernummer, Fehler vorhanden), wie addFehlermeldung.</summary>
	Private Sub WriteErrorLog(ByVal p_meldung As String, ByVal p_FehlerNummer As Integer, ByVal p_setFehlervorhanden As Boolean)
		addFehlermeldung(p_meldung, p_FehlerNummer, p_setFehlervorhanden)
	End Sub

	''' <summary>
	''' Runs on the UI thread, so this is where worker reports reach the controls.
	''' </summary>
	Private Sub m_Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_Timer.Tick

		Me.Cursor = Cursors.WaitCursor

		SyncLock Me.m_meldungLock
		' An empty message means nothing is pending. New lines go at the front: at 10:15:30,
		' message X with number 5 gives "10:15:30" & Allg_Error & "X" & Tab & AllgErrorNummer &
		' "5" & Tab, followed by the old text. Without a number, two tabs take the place of the
		' number column.
		If Me.m_meldung <> String.Empty Then
			If Me.m_FehlerNummer <> 0 Then
				Me.m_Statusobject.Text = DateTime.Now.ToLongTimeString _
												& Ressources.Allg_Error _
												& Me.m_meldung & Chr(9) _
												& Ressources.AllgErrorNummer & Me.m_FehlerNummer.ToString _
												& Chr(9) & Me.m_Statusobject.Text
			Else
				Me.m_Statusobject.Text = DateTime.Now.ToLongTimeString _
												& Ressources.Allg_Error _
												& Me.m_meldung & Chr(9) & Chr(9) _
												& Me.m_Statusobject.Text
			End If
			' The form-wide error flag can only be switched on here, never off; resetStatus clears
			' it.
			If Me.m_setFehlervorhanden Then
				Me.m_FehlerVorhanden = True
			End If
			' Clearing the slot stops the same message from being added again on the next tick.
			Me.m_meldung = String.Empty
			Me.m_FehlerNummer = 0
			Me.m_setFehlervorhanden = False
		End If
		End SyncLock

		' The version label is updated once, and later ticks skip it until a new value arrives.
		If Me.m_remoteVersionsString IsNot String.Empty Then
			Me.lblRemoteVersion.Text = Me.m_remoteVersionsString
			Me.lblRemoteVersion.Refresh()
			Me.m_remoteVersionsString = String.Empty
		End If

		' While any worker is busy, the tick only passes messages on; the final handling waits
		' until all four are idle.
		If Me.bwProgrammUpdate.IsBusy _
		 Or Me.bwDatenbank.IsBusy _
		 Or Me.bwStandorte.IsBusy _
		 Or Me.bwVersionCheck.IsBusy Then
			Exit Sub
		End If

		' Stopping first makes the closing message box appear only once.
		Me.m_Timer.Stop()

		' A cancel takes precedence over an error. Error 999 gets its own message, and any other
		' number gets the generic one. With neither, setting DialogResult closes the dialog.
		If Me.m_Abbruch Then
			ModMsgBox.MsgBox(CStr(Galnelio.Sprache.Sprache.getText("")), MsgBoxStyle.Exclamation)
		ElseIf Me.m_FehlerVorhanden Then
			Select Case Me.m_FehlerNummer
				Case 999
					ModMsgBox.MsgBox(CStr(Galnelio.Sprache.Sprache.getText(Ressources.Update_NoAnsweronupdatecheck)), MsgBoxStyle.Exclamation)
				Case Else
					ModMsgBox.MsgBox(CStr(Galnelio.Sprache.Sprache.getText(Ressources.Allg_UpdateunbekannterFehler)), MsgBoxStyle.Exclamation)
			End Select
		Else
			Me.DialogResult = DialogResult.Cancel
		End If

		Me.m_Statusobject.Update()
		Me.m_Statusobject.Refresh()
		Me.Cursor = Cursors.Default
	End Sub


	''' <summary>
	''' Bestätigung des Formularschliessens, falls sich noch ein Thread in Bearbeitung befindet.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub FrmInternetUpdate_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
		' Blocks every close attempt while updateLaeuft reports true.
		If Me.updateLaeuft() Then
			e.Cancel = True
		End If
	End Sub

	Private Sub FrmInternetUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		Me.resetStatus()
	End Sub

	''' <summary>
	''' Start is enabled only if at least one of the three checkboxes is both enabled and checked; a
	''' checked but disabled box does not count.
	''' </summary>
	Private Sub checkButtonStart()

		Dim startEnabled As Boolean

		startEnabled = False

		If Me.cChkProgram.Enabled Then
			If Me.cChkProgram.Checked Then
				startEnabled = True
			End If
		End If

		If Me.cChkCatalog.Enabled Then
			If Me.cChkCatalog.Checked Then
				startEnabled = True
			End If
		End If

		If Me.cbStandorteUpdate.Enabled Then
			If Me.cbStandorteUpdate.Checked Then
				startEnabled = True
			End If
		End If

		Me.btnStart.Enabled = startEnabled
	End Sub

	''' <summary>
	''' Keeps the catalog checkbox's Enabled state in step with its group box.
	''' </summary>
	Private Sub grpDatenbank_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cGbCatalog.EnabledChanged
		Me.cChkCatalog.Enabled = Me.cGbCatalog.Enabled
	End Sub

	Private Sub schreibeAnzahlStandorte(ByVal p_local As Integer, ByVal p_web As Integer)

		Dim m_delegate As delegateSchreibeAnzahl

		' When called from another thread, the method calls itself again through Invoke on the UI
		' thread and waits for it to finish. For 3 and 5 the label reads "3" & AnzahlVorhanden &
		' "5".
		If Me.lblAnzahlStandorte.InvokeRequired Then
			m_delegate = New delegateSchreibeAnzahl(AddressOf Me.schreibeAnzahlStandorte)
			Dim args As Object() = {p_local, p_web}

			Me.Invoke(m_delegate, args)

		Else

			Me.lblAnzahlStandorte.Text = CStr(p_local) & Ressources.AnzahlVorhanden & CStr(p_web)
		End If
	End Sub
	Private Sub schreibeAnzahlDatenbanken(ByVal p_local As Integer, ByVal p_web As Integer)

		Dim m_delegate As delegateSchreibeAnzahl

		If Me.lblAnzahlDatenbanken.InvokeRequired Then
			m_delegate = New delegateSchreibeAnzahl(AddressOf Me.schreibeAnzahlDatenbanken)
			Dim args As Object() = {p_local, p_web}

			Me.Invoke(m_delegate, args)

		Else

			Me.lblAnzahlDatenbanken.Text = CStr(p_local) & Ressources.AnzahlVorhanden & CStr(p_web)
		End If
	End Sub

	''' <summary>
	''' Hashtable.Add throws on a duplicate key, so each id is added exactly once.
	''' </summary>
	Private Shared Function getHTTPScompletteString(ByVal p_file As Object, Optional ByVal p_folder As String = "") As String

		Dim IDS As Collections.Hashtable

		IDS = New Hashtable
		With IDS
			.Add(id_logInMandantenID, MandantenID)
			.Add(id_logInRechnername, My.Computer.Name)
		End With


		Dim file(1) As String

		' A path in p_file is split up. For folder "a" and file "b\c\d.txt", the folder becomes
		' "ab" & AllgLeerString & "c" and the file becomes "d.txt". The directory part is joined
		' to p_folder with no separator.
		If Not IsNothing(p_file) Then
			If CStr(p_file).IndexOf(DirectorySeparatorChar) <> -1 Then

				file(0) = p_folder
				file(1) = CStr(p_file).Substring(0, CStr(p_file).LastIndexOf(DirectorySeparatorChar))
				p_folder = String.Concat(file)
				p_folder = p_folder.Replace(CStr(DirectorySeparatorChar), Ressources.AllgLeerString)
				p_file = CStr(p_file).Substring(CStr(p_file).LastIndexOf(DirectorySeparatorChar) + 1)

			End If
		End If

		' p_folder defaults to "", so the folder entry is left out only if a caller passes
		' Nothing.
		If Not IsNothing(p_folder) Then
			IDS.Add(id_webVerzeichnis, p_folder)
		End If

		If s_license IsNot Nothing Then
			With IDS
				.Add(id_logInMandantenName, s_license.Mandantenname)
				.Add(id_logInPasswort, s_license.Passwort)
				.Add(id_logInBenutzername, s_license.Benutzername)
				.Add(id_logInLizenznummer, s_license.Lizenznummer)
				.Add(id_logInKundennummer, s_license.Kundennummer)
			End With
		End If

		With IDS
			.Add(id_webDateiname, p_file)
		End With


		Return Galnelio.Web.ModWeb.getUrl(id_result, IDS)
	End Function


	''' <summary>
	''' Passes no folder, so the folder entry is an empty string.
	''' </summary>
	Private Function getProgrammupdateCheckdatei() As String

		Return getHTTPScompletteString(id_get_programmupdate_releases)

	End Function

	Private Function getProgrammupdateSetupdatei() As String

		Return getHTTPScompletteString(id_get_programmupdate_setupdatei)

	End Function

	''' <summary>
	''' Turns every control in the program group on or off with the checkbox, matched by Name,
	''' except the checkbox itself and the progress bar; then checks the start button again.
	''' </summary>
	Private Sub cbProgrammUpdate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cChkProgram.CheckedChanged

		Dim m_ctrl As Control

		For Each m_ctrl In Me.cGbProgram.Controls
			If m_ctrl.Name <> Me.cChkProgram.Name Then
				If m_ctrl.Name <> Me.pbProgramm.Name Then
					If Me.cChkProgram.Checked Then
						m_ctrl.Enabled = True
					Else
						m_ctrl.Enabled = False
					End If
				End If
			End If
		Next
		Me.checkButtonStart()
	End Sub

End Class
