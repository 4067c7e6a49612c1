' Checks PVscout project files and matches location IDs to their location files and suppliers,
' working on the shared g_projekt and g_dlgMain in the ModPVscout module. OpenProject lets the
' user pick a file and passes it to LoadProject. setProjektAfterLoad then checks that the location
' file and the databases the loaded project needs exist, and refreshes the main window. If a
' database is missing, it replaces g_projekt with an empty Projekt and returns False. The
' location-selection handlers scan the location folder with Dir, either to list the suppliers for
' an ID or to find the file name for an ID and supplier, and then store the chosen Standort on
' g_projekt.
Imports System.Deployment.Application
Imports System.IO
Imports Galnelio.Config
Imports Galnelio.Dachzeichnung
Imports Galnelio.CAD
Imports Galnelio.DataContracts.Aenderungsprotokoll
Imports Galnelio.Dialog
Imports Galnelio.exceptions
Imports Galnelio.Interfaces
Imports Galnelio.Serialisation
Imports PVscout.Dachzeichnung
Imports GUI.PVGenerator
Imports Galnelio.Standort.Typ
Imports Galnelio.Typ
Imports Standort = Galnelio.Standort.Standort
Imports Galnelio.Typ.Laenderprefix
Imports PVscout.Util
Imports Galnelio.Controls
Imports Galnelio.Helper
Imports Galnelio.Practices
Imports Galnelio.StandortListe


Partial Module ModPVscout

