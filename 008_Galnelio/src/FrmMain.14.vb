' Handles several jobs of the main form: placing the banner panel, probing whether the database
' folder can be written, stepping the setup wizard through a table of string rows, and building
' the recent-projects menu from a per-user serialized history. The wizard table m_wizardTable is
' shared state. setNextWizardIndex must run first to set m_wizardIndex from the current control's
' row, and WizardNext_Click then reads that row's entries to validate, navigate and register
' controls. Write probing goes through checkWriteaccessStammdaten, which requires the named file
' to exist before canWrite2 tests the database folder. The history loader rewrites its file and
' reloads itself whenever an entry points at a missing file.
Imports System.Security.Principal
Imports System.Security.AccessControl
Imports System.IO

Imports Galnelio
Imports Galnelio.Berechnung.Gruendungen
Imports Galnelio.DataTypes
Imports Galnelio.Controls.Navigation
Imports Galnelio.Projektbaum
Imports Galnelio.Auslegung
Imports Galnelio.BasicTypes
Imports Galnelio.Controls.Menue
Imports Galnelio.Alerts
Imports Galnelio.Helper
Imports Galnelio.Helper.XML
Imports Galnelio.Progress
Imports Galnelio.Comparers1
Imports Galnelio.DataExport
Imports Galnelio.Berechnung
Imports Galnelio.Controls.Common
Imports Galnelio.Dachzeichnung
Imports Galnelio.Forms
Imports Galnelio.CAD
Imports Galnelio.Interface.Auslegung.CAD
Imports Galnelio.Verschattung
Imports Galnelio.Messages.Log4NetLoggingFactory

