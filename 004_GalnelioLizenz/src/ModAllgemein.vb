''' <summary>
''' Handles a product's licensing: it builds license file paths, keeps a per-product error counter
''' and runs online license activation with user feedback. The counter is stored under the user's
''' application data folder in a file encrypted and compressed through the shared m_ser instance. On
''' disk, the counter exists only in that encrypted file, because writeError deletes the plain text
''' copy after saving. checkErrors must run before resetErrors or increaseError, because only it
''' sets m_Produkt, which decides the encrypted file's name. aktiviereLizenz calls aquireLicense,
''' writes a Lizenz file on success and reports the outcome in a message box.
''' </summary>
Public Module ModAllgemein
	Public Delegate Sub delegateDoSomething()

#Region "Allgemein"
	''' <summary>
	''' Shared instance through which readError and writeError decrypt and encrypt every counter
	''' file.
	''' </summary>
	Public m_ser As Serialisation = Serialisation.create(New Byte() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}, _
														New Byte() {1, 2, 3, 4, 5, 6, 7, 8}, _
														New System.Security.Cryptography.TripleDESCryptoServiceProvider(), _
														1024, _
														System.Text.Encoding.UTF8)

	''' <summary>
	''' Set only by checkErrors and read by convertTXTtoZIPENC, so until checkErrors runs, encrypted
	''' file names are built from an empty product name.
	''' </summary>
	Public m_Produkt As String = String.Empty

#Region "license file name"
	''' <summary>
	''' Chooses among three cases. If both path and file name are empty, it returns a ".pe" file in
	''' AppData\[company\]product and creates that folder. If only the file name is given, it
	''' returns that name unchanged. Otherwise it joins path and name with the separator, which
	''' leaves a trailing separator when the name is empty.
	''' </summary>
	Function getLicenseFileName(ByVal p_LizenzdateiPfad As String, _
														 ByVal p_LizenzdateiDateiname As String, _
														 ByVal p_ProduktFirma As String, _
														 ByVal p_ProduktName As String) As String
		Dim pfad As String
		If [String].IsNullOrEmpty(p_LizenzdateiPfad) AndAlso [String].IsNullOrEmpty(p_LizenzdateiDateiname) Then
			pfad = String.Empty
			If [String].IsNullOrEmpty(p_ProduktFirma) Then
				pfad = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString(), p_ProduktName)
			Else
				pfad = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString(), IO.Path.Combine(p_ProduktFirma, p_ProduktName))
			End If
			If Not IO.Directory.Exists(pfad) Then
				IO.Directory.CreateDirectory(pfad)
			End If
			Return pfad & IO.Path.DirectorySeparatorChar & ".pe"
		End If
		If [String].IsNullOrEmpty(p_LizenzdateiPfad) AndAlso Not [String].IsNullOrEmpty(p_LizenzdateiDateiname) Then
			Return p_LizenzdateiDateiname
		End If
		Return p_LizenzdateiPfad & IO.Path.DirectorySeparatorChar & p_LizenzdateiDateiname
	End Function
	Function getLicenseFileName(ByVal p_LizenzdateiPfad As String, ByVal p_LizenzdateiDateiname As String) As String
		Return getLicenseFileName(p_LizenzdateiPfad, p_LizenzdateiDateiname, [String].Empty, [String].Empty)
	End Function
	Function getLicenseFileName(ByVal p_LizenzdateiDateiname As String) As String
		Return getLicenseFileName([String].Empty, p_LizenzdateiDateiname, [String].Empty, [String].Empty)
	End Function
	Function getLicenseFileNameByProduct(ByVal p_ProduktFirma As String, ByVal p_ProduktName As String) As String
		Return getLicenseFileName([String].Empty, [String].Empty, p_ProduktFirma, p_ProduktName)
	End Function
	Function getLicenseFileNameByProduct(ByVal p_ProduktName As String) As String
		Return getLicenseFileName([String].Empty, [String].Empty, [String].Empty, p_ProduktName)
	End Function

#End Region

#Region "error Verwaltung"
	''' <summary>
	''' A literal subfolder name under the roaming application data folder, not a special-folder
	''' lookup.
	''' </summary>
	Public m_ErrorCounterMelvatoPath As String = "ApplicationData"

	''' <summary>
	''' Returns True when no counter file exists (it creates one holding 0) or when the stored count
	''' is below 10. It returns False from 10 on.
	''' </summary>
	Function checkErrors(ByVal p_Produktname As String) As Boolean
		Dim nFile As String
		m_Produkt = p_Produktname
		nFile = getErrorFile(p_Produktname)

		If Not IO.File.Exists(convertTXTtoZIPENC(nFile)) Then
			writeError(nFile, 0)
			Return True
		End If
		If checkDisable(readError(nFile)) Then
			Return True
		End If
		Return False
	End Function
	Function getErrorFile(ByVal p_Produkt As String) As String
		' For product "Demo" the name becomes ".omed.sh" via createFilenameByProduct.
		Dim OK As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString(), _
												m_ErrorCounterMelvatoPath, _
												createFilenameByProduct(p_Produkt) & ".sh")
		Return OK
	End Function

	Function readError(ByVal p_File As String) As Integer
		Dim tmp_String As String
		Dim tmp_Int As Integer
		Dim tmp_ns As String = convertTXTtoZIPENC(p_File)
		' Only the encrypted file is read; the ".sh" path serves just to locate its folder.
		Dim tmp_sr As IO.StreamReader = m_ser.getDecryptedDecompressedFile(tmp_ns, System.Text.Encoding.UTF8)
		tmp_String = tmp_sr.ReadLine()
		tmp_Int = 10
		' An empty or non-numeric first line counts as 10, which checkDisable treats as disabled.
		If Not Integer.TryParse(tmp_String, tmp_Int) Then
			tmp_Int = 10
		End If
		tmp_sr.Close()
		tmp_sr.Dispose()
		Return tmp_Int
	End Function
	Function checkDisable(ByVal p_count As Integer) As Boolean
		' The limit is 10: counts 0 to 9 allow use.
		If p_count < 10 Then
			Return True
		End If
		Return False
	End Function
	Sub resetErrors(ByVal p_Produktname As String)
		Dim File As String = getErrorFile(p_Produktname)

		' Does nothing if no counter file exists yet.
		If IO.File.Exists(convertTXTtoZIPENC(File)) Then
			writeError(File, 0)
		End If
	End Sub

	Sub increaseError(ByVal p_Produktname As String)
		Dim tmp_nFile As String = getErrorFile(p_Produktname)
		Dim tmp_count As Integer
		If IO.File.Exists(convertTXTtoZIPENC(tmp_nFile)) Then
			tmp_count = readError(tmp_nFile)
			' Reads the current count and writes it back incremented. A missing file starts at 1.
			writeError(tmp_nFile, tmp_count + 1)
		Else
			writeError(tmp_nFile, 1)
		End If
	End Sub
	''' <summary>
	''' Writes the count to a plain text file first, then saves it encrypted and compressed as the
	''' .zipenc file, and finally deletes the plain file. The folder is created first so that both
	''' writes can succeed on first use.
	''' </summary>
	Sub writeError(ByVal tmp_File As String, ByVal tmp_Count As Integer)
		IO.Directory.CreateDirectory(New IO.FileInfo(tmp_File).Directory.FullName)
		Dim tmp_sw As New IO.StreamWriter(tmp_File, False, System.Text.Encoding.UTF8, 1)
		tmp_sw.WriteLine(tmp_Count)
		tmp_sw.Close()
		tmp_sw.Dispose()
		Dim tmp_ns As String = convertTXTtoZIPENC(tmp_File)
		m_ser.saveEncryptCompressFile(tmp_File, tmp_ns, System.Text.Encoding.UTF8)
		IO.File.Delete(tmp_File)
	End Sub