#Region "Load & Save"


    ''' <summary>
    ''' Returns False only when a needed database path is missing, and by then g_projekt has already
    ''' been replaced by an empty Projekt; otherwise it updates the drawing view and status bar and
    ''' returns True.
    ''' </summary>
    Public Function setProjektAfterLoad() As Boolean
        Dim standortDateiname As String = Nothing

        If g_projekt IsNot Nothing Then
            If g_projekt.Standort IsNot Nothing Then
                ' The full location ID is preferred and the plain StandortId is used only when
                ' KompletteStandortId is Nothing; IIf evaluates both branches, so both properties
                ' are read either way.
                standortDateiname = ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten(CStr(IIf(g_projekt.Standort.KompletteStandortId Is Nothing, g_projekt.Standort.StandortId, g_projekt.Standort.KompletteStandortId)), g_projekt.Standort.StandortLieferant)

                ' A missing location file only leads to an offer of an online update, and only
                ' when an internet connection is present; the load carries on whatever the user
                ' answers.
                If Not File.Exists(String.Join(CStr(Path.DirectorySeparatorChar), New String() {PfadStandorteInklSlash, standortDateiname})) Then
                    If IstInternetVerbindungVorhanden() Then
                        If ModMsgBox.MsgBox("Das geladene Projekt ist defekt. Soll nach einer Online-Lösung gesucht werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                            InternetUpdateStarten(g_dlgMain, False, "", False, True)
                        End If
                    End If
                End If
            End If
        End If

        ' The three checks run in turn and the first missing path ends the method, so the UI steps
        ' below run only when every database the project needs is present.
        If g_projekt.BenoetigtStandortdatenbank Then
            If Not File.Exists(PfadStandortdatenbank) Then
                g_projekt = New Projekt()
                Galnelio.Log.Log.Add("Das Projekt wird unterbrochen, da die zur Bearbeitung benötigten Standortdateien nicht geladen werden konnten.")
                Return False
            End If
        End If

        If g_projekt.BenoetigtWetterdaten Then
            If Not File.Exists(PfadWetterdaten) Then
                g_projekt = New Projekt()
                Galnelio.Log.Log.Add("Die Projektdatei enthält keinen Standort und kann so nicht geöffnet werden.")
                Return False
            End If
        End If

        If g_projekt.BenoetigtModuldatenbank Then
            If Not File.Exists(PfadModuldatenbank) Then
                g_projekt = New Projekt()
                Galnelio.Log.Log.Add("Der zu öffnenden Datei wird kein Projekt zugeordnet. Das Laden des Projekts wird abgebrochen.")
                Return False
            End If
        End If

        setzeAuswahl(Nothing, Color.FromArgb(-1))

        ' When a roof drawing window is active, its Tag holds the drawing control, which is given
        ' the drawing data of the newly loaded project.
        If g_dlgMain.ActiveMdiChild.Tag IsNot Nothing Then
            If TypeOf (g_dlgMain.ActiveMdiChild.Tag) Is UserDachZeichnung Then
                DirectCast(g_dlgMain.ActiveMdiChild.Tag, UserDachZeichnung).DatenDachzeichnung = getDatenDachzeichnung()
            End If
        End If

        ' The main form is cast to FrmMain, so g_dlgMain must be that form type here.
        CType(g_dlgMain, FrmMain).setzeStatusLeiste_PVGeneratorinfos(-1, -1, False)
        g_dlgMain.Refresh()

        Return True
    End Function


    ''' <summary>
    ''' Öffnet eine Projektdatei
    ''' </summary>
    ''' <returns></returns>
    Public Function OpenProject() As Boolean
        Dim theOpenFileDialog As OpenFileDialog
        Dim dateiInfo As FileInfo
        Dim FileName As String
        Dim startVerzeichnis As String

        ' The flag is reset on every call, also when the user cancels the dialog.
        SchneeWindlastNeuLaden = False

        ' The last project's file name preselects the dialog entry, while the start folder is
        ' always the default project folder.
        FileName = PfadLetzteProjektdatei
        theOpenFileDialog = New OpenFileDialog
        dateiInfo = New FileInfo(FileName)
        startVerzeichnis = PfadProjekteStandard
        g_dlgMain.Update()

        ' Startverzeichnis setzen
        If Not File.Exists(FileName) Then
            ' The default folder is created only when the last project file no longer exists; if
            ' creating it fails, the dialog never opens and False is returned.
            If Not Directory.Exists(startVerzeichnis) Then
                Try
                    Directory.CreateDirectory(startVerzeichnis)
                Catch ex As Exception
                    Galnelio.Log.Log.Add("")
                    g_dlgMain.Refresh()
                    Return False
                End Try
            End If
        End If

        theOpenFileDialog.FileName = dateiInfo.Name
        theOpenFileDialog.InitialDirectory = startVerzeichnis

        ' Filter setzen
        theOpenFileDialog.Filter = ApplicationFileInfo.FileFilter

        ' The result is whatever LoadProject reports for the chosen file; on cancel this method
        ' changes nothing in g_projekt.
        If theOpenFileDialog.ShowDialog() = DialogResult.OK Then
            Return LoadProject(theOpenFileDialog.FileName, False)
        Else
            ' Aktualisierung Bildschirm
            g_dlgMain.Refresh()
            Return False
        End If


    End Function


    ''' <summary>
    ''' Überprüft, ob die Datei ein gültiges PVscout-Projekt ist.
    ''' </summary>
    ''' <param name="p_Pfad"></param>
    ''' <returns></returns>
    Private Function isPVscoutProjekt(ByVal p_Pfad) As Boolean
        Dim _Erg As Boolean
        ' Nothing converted to Boolean is False, so paths of four characters or fewer give False.
        _Erg = Nothing
        'PruefBlock ermitteln 
        If Len(p_Pfad) > 4 Then
            ' Mid counts from 1: for a path of length 10 it starts at position 7 and takes the
            ' last four characters, which are then compared with ApplicationFileInfo.Dateiendung.
            Dim fehlerMessage = Mid(p_Pfad, Len(p_Pfad) - 3, 4)
            _Erg = fehlerMessage = ApplicationFileInfo.Dateiendung
        End If

        'PruefBlock überprüfen
        Return _Erg
    End Function

#End Region