Partial Public Class FrmMain : Inherits Form


    ''' <summary>
    ''' Wizard rows. Index 1 holds the control name that setNextWizardIndex matches, index 2 a
    ''' "True" flag, and indices 3 and 4 the toolbar navigation target.
    ''' </summary>
    Private m_wizardTable As List(Of String())

    Private Sub setBannerLocation()

        If pnlBanner IsNot Nothing Then
            Dim yPoint As Integer
            Dim xOffset As Integer

            yPoint = 0
            xOffset = 0

            ' In foreign-language mode x is the form width minus half the top-level width, shifted
            ' 61 pixels left; with both 1000 wide that gives 439. Otherwise the banner is
            ' right-aligned against its parent with no offset.
            If Localize.IsFremdsprache() Then
                xOffset = -61

                pnlBanner.Location = pnlBanner.TopLevelControl.PointToScreen(New Point(CInt(Me.Width - pnlBanner.TopLevelControl.Width / 2 + xOffset), yPoint))
            Else
                pnlBanner.Location = pnlBanner.Parent.PointToScreen(New Point(Me.Width - pnlBanner.Parent.Width + xOffset, yPoint))
            End If

        End If
    End Sub

    Private Function checkWriteaccessStammdaten(p_Filename As String, ByVal p_Rand As Random) As Boolean

        Dim retVal As Boolean

        Dim testFilename As String = System.IO.Path.Combine(getPfadDatabase(), p_Filename)

        Try
            ' A missing file counts as not writable. Only when the file exists is the folder
            ' itself probed, not the file.
            If File.Exists(testFilename) = False Then
                retVal = False
            Else
                retVal = Me.canWrite2(getPfadDatabase(), p_Rand)
            End If
        Catch ex As Exception
            ' On an exception an error mail is sent and retVal keeps its default False.
            send_Errormail("Fehler in CheckWriteaccess (" & ex.Message & ")" & ex.ToString())
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Walks the file's explicit and inherited rules as SIDs and returns on the first rule for the
    ''' current user's own SID that includes Write: Deny gives False and Allow gives True. Rules for
    ''' groups never equal that SID, and finding no matching rule yields False.
    ''' </summary>
    Private Function canWrite1(p_Path As String) As Boolean
        Dim retVal As Boolean = False

        Dim FolderInfo As New System.IO.FileInfo(p_Path)
        Dim rules As AuthorizationRuleCollection
        rules = FolderInfo.GetAccessControl().GetAccessRules(True, True, GetType(System.Security.Principal.SecurityIdentifier))
        Dim rule As System.Security.AccessControl.FileSystemAccessRule

        Dim meinBenutzer As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim l As Integer = 0
        Dim m As Integer = rules.Count - 1
        For l = 0 To m
            rule = TryCast(rules.Item(l), FileSystemAccessRule)
            If meinBenutzer.User = rule.IdentityReference Then
                If rule.AccessControlType = AccessControlType.Deny Then
                    If (rule.FileSystemRights And FileSystemRights.Write) = FileSystemRights.Write Then
                        Return False
                    End If
                ElseIf rule.AccessControlType = AccessControlType.Allow Then
                    If (rule.FileSystemRights And FileSystemRights.Write) = FileSystemRights.Write Then
                        Return True
                    End If
                End If
            End If
        Next

        Return retVal
    End Function

    Private Function canWrite2(p_Path As String, ByVal p_Rand As Random) As Boolean
        Dim retVal As Boolean
        ' The test name is the path string followed directly by random digits, with no separator
        ' inserted.
        Dim strTestFile As String = p_Path & p_Rand.Next().ToString()

        Try
            ' The first call creates the file. Reopening it with DeleteOnClose removes it on
            ' close, so a successful probe leaves nothing behind. Any exception from either step
            ' yields False.
            File.Create(strTestFile).Close()
            File.Create(strTestFile, 1, FileOptions.DeleteOnClose).Close()

            retVal = True
        Catch ex As Exception
            retVal = False
        End Try

        Return retVal

    End Function

    Sub setNextWizardIndex(p_currentCtrlName As String)
        If m_wizardTable Is Nothing Then
            Throw New NotSupportedException()
        End If

        If String.IsNullOrEmpty(p_currentCtrlName) Then
            Return
        End If

        ' The first row whose index-1 entry equals the name wins, and m_wizardIndex then points at
        ' the following row. WizardBack is enabled only while that row exists: matching the last
        ' of four rows gives index 4 and disables it, which also blocks WizardNext_Click.
        For i = 0 To m_wizardTable.Count() - 1

            If m_wizardTable(i)(1) = p_currentCtrlName Then

                m_wizardIndex = i + 1

                If m_wizardIndex < m_wizardTable.Count() Then
                    Me.WizardBack.Enabled = True
                Else
                    Me.WizardBack.Enabled = False
                End If

                Return
            End If
        Next

        ' A name that matches no row throws.
        Throw New ArgumentException(p_currentCtrlName & ":Das CurrentControl ist außerhalb von der WizardTable.")
    End Sub

    Private Sub WizardNext_Click(sender As Object, e As EventArgs)
        Dim fertigDialog As Boolean = False

        ' WizardBack's enabled state is the end-of-table guard set by setNextWizardIndex. Without
        ' it, m_wizardIndex could be past the last row.
        If Not Me.WizardBack.Enabled Then
            Return
        End If

        ' fertigDialog is true only for a five-entry row with "OfferteExportieren" at index 4 and
        ' the index-2 flag set.
        If m_wizardTable(m_wizardIndex).Length = 5 Then
            If m_wizardTable(m_wizardIndex)(4).Equals("OfferteExportieren") Then
                If m_wizardTable(m_wizardIndex)(2) = Boolean.TrueString Then
                    fertigDialog = True
                End If
            End If
        End If

        If Not Me.validateInput(fertigDialog) Then
            Return
        End If

        ' Rows without the "True" flag only show their control. Flagged rows are validated again,
        ' navigate the toolbar and get registered.
        If m_wizardTable(m_wizardIndex)(2) <> Boolean.TrueString Then
            Me.ShowUserCtrl(m_wizardTable(m_wizardIndex)(1), False)
            Return
        End If

        If Not Me.validateInput(fertigDialog) Then
            Return
        End If

        ' Navigation runs only when the toolbar's current control differs from the name at index
        ' 3.
        If Me.ToolStrip_Main.CurrentControl.Name <> m_wizardTable(m_wizardIndex)(3) Then
            Me.ToolStrip_Main.GoToNavigateControl(m_wizardTable(m_wizardIndex)(3), m_wizardTable(m_wizardIndex)(4), False)
        End If

        If Me.m_wizardTable(Me.m_wizardIndex).Length > 0 Then
            If m_wizardTable(m_wizardIndex)(1) = "FrmStoerobjekt" Then
                ' When the roof drawing already holds PV modules, the obstacle step jumps to the
                ' control five rows further on. A null anywhere in the ?. chain makes the
                ' comparison Nothing, which If treats as false, so the normal path runs.
                If DirectCast(CType(m_userFrame.ActiveControl, UserMainFrame).userDachZeichnung1?.Dachzeichnung?.RoofElemente, RoofElemente)?.ListePVModule?.Count > 0 Then
                    Me.ShowUserCtrl(m_wizardTable(m_wizardIndex + 5)(1), False)
                    Return
                End If
            End If
        End If

        ' Registers both the target row's control and the previous row's control with the user
        ' frame.
        Me.ToolStrip_Main.History.Add(m_wizardTable(m_wizardIndex)(1))
        AddRegisterWindowCtrl(m_userFrame, m_wizardTable(m_wizardIndex)(1))
        AddRegisterWindowCtrl(m_userFrame, m_wizardTable(m_wizardIndex - 1)(1))

    End Sub

    Sub LoadProjektVerlauf()

        Dim vorhandeneOffertenObjekt As ProjektverlaufListe = Nothing
        Dim vorhandeneOfferte As Projektverlauf
        Dim pfad As String
        Dim menueElement As ToolStripMenuItemProjektverlauf
        Dim parentMenuItemfertig As Boolean = False

        ' The menu is rebuilt from scratch on each call.
        mIDateiProjektVerlauf.DropDownItems.Clear()

        Try
            Serialisation(Of ProjektverlaufListe).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), vorhandeneOffertenObjekt, enumSerialisationType.Projektverlauf, False)

            If vorhandeneOffertenObjekt IsNot Nothing Then
                Dim index As Integer = 0
                For Each vorhandeneOfferte In vorhandeneOffertenObjekt.List

                    ' Only entries recorded for the current user are shown. index counts every
                    ' entry, so it matches the list position used by RemoveAt.
                    If vorhandeneOfferte.User = My.User.Name Then

                        If File.Exists(vorhandeneOfferte.Name) Then
                            parentMenuItemfertig = True

                            menueElement = New ToolStripMenuItemProjektverlauf

                            pfad = vorhandeneOfferte.Name

                            ' Long paths keep their last 37 characters behind "...", giving 40 in
                            ' total; a 50-character path drops its first 13. The full path goes in
                            ' Tag.
                            If pfad.Length > 40 Then
                                pfad = "..." & pfad.Substring(pfad.Length - 37)
                            End If

                            menueElement.Text = pfad
                            menueElement.Tag = vorhandeneOfferte.Name
                            menueElement.ToolTipText = vorhandeneOfferte.Name & ")" & vorhandeneOfferte.From.ToString()

                            AddHandler menueElement.Click, AddressOf mIProjektVerlaufDateiProjektOpem_Click
                            mIDateiProjektVerlauf.DropDownItems.Add(menueElement)
                        Else
                            ' A missing file's entry is removed, the list is saved and the method
                            ' restarts. Returning at once stops the For Each over the changed
                            ' list. Each pass removes one stale entry, so the recursion ends when
                            ' none remain.
                            vorhandeneOfferte = Nothing
                            vorhandeneOffertenObjekt.List.RemoveAt(index)
                            Serialisation(Of ProjektverlaufListe).startSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), vorhandeneOffertenObjekt, enumSerialisationType.Projektverlauf, False)
                            Me.LoadProjektVerlauf()
                            Return
                        End If

                    End If

                    index += 1
                Next
            End If

        Catch ex As Exception

            ' After a failure the enabling below still runs, so the menus stay disabled unless an
            ' item was already added.
            send_Errormail("Fehler in LoadProjektverlauf")

        End Try

        mIDateiProjektVerlauf.Enabled = parentMenuItemfertig
        ToolStripMenuItem_ProjektMappe.Enabled = parentMenuItemfertig

        ' Demo mode disables both menus regardless of the history.
        If isDemoVersion() Then
            mIDateiProjektVerlauf.Enabled = False
            ToolStripMenuItem_ProjektMappe.Enabled = False
        End If

    End Sub
End Class
