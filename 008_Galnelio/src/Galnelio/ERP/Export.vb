' Gathers product master data (article catalogs) into a list and can save that list as an XML file
' that the user picks in a save dialog. Each public function first sets up a SaveFileDialog with a
' localized default file name and filter. It then reads one or more article sequences from
' ModPVscout or ModDatenbankCalnovia and appends every sequence that is not Nothing to a new list.
' When p_Write is True, it passes the dialog and the list to writeStammdaten, which serializes the
' list only if the user confirms the dialog. The list is returned either way, so callers can use
' these functions just to collect articles.
Namespace Galnelio.ERP
    Module Export
        ''' <summary>
        ''' Combines all eleven sources in a fixed order: Wechselrichter, Akku, PVModul, then the
        ''' Calnovia sources Artikel, DK, Haken, Klemmen, Schiene, Schrauben, Stuetzen and
        ''' Unterkonstruktion. p_Write decides whether the save dialog appears, and p_Message
        ''' decides whether a success message follows.
        ''' </summary>
        Public Function exportArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean, ByVal p_Message As Boolean) As List(Of Galnelio.Artikel.Artikel)
            ' The dialog is built before any data is read and is shown only inside
            ' writeStammdaten, so with p_Write False it is created but never displayed.
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            ' With OverwritePrompt set, the dialog asks before replacing an existing file, so
            ' writeStammdaten only gets OK after the user has accepted any overwrite.
            dlg.OverwritePrompt = True

            ' The locals are typed as IEnumerable so that any sequence a getter returns can be
            ' appended; a getter may also return Nothing, and the checks below handle that case.
            Dim tmp_DBArtikelCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBKabelCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBHakenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBKlemmenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBPVModulArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBWechselrichterArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBAkkuArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBSchieneCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBSchraubenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBStuetzeCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_UnterkonstruktionCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            ' The getters run in a different order from the appends below; only the order of the
            ' AddRange calls decides the order of articles in the result.
            tmp_DBWechselrichterArtikel = ModPVscout.getWechselrichterDatabase()
            tmp_DBPVModulArtikel = ModPVscout.getPVModulDatabase()
            tmp_DBAkkuArtikel = ModPVscout.getAkkuDatabase()

            tmp_DBArtikelCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseArtikelCalnovia()
            tmp_DBKabelCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia()
            tmp_DBHakenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseHakenCalnovia()
            tmp_DBKlemmenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
            tmp_DBSchieneCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseSchieneCalnovia()
            tmp_DBSchraubenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()
            tmp_DBStuetzeCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseStuetzenCalnovia()
            tmp_UnterkonstruktionCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia()

            ' Each source is checked for Nothing on its own, so a missing database adds no
            ' articles instead of making AddRange throw. AddRange reads the sequence at this point
            ' and does not remove duplicates, so an article returned by two getters appears twice.
            If (Not tmp_DBWechselrichterArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBWechselrichterArtikel)
            End If

            If (Not tmp_DBAkkuArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBAkkuArtikel)
            End If

            If (Not tmp_DBPVModulArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBPVModulArtikel)
            End If

            ' The Calnovia sources come after the ModPVscout ones. Example: with 2 Wechselrichter
            ' articles, Nothing for Akku and 5 PVModul articles, the first Calnovia article lands
            ' at index 7.
            If (Not tmp_DBArtikelCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBArtikelCalnoviaArtikel)
            End If

            If (Not tmp_DBKabelCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBKabelCalnoviaArtikel)
            End If

            If (Not tmp_DBHakenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBHakenCalnoviaArtikel)
            End If

            If (Not tmp_DBKlemmenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBKlemmenCalnoviaArtikel)
            End If

            If (Not tmp_DBSchieneCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBSchieneCalnoviaArtikel)
            End If

            If (Not tmp_DBSchraubenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBSchraubenCalnoviaArtikel)
            End If

            If (Not tmp_DBStuetzeCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBStuetzeCalnoviaArtikel)
            End If

            If (Not tmp_UnterkonstruktionCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_UnterkonstruktionCalnoviaArtikel)
            End If

            ' Writing is optional. With p_Write False, no dialog is shown and the caller only
            ' receives the combined list.
            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            ' The message depends only on p_Message. It appears even when p_Write is False or the
            ' user cancelled the dialog, because writeStammdaten does not report whether a file
            ' was written.
            If (p_Message = True) Then
                MessageBox.Show(sprache.Language.Export_Erfolgreich)
            End If

            ' Each call returns a new list, so the caller may change it without affecting the
            ' database getters' own collections.
            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Collects only Wechselrichter articles followed by PVModul articles. Example: 4
        ''' Wechselrichter articles and Nothing for PVModul give a list of 4.
        ''' </summary>
        Public Function exportPVMundWRInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBPVModulArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_DBWechselrichterArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' As in the full export, both getters run before anything is appended, and a Nothing
            ' result simply contributes no entries.
            tmp_DBWechselrichterArtikel = ModPVscout.getWechselrichterDatabase()
            tmp_DBPVModulArtikel = ModPVscout.getPVModulDatabase()


            If (Not tmp_DBWechselrichterArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBWechselrichterArtikel)
            End If

            If (Not tmp_DBPVModulArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBPVModulArtikel)
            End If


            ' Shares the same write path as every other export here: the dialog appears only when
            ' p_Write is True, and the file is written only on OK.
            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            ' Dispose runs after writeStammdaten has returned, so the dialog is never shown after
            ' this point, and the result is unaffected by it.
            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Single-source variant covering only Wechselrichter articles. If the getter returns
        ''' Nothing, the result is an empty list.
        ''' </summary>
        Public Function exportWRInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBWechselrichterArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            tmp_DBWechselrichterArtikel = ModPVscout.getWechselrichterDatabase()


            If (Not tmp_DBWechselrichterArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBWechselrichterArtikel)
            End If


            ' When the list is empty and p_Write is True, the dialog is still shown, and
            ' confirming it writes a Data object built from an empty list.
            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Single-source variant covering only PVModul articles. It follows the same dialog, null
        ''' check and write steps as the other single-source exports.
        ''' </summary>
        Public Function exportPVMInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBPVModulArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            tmp_DBPVModulArtikel = ModPVscout.getPVModulDatabase()

            If (Not tmp_DBPVModulArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBPVModulArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Single-source variant covering only Akku articles, using the same getter that the full
        ''' export appends second.
        ''' </summary>
        Public Function exportPVSpeicherInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)


            Dim tmp_DBAkkuArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' getAkkuDatabase is the only source here, so the result has exactly the number of
            ' elements that sequence yields, or zero when it returns Nothing.
            tmp_DBAkkuArtikel = ModPVscout.getAkkuDatabase()

            If (Not tmp_DBAkkuArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBAkkuArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Articles from getDatabaseArtikelCalnovia only.
        ''' </summary>
        Public Function exportArtikelCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            ' Every single-source export repeats this dialog setup, so a change to the default
            ' name, the filter or the overwrite behaviour has to be made in each function
            ' separately.
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_DBArtikelCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)
            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)


            ' This getter is the first Calnovia source that the full export appends, right after
            ' PVModul.
            tmp_DBArtikelCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseArtikelCalnovia()

            If (Not tmp_DBArtikelCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBArtikelCalnoviaArtikel)
            End If

            ' The return value does not show whether a file was written; a cancelled dialog and a
            ' successful save return the same list.
            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Articles from getDatabaseDKArtikelCalnovia only.
        ''' </summary>
        Public Function exportDKArtikelCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBKabelCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' The local is named for Kabel but is filled from getDatabaseDKArtikelCalnovia, the
            ' same getter that the full export appends after the Calnovia Artikel source.
            tmp_DBKabelCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia()

            If (Not tmp_DBKabelCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBKabelCalnoviaArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Articles from getDatabaseHakenCalnovia only.
        ''' </summary>
        Public Function exportHakenCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBHakenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' A Nothing result leaves the list empty; with p_Write True, the user can still save
            ' that empty list.
            tmp_DBHakenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseHakenCalnovia()

            If (Not tmp_DBHakenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBHakenCalnoviaArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Articles from getDatabaseKlemmenCalnovia only.
        ''' </summary>
        Public Function exportKlemmenCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBKlemmenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' The Klemmen articles appear in the full export directly after the Haken articles;
            ' here they stand alone.
            tmp_DBKlemmenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()

            If (Not tmp_DBKlemmenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBKlemmenCalnoviaArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Articles from getDatabaseSchieneCalnovia only.
        ''' </summary>
        Public Function exportSchienenCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBSchienenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' The getter is named for Schiene while the function and the local use Schienen; only
            ' getDatabaseSchieneCalnovia decides the content.
            tmp_DBSchienenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseSchieneCalnovia()

            If (Not tmp_DBSchienenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBSchienenCalnoviaArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function


        ''' <summary>
        ''' Articles from getDatabaseSchraubenCalnovia only.
        ''' </summary>
        Public Function exportSchraubenCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBSchraubenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' The Schrauben articles come second to last in the full export, ahead of Stuetzen and
            ' Unterkonstruktion.
            tmp_DBSchraubenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia()

            If (Not tmp_DBSchraubenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBSchraubenCalnoviaArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Articles from getDatabaseStuetzenCalnovia only.
        ''' </summary>
        Public Function exportStuetzeCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBStuetzenCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' The function name uses Stuetze while the getter uses Stuetzen; the data comes only
            ' from getDatabaseStuetzenCalnovia.
            tmp_DBStuetzenCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseStuetzenCalnovia()

            If (Not tmp_DBStuetzenCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBStuetzenCalnoviaArtikel)
            End If

            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Articles from getDatabaseUnterkonstruktionCalnovia only.
        ''' </summary>
        Public Function exportUKArtikelCalnoviaArtikelInQuavitecDatenbankformat(ByVal p_Write As Boolean) As List(Of Galnelio.Artikel.Artikel)
            Dim dlg As New Windows.Forms.SaveFileDialog
            dlg.FileName = sprache.Language.Global_Datenbankdatei
            dlg.Filter = sprache.Language.Global_Datenbankfiltertext
            dlg.InitialDirectory = 0
            dlg.FilterIndex = 0
            dlg.OverwritePrompt = True

            Dim tmp_ArtikelListe As New List(Of Galnelio.Artikel.Artikel)

            Dim tmp_DBUKCalnoviaArtikel As IEnumerable(Of Galnelio.Artikel.Artikel)

            ' getDatabaseUnterkonstruktionCalnovia supplies the last block of the full export;
            ' here it is the whole result.
            tmp_DBUKCalnoviaArtikel = ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia()


            If (Not tmp_DBUKCalnoviaArtikel Is Nothing) Then
                tmp_ArtikelListe.AddRange(tmp_DBUKCalnoviaArtikel)
            End If


            If (p_Write = True) Then
                writeStammdaten(dlg, tmp_ArtikelListe)
            End If

            dlg.Dispose()

            Return tmp_ArtikelListe
        End Function

        ''' <summary>
        ''' Builds the Data wrapper before the dialog opens, so it is created even when the user
        ''' cancels. The file is written only when ShowDialog returns OK; any other result leaves
        ''' the file system untouched.
        ''' </summary>
        Private Sub writeStammdaten(ByVal dlg As Windows.Forms.SaveFileDialog, ByVal tmp_ArtikelListe As List(Of Galnelio.Artikel.Artikel))
            Dim tmp_Data As New Data(tmp_ArtikelListe)
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The target path is the file name the user confirmed, which starts as the
                ' localized default. The format is always XML through the shared
                ' g_SerializerDatenbanken instance.
                g_SerializerDatenbanken.startSerialize(Of Data)(dlg.FileName, tmp_Data, Galnelio.Helper.XML.enumSerialisationType.XML)
            End If
        End Sub

    End Module

End Namespace