#Region "Lieferanten"
    Public Function getLaenderPraefix() As Laenderprefix
        ' This reads the prefix last stored on g_projekt, which the supplier-change handler sets
        ' from the chosen Standort.
        Return (g_projekt.LaenderFreigabePraefix)
    End Function


    ''' <summary>
    ''' Ermittelt aus den Standort Dateien alle Lieferanten eines Standortes.
    ''' </summary>
    ''' <param name="p_kompletteStandortId"></param>
    ''' <returns></returns>
    Friend Function getLieferantenVonEinerKonplettenID(ByVal p_kompletteStandortId) As List(Of Lieferant)
        ' Stays Nothing when no file name contains the ID, so callers get Nothing rather than an
        ' empty list.
        Dim _erg As List(Of Lieferant) = Nothing
        Dim datei As String = String.Empty

        ' The second extension is searched only when the first finds nothing, so the loop lists
        ' files of just the one extension that gave the first hit.
        datei = Dir(PfadStandorteInklSlash & Standortdateiname & getDateierweiterungDerStandortDateien(True), FileAttribute.Normal)
        If (String.IsNullOrEmpty(datei)) Then
            datei = Dir(PfadStandorteInklSlash & Standortdateiname & getDateierweiterungDerStandortDateien(False), FileAttribute.Normal)
        End If

        ' Dir() without arguments returns the next match of the last pattern and an empty string
        ' once all matches are used.
        While (datei <> "")
            Try
                ' Matching is a plain substring test, so any file name that contains the ID
                ' anywhere counts.
                If (datei.IndexOf(CStr(p_kompletteStandortId)) <> -1) Then
                    Try
                        If (_erg Is Nothing) Then
                            _erg = New List(Of Lieferant)
                        End If
                        ' The supplier code is the first two characters after the first
                        ' underscore, so a name like "123_AB…" gives "AB"; if fewer than two
                        ' characters follow, Substring throws and the inner Catch skips that file.
                        If (datei.IndexOf("_") <> -1) Then
                            If Not (_erg.Contains(Lieferant.getLieferant(datei.Split("_"c)(1).Substring(0, 2)))) Then
                                _erg.Add(Lieferant.getLieferant(datei.Split("_"c)(1).Substring(0, 2)))
                            End If
                        Else
                            ' A matching file without an underscore counts as LIEFERANT_SELVOLOR.
                            _erg.Add(Lieferant.LIEFERANT_SELVOLOR)
                        End If

                    Catch ex As Exception

                    End Try

                End If
            Catch ex As Exception

            End Try
            datei = Dir()
        End While
        Return _erg
    End Function


    ''' <summary>
    ''' Ermittelt den Namen der Standortdatei.
    ''' </summary>
    ''' <param name="p_kompletteStandortID"></param>
    ''' <param name="p_lieferant"></param>
    ''' <returns></returns>
    Function ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten( _
            ByVal p_kompletteStandortID As String, _
            ByVal p_lieferant As Lieferant) _
            As String
        Dim args() As String
        Dim pfad As String = String.Empty

        ' Tries, in order, the ID with the supplier suffix, then the ID with no supplier; for no
        ' supplier or LIEFERANT_SELVOLOR it also accepts the ID directly followed by an extension.
        ' No hit or any exception gives String.Empty.
        Try
            If p_lieferant IsNot Nothing Then
                args = New String(5) {}
                args(0) = PfadStandorteInklSlash
                args(1) = p_kompletteStandortID
                args(2) = "_"
                args(3) = p_lieferant.ToString
                args(4) = Standortdateiname
                args(5) = getDateierweiterungDerStandortDateien(True)

                ' Dir returns only the file name, without the folder, so callers combine it with
                ' PfadStandorteInklSlash themselves.
                pfad = Dir(String.Concat(args), FileAttribute.Normal)

                If (pfad.IndexOf(p_kompletteStandortID & "_" & p_lieferant.ToString) <> -1) Then
                    Return pfad
                End If

                ' A name that contains the ID but not the exact ID_supplier pair is still
                ' accepted.
                If (pfad.IndexOf(p_kompletteStandortID) <> -1) Then
                    Return pfad
                End If

                ' Falls back to a file without a supplier suffix when none carries the requested
                ' supplier.
                pfad = Dir(PfadStandorteInklSlash & p_kompletteStandortID & Standortdateiname & getDateierweiterungDerStandortDateien(True), FileAttribute.Normal)

                If (pfad.IndexOf(p_kompletteStandortID) <> -1) Then
                    Return pfad
                End If
            Else
                pfad = Dir(PfadStandorteInklSlash & p_kompletteStandortID & Standortdateiname & getDateierweiterungDerStandortDateien(True), FileAttribute.Normal)

                If (pfad.IndexOf(p_kompletteStandortID) <> -1) Then
                    Return pfad
                End If
            End If

            ' With no supplier, or with LIEFERANT_SELVOLOR, the name from the last Dir call is
            ' also accepted when the ID is followed directly by one of the two extensions.
            If (p_lieferant Is Nothing) OrElse p_lieferant.Equals(Lieferant.LIEFERANT_SELVOLOR) Then
                If (pfad.IndexOf(p_kompletteStandortID & getDateierweiterungDerStandortDateien(False)) <> -1) Then
                    Return pfad
                End If

                If (pfad.IndexOf(p_kompletteStandortID & getDateierweiterungDerStandortDateien(True)) <> -1) Then
                    Return pfad
                End If
            End If
        Catch ex As Exception

        End Try

        Return String.Empty
    End Function


    ''' <summary>
    ''' Answers the location control's request for suppliers by invoking its delegate; unlike the
    ''' GUI-writing handler, it passes the list even when it is Nothing.
    ''' </summary>
    Private Sub g_dlgMain_HoleLieferantVonStandort(ByVal sender As Object, _
                                                 ByVal p_kompletteStandortId As Object, _
                                                 ByVal p_func As Object)
        Dim _liste As List(Of Lieferant) = Nothing
        _liste = getLieferantenVonEinerKonplettenID(p_kompletteStandortId)
        CType(p_func, UserStandortAuswahl.delegateFillLieferanten).Invoke(_liste)
    End Sub

    Private Sub g_dlgMain_UserStandort_LieferantChanged(ByVal sender As Object, _
                                                      ByVal p_kompletteStandortId As Object, _
                                                      ByVal p_land As Object, _
                                                      ByVal p_lieferant As Object, _
                                                      ByVal func As Object, _
                                                      ByVal pManuelleLasteingabe As Boolean)
        Dim pDateiname As String

        ' May be String.Empty when no file matches; the Standort is then built with that empty
        ' name.
        pDateiname = ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten(p_kompletteStandortId, p_lieferant)

        ' Must come first: the country prefix and supplier set below are read from
        ' g_projekt.Standort, which this call replaces.
        g_projekt.setAktuellenstandort(New Standort(PfadStandorteInklSlash, CStr(p_kompletteStandortId), pDateiname, StandortText, StandortText))

        '''''''''''''''''''''''''''''''''''''''''
        'Standort & Stammdaten setzen
        '''''''''''''''''''''''''''''''''''''''''
        g_projekt.LaenderFreigabePraefix = g_projekt.Standort.LandPrefix

        g_projekt.setManuelleLasteingabe(pManuelleLasteingabe)

        g_projekt.setLieferant(g_projekt.Standort.Lieferant)

        ' The location and its data are applied only after the project already holds the new
        ' Standort, manual load setting and supplier.
        setzeStandort(p_kompletteStandortId, func, p_land, pDateiname, p_lieferant, False)

        HinweisStandortBerechnung(func, g_projekt, False)
    End Sub

    Private Sub g_dlgMain_UserStandort_schreibeWerteAufGui(ByVal sender As Object, ByVal p_kompletteStandortId As Object, ByVal func As Object, ByVal land As Object, ByVal p_func As Object)
        'ermittle nach kompletter Standort ID die liste der lieferanten
        Dim _liste As List(Of Lieferant) = Nothing
        _liste = getLieferantenVonEinerKonplettenID(p_kompletteStandortId)

        ' The location hint is refreshed before the supplier list is filled and the side views are
        ' merged.
        HinweisStandortBerechnung(func, g_projekt, False)

        If _liste IsNot Nothing Then
            CType(p_func, UserStandortAuswahl.delegateFillLieferanten).Invoke(_liste)
        End If

        ' The side views of every roof drawing in the project are merged again each time location
        ' values are written to the GUI.
        If Not g_projekt.Dachzeichnungen Is Nothing AndAlso g_projekt.Dachzeichnungen.Count > 0 Then
            Dim dataDz As DatenDachzeichnung
            'Zusammenfügen der Seitensichten
            For Each dataDz In g_projekt.Dachzeichnungen
                SeitensichtenZusammenfuegen(dataDz)
            Next
        End If
    End Sub

#End Region

#Region "Pfade der Datenbanken (aus den Aufrufern geschrieben)"

    ' Used by OpenProject: where the databases a project may need lie: the
    ' location folder, the location data folder and the module database file.
    Private ReadOnly Property PfadStandortdatenbank As String
        Get
            ' setProjektAfterLoad tests these three paths with File.Exists when the project needs
            ' the matching database.
            Return getPfadStandorte()
        End Get
    End Property

    Private ReadOnly Property PfadWetterdaten As String
        Get
            Return getStandortDatenpfad()
        End Get
    End Property

    Private ReadOnly Property PfadModuldatenbank As String
        Get
            ' Combines the database folder with the module database file name from db.
            Return System.IO.Path.Combine(getPfadDatabase(), db.c_DateinameDatenbank_PVModule)
        End Get
    End Property

#End Region

End Module
