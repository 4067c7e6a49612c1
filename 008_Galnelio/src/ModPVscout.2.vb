' Prepares the per-user folders under the application data directory (company, company plus
' product, and its Log subfolder) and removes two legacy folders under the user's documents. It
' also maps the executing assembly's name to a setup folder name and reads slash-prefixed
' command-line parameters. Other members wrap the language text lookup with optional placeholder
' formatting and load the program icon from an embedded resource. The folder paths are all built
' from the same three parts (the ApplicationData path, Application.CompanyName and
' Application.ProductName), so changing one of these moves every folder.
Imports LANDANEX
Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Module ModPVscout
    ''' <summary>
    ''' Shared dialog references; WithEvents lets module members handle their events through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents g_dlgPSetting As FrmProgrammSetting
    Public WithEvents g_dlgSplash As FrmSplash
    'Diese Konstante muss erhöht werden wenn eine neue Datenbank erstellt wird
    Public Const c_AnzahlDatenbanken As Integer = 13

    Sub checkAllDirectorys()

        Dim m_AppPaths As List(Of String)
        Dim m_paths() As String

        ' New String(1) {} has upper bound 1, so the array holds two elements; the arrays below
        ' follow the same rule.
        m_paths = New String(1) {}
        m_paths(0) = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        m_paths(1) = getFirmenname()
        checkAndCreateDirectory(MergePathes(m_paths))

        m_paths = New String(2) {}
        m_paths(0) = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        m_paths(1) = getFirmenname()
        m_paths(2) = getModulName()
        checkAndCreateDirectory(MergePathes(m_paths))

        ' The Log folder sits one level below the product folder, e.g.
        ' ApplicationData\Company\Product\Log.
        checkAndCreateDirectory(getLogPfad())

        'Alte Verzeichnisse unter Eigene Dateien werden entfernt
        m_AppPaths = New List(Of String)
        ' The subfolder is listed before its parent; deleting the parent recursively first would
        ' only make the Exists check skip the child.
        m_paths = New String(2) {}
        m_paths(0) = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        m_paths(1) = "Solarsoftware"
        m_paths(2) = "PVscout"
        m_AppPaths.Add(MergePathes(m_paths))

        m_paths = New String(1) {}
        m_paths(0) = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        m_paths(1) = "Solarsoftware"
        m_AppPaths.Add(MergePathes(m_paths))

        ' One Try encloses the whole loop, so an exception on the first folder also skips the
        ' second and shows its message and stack trace; failures while creating the folders above
        ' are not caught here.
        Try
            For Each thisFolder As String In m_AppPaths
                If Not Directory.Exists(thisFolder) Then
                    Continue For
                End If
                Directory.Delete(thisFolder, True)
            Next
        Catch ex As Exception
            MessageBox.Show("Fehler: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' The Object argument is converted to String at the Directory calls; CreateDirectory also
    ''' creates any missing parent folders.
    ''' </summary>
    Private Sub checkAndCreateDirectory(ByVal p_path As Object)

        If (Directory.Exists(p_path)) Then
            Exit Sub
        End If

        'Directory existiert nicht und wir legen Ihn an
        Directory.CreateDirectory(p_path)

    End Sub

    Public Function getDefaultFileName() As String

        'Sprachneutral 
        Dim tmp As String = CStr(get_Language_Token("Projekt"))
        ' A null or empty language text falls back to the product name, so a missing translation
        ' still yields a usable default file name.
        If VariableIstBelegt(tmp) Then
            Return CStr(get_Language_Token("Projekt"))
        End If

        Return getModulName()

    End Function

    Public Function getGuid() As String

        ' The assembly must carry a GuidAttribute; without one GetCustomAttribute returns Nothing
        ' and reading Value throws.
        Return CType(Runtime.InteropServices.GuidAttribute.GetCustomAttribute(Reflection.Assembly.GetExecutingAssembly, GetType(Runtime.InteropServices.GuidAttribute), True), Runtime.InteropServices.GuidAttribute).Value

    End Function

    Public Function getPfadSetupOrdner() As String
        ' Select Case True takes the first case whose condition is true, so the "PVscout" plus
        ' company "Basis" case must stay ahead of the plain "PVscout" case. K2 and L2 share the
        ' folders of K and L, and any unlisted assembly name falls back to Setup_PVscout.
        Select Case True
            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "PVscout" AndAlso getFirmenname() = "Basis"
                Return "Setup_Basis"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "PVscout"
                Return "Setup_PVscout"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "PVscout Classic"
                Return "Setup_PVscout"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante A"
                Return "Setup_Variante A"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante B"
                Return "Setup_Variante B"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante C"
                Return "Setup_Variante C"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante D"
                Return "Setup_Variante D"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante E"
                Return "Setup_Variante E"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante F"
                Return "Setup_Variante F"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante G"
                Return "Setup_Variante G"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante H"
                Return "Setup_Variante H"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante I"
                Return "Setup_Variante I"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante J"
                Return "Setup_Variante J"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante K"
                Return "Setup_Variante K"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante K2"
                Return "Setup_Variante K"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante L"
                Return "Setup_Variante L"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante M"
                Return "Setup_Variante M"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante L2"
                Return "Setup_Variante L"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante N"
                Return "Setup_Variante N"

            Case Reflection.Assembly.GetExecutingAssembly.GetName.Name = "Variante O"
                Return "Setup_Variante O"

            Case Else
                Return "Setup_PVscout"
        End Select
    End Function

    Public Function getApplicationIcon() As System.Drawing.Icon
        Return ImageHelper.LoadImageFromRessource(Of System.Drawing.Icon)(GetEmbeddedRessource("Logo.ico"))
    End Function

    Public Function getFilterProjektdateien() As String
        Return CStr(get_Language_Token("Projektdateien"))
    End Function

    ''' <summary>
    ''' Liefert den Wert eines benannten Startparameters aus der Kommandozeile
    ''' </summary>
    Public Function getNamedParameter(ByVal p_Parameter As Galnelio.ERP.ERPConnetion.Parametertyp) As String

        ' The first element is the executable path; it is tested too, but it only matches if it
        ' starts with a slash.
        Dim m_Args() As String = Environment.GetCommandLineArgs()

        For Each tmpItem As String In m_Args
            ' The argument is matched case-insensitively against the slash-prefixed enum member
            ' name, but the prefixes below are case-sensitive; an argument that matches no prefix
            ' is skipped and the search goes on.
            If tmpItem.ToLower.StartsWith("/" & p_Parameter.ToString.ToLower) Then
                ' Example: the argument "/param1=abc" yields "abc". Replace removes every
                ' occurrence of the prefix, not only the leading one.
                Select Case True
                    Case tmpItem.StartsWith("/param1=") : Return tmpItem.Replace("/param1=", "")
                    Case tmpItem.StartsWith("/param2=") : Return tmpItem.Replace("/param2=", "")
                    Case tmpItem.StartsWith("/param3=") : Return tmpItem.Replace("/param3=", "")
                    Case tmpItem.StartsWith("/param4=") : Return returnStartLanguage(tmpItem)
                    Case tmpItem.StartsWith("/param5=") : Return tmpItem.Replace("/param5=", "")
                    Case tmpItem.StartsWith("/param6=") : Return tmpItem.Replace("/param6=", "")
                End Select
            End If
        Next

        ' Returned when no argument both matches the parameter name and starts with one of the
        ' listed prefixes.
        Return String.Empty

    End Function

    ''' <summary>
    ''' The untyped parameter is Object, hence the CStr before Replace; the result is stripped the
    ''' same way as the other prefixes.
    ''' </summary>
    Private Function returnStartLanguage(ByVal p_tmpItem) As String
        Return CStr(p_tmpItem).Replace("/param4=", "")
    End Function

    ''' <summary>
    ''' Der Firmenname, unter dem die Programmordner liegen (Firmenattribut der Assembly).
    ''' </summary>
    Private Function getFirmenname() As String
        Return Application.CompanyName
    End Function

    ''' <summary>
    ''' Der Programmname (Produktattribut der Assembly).
    ''' </summary>
    Private Function getModulName() As String
        Return Application.ProductName
    End Function

    Private Function MergePathes(ByVal p_Pfade As String()) As String
        Return Galnelio.Helper.IO.CombinePath(p_Pfade)
    End Function

    ''' <summary>
    ''' Der Ordner der Protokolle unter dem Programmordner der Anwendungsdaten.
    ''' </summary>
    Private Function getLogPfad() As String
        ' Built from the same parts as the product folder created in checkAllDirectorys, plus
        ' "Log".
        Return MergePathes(New String() {Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), getFirmenname(), getModulName(), "Log"})
    End Function

    Private Function get_Language_Token(ByVal p_TextKey As String) As Object
        Return Galnelio.Sprache.Sprache.getText(p_TextKey)
    End Function

    Private Function VariableIstBelegt(ByVal p_Wert As String) As Boolean
        ' Whitespace-only text counts as set.
        Return Not String.IsNullOrEmpty(p_Wert)
    End Function

    ''' <summary>
    ''' Der Inhalt der eingebetteten Ressource, deren Name auf p_Name endet; Nothing, wenn keine.
    ''' </summary>
    Private Function GetEmbeddedRessource(ByVal p_Name As String) As Stream
        ' Manifest resource names carry a namespace prefix, so the match is on the name's end,
        ' ignoring case; the first match wins and the caller owns the returned stream.
        Dim l_Assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        For Each l_Name As String In l_Assembly.GetManifestResourceNames()
            If l_Name.EndsWith(p_Name, StringComparison.OrdinalIgnoreCase) Then Return l_Assembly.GetManifestResourceStream(l_Name)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Der Text zum Textschlüssel in der eingestellten Sprache; mit Werten werden sie in seine
    ''' Platzhalter ({0}, {1} ...) eingesetzt.
    ''' </summary>
    Public Function getSprachtext(ByVal p_TextKey As String, ByVal ParamArray p_Werte() As Object) As String
        Dim text As String = Galnelio.Sprache.Sprache.getText(p_TextKey)
        ' Without values the text is returned as is, so literal braces in it are not parsed.
        ' Example: "Datei {0} fehlt" with "a.pvs" gives "Datei a.pvs fehlt"; a placeholder index
        ' beyond the values supplied makes String.Format throw a FormatException.
        If p_Werte Is Nothing OrElse p_Werte.Length = 0 Then Return text
        Return String.Format(text, p_Werte)
    End Function

End Module