#End Region

	''' <summary>
	''' Replaces the last backslash-separated part with the name built from m_Produkt. For example,
	''' "C:\A\ApplicationData\.omed.sh" with m_Produkt "Demo" becomes
	''' "C:\A\ApplicationData\.omed.zipenc".
	''' </summary>
	Private Function convertTXTtoZIPENC(ByVal p_File) As String
		Dim f() As String
		Dim i As Integer
		Dim ende As Integer

		f = CStr(p_File).Split("\"c)
		p_File = [String].Empty

		' With no backslash in the input, ende is -1 and the loop is skipped, so only the bare
		' file name is returned.
		ende = f.Length - 2
		i = 0
		For i = 0 To ende Step 1
			p_File &= f(i) & "\"
		Next
		p_File &= createFilenameByProduct(m_Produkt) & ".zipenc"

		Return p_File
	End Function

	Private Function createFilenameByProduct(ByVal tmp_Produkt) As String
		Dim erg As String = String.Empty
		' Reverses and lowercases the name and prefixes a dot, so "Demo" gives ".omed".
		erg = "." & StrReverse(tmp_Produkt)
		Return erg.ToLower()
	End Function
#End Region

#Region "BasisLicenseTypen"
	''' <summary>
	''' The address passes through p_funcGetText before opening, so the caller can map it per
	''' language.
	''' </summary>
	Sub gotoOnlineWebShop(ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText)
		Process.Start(p_funcGetText("http://www.webshop.example"))
	End Sub
#End Region

#Region "aquireLicense"
	''' <summary>
	''' Returns the text shown to the user. The follow-up delegate runs after the message box
	''' closes, whatever the activation result.
	''' </summary>
	Function aktiviereLizenz(ByVal p_ParentForm As System.Windows.Forms.Form, _
																			ByVal p_Proxy As System.Net.WebProxy, _
																			ByVal p_strLicenseFileName As String, _
																			ByVal p_Seriennummer As String, _
																			ByVal p_CPU As String, _
																			ByVal p_Motherboard As String, _
																			ByVal p_HDD1 As String, _
																			ByVal p_ProduktName As String, _
																			ByVal p_ProduktVersion As String, _
																			ByVal p_FunktionNachDerAktivierung As delegateDoSomething, _
																			ByVal p_funcGetText As ModFrmAktivierungsAssistent.delegateGetText) As String
		Dim state As ModLizenz.stateAquireLicense
		Dim tstr_Error As String
		Dim tdtm As DateTime
		Dim tl As Lizenz
		Dim tButtons As Windows.Forms.MessageBoxButtons
		Dim tIcon As Windows.Forms.MessageBoxIcon
		Dim Titel As String
		Dim nachricht As String
		' The wait cursor covers only the aquireLicense call; the message box shows with the
		' default cursor.
		If p_ParentForm IsNot Nothing Then
			p_ParentForm.Cursor = Cursors.WaitCursor
		End If
		tstr_Error = [String].Empty
		' tstr_Error is filled by aquireLicense and used both in the failure message and in the
		' stored license.
		state = aquireLicense(tstr_Error, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1, p_ProduktName, p_ProduktVersion, p_Proxy)
		If p_ParentForm IsNot Nothing Then
			p_ParentForm.Cursor = Cursors.Default
		End If
		Titel = p_funcGetText("Achtung:")
		nachricht = p_funcGetText("Lizenz konnte nicht aktiviert werden.")
		tButtons = Windows.Forms.MessageBoxButtons.OK
		tIcon = Windows.Forms.MessageBoxIcon.Exclamation
		Select Case state
			Case ModLizenz.stateAquireLicense.SeriennummerNichtVorhanden
				nachricht = p_funcGetText("Die Seriennummer existiert nicht. Lizenz konnte nicht aktiviert werden.")
				tIcon = Windows.Forms.MessageBoxIcon.Exclamation
			Case ModLizenz.stateAquireLicense.KeineLizenzMehrFrei
				nachricht = p_funcGetText("Alle Lizenzen dieser Seriennummer sind bereits vergeben. Lizenz konnte nicht aktiviert werden.")
				tIcon = Windows.Forms.MessageBoxIcon.Exclamation
			Case ModLizenz.stateAquireLicense.OK
				tdtm = getTime(p_Proxy)
				' On success, time, level and update subscription are fetched with the same proxy,
				' and the license is written to p_strLicenseFileName.
				tl = New Lizenz(p_ProduktName, p_ProduktVersion, getLevelOfLicense(p_ProduktName, p_Seriennummer, p_Proxy), getUpdateSubscriptionOfLicense(p_ProduktName, p_Seriennummer, p_Proxy), tdtm, tstr_Error, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1, [String].Empty)
				tl.toFile(p_strLicenseFileName)
				nachricht = p_funcGetText("Lizenz erfolgreich aktiviert:")
				tIcon = Windows.Forms.MessageBoxIcon.Asterisk
			Case Else
				' Other states keep the generic failure text and add any error detail, trimmed in
				' case tstr_Error is empty.
				nachricht = nachricht & " " & tstr_Error
				nachricht = nachricht.Trim()
		End Select

		Windows.Forms.MessageBox.Show(nachricht, Titel, tButtons, tIcon)
		If p_FunktionNachDerAktivierung IsNot Nothing Then
			p_FunktionNachDerAktivierung()
		End If
		Return nachricht
	End Function

#End Region


End Module
