' Drives the main window's startup, resizing and the opening of the obstruction panel. On first
' display it reads the command-line arguments: with at least four entries it logs in to the ERP
' connection, loads an order file in one of three interface formats, records it and the project
' path, and then opens the project. With exactly two entries it opens the second as the project
' path. The m_FirstStart flag limits this to one run. On resize it splits the form width among the
' status labels and then relays out the panels that depend on them.
Imports System.IO
Imports Galnelio
Imports Galnelio.ERP
Imports Galnelio.Projekt
Imports Galnelio.BerechnungsDokumente

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passes the main roof values from ModPVscout to a new UserStoerobjekt. It adds that control
    ''' to PnlModulFahne at the drawing frame's location.
    ''' </summary>
    Public Sub OeffneStoerobjekte_Dachzeichnung(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_AUS As UserStoerobjekt
        Dim X As Decimal
        Dim Y As Decimal
        Dim breite As Decimal
        Dim hoehe As Decimal

        Call ModPVscout.FrmStoerobjekt_HauptdachWerteHolen(X, Y, breite, hoehe)

        Dim l As New FrmStoerobjekt(Me, X, Y, breite, hoehe)

        ' Only UserAuswahlModul children are hidden, and other controls in the panel keep their
        ' visibility.
        For Each c As Control In Me.PnlModulFahne.Controls
            If (TypeOf (c) Is UserAuswahlModul) Then
                c.Visible = False
            End If
        Next

        l_AUS = New UserStoerobjekt(Me, X, Y, breite, hoehe)
        l_AUS.Location = Me.FraZeichnung.Location
        Me.PnlModulFahne.Controls.Add(l_AUS)
    End Sub


    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s() As String

        ' Index 0 of the argument array is the executable path. With the executable plus three
        ' arguments (length 4), it logs in but leaves TxtVersion alone. With a fifth entry, it
        ' also sets TxtVersion from the language parameter.
        If defaultPasswortGeladen() Then
            s = Environment.GetCommandLineArgs
            If s.Length >= 4 Then
                ERPConnetion.anmelden(ERPConnetion.getParameter(ERPConnetion.Parametertyp.guid))
            End If
            If s.Length > 4 Then
                Me.TxtVersion.Text = Language.getTerm(ERPConnetion.getParameter(ERPConnetion.Parametertyp.Lang))
            End If
        End If

        ' Double buffering together with painting only in WM_PAINT reduces flicker, and
        ' UpdateStyles applies the flags after setStyles.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        Call Me.setStyles()
        Me.UpdateStyles()
        Me.UsrStatusmonitore.Enabled = True
        Me.UsrStatusmonitore.StatusmonitorModul.Aktiv = True
        Me.UsrStatusmonitore.StatusmonitorWechselrichter.Aktiv = True
        Me.UsrStatusmonitore.StatusmonitorLeistung.Aktiv = True
    End Sub


    Private Sub FrmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim s() As String
        Dim anmeldesuccess As Boolean
        Dim OrderDataMitPfad As String
        Dim projektPfad As String
        Dim l_OrderData As OrderData
        Dim l_VellemexProjekt As Vellemex.Vellemex_Projekt
        Dim l_StepAheadProjekt As StepAhead.StepAhead_Projekt
        Dim ProjektTitel As String

        ' The flag is cleared before any work, so a later call skips the whole command-line
        ' handling and only runs the ERP refresh at the end.
        If m_FirstStart Then
            m_FirstStart = False
            s = Environment.GetCommandLineArgs

            ' A length of 1 means no arguments were given, so the window starts as a new project.
            If s.Length > 1 Then
                OrderDataMitPfad = String.Empty
                anmeldesuccess = False

                If defaultPasswortGeladen() Then
                    ' anmeldesuccess first holds the login result and is then overwritten with
                    ' whether the order file exists. It reaches the later block as True only if
                    ' both checks passed.
                    If s.Length >= 4 Then
                        anmeldesuccess = ERPConnetion.anmelden(ERPConnetion.getParameter(ERPConnetion.Parametertyp.guid))
                        OrderDataMitPfad = ERPConnetion.getParameter(ERPConnetion.Parametertyp.Order)

                        If anmeldesuccess Then
                            projektPfad = ERPConnetion.getParameter(ERPConnetion.Parametertyp.Project)
                            anmeldesuccess = File.Exists(OrderDataMitPfad)

                            If anmeldesuccess Then
                                ' The interface kinds are checked in this order, and each follows
                                ' the same steps. It loads the file and records the paths. It then
                                ' loads the file a second time to hand it to ERPConnetion, and
                                ' saves a new project if none exists at projektPfad.
                                If ERPConnetion.Schnittstelle.IstOrderData Then
                                    l_OrderData = OrderData.Laden(OrderDataMitPfad)
                                    If setAndSaveERPProjektdaten(OrderDataMitPfad, l_OrderData, projektPfad) Then
                                        ERPConnetion.uebernehmeOrderData(OrderData.Laden(OrderDataMitPfad))
                                        If Not File.Exists(projektPfad) Then
                                            ModPVscout.SaveProject(New saveAktivePanel(AddressOf saveMainFrame), False)
                                        End If
                                    Else
                                        Me.showERPImportError()
                                    End If
                                ElseIf ERPConnetion.Schnittstelle.IstVellemex Then
                                    l_VellemexProjekt = Vellemex.Vellemex_Projekt.Laden(OrderDataMitPfad)
                                    If setAndSaveERPProjektdaten(OrderDataMitPfad, l_VellemexProjekt, projektPfad) Then
                                        ERPConnetion.uebernehmeVellemexProjekt(Vellemex.Vellemex_Projekt.Laden(OrderDataMitPfad))
                                        If Not File.Exists(projektPfad) Then
                                            ModPVscout.SaveProject(New saveAktivePanel(AddressOf saveMainFrame), False)
                                        End If
                                    Else
                                        Me.showERPImportError()
                                    End If
                                ElseIf ERPConnetion.Schnittstelle.IstStepAhead Then
                                    l_StepAheadProjekt = StepAhead.StepAhead_Projekt.Laden(OrderDataMitPfad)
                                    If setAndSaveERPProjektdaten(OrderDataMitPfad, l_StepAheadProjekt, projektPfad) Then
                                        ERPConnetion.uebernehmeStepAheadProjekt(StepAhead.StepAhead_Projekt.Laden(OrderDataMitPfad))
                                        If Not File.Exists(projektPfad) Then
                                            ModPVscout.SaveProject(New saveAktivePanel(AddressOf saveMainFrame), False)
                                        End If
                                    Else
                                        Me.showERPImportError()
                                    End If
                                End If
                            Else
                                ' A missing order file only clears the ERP status label and does
                                ' not show the import error box.
                                Me.LblERPStatus.AutoSize = False
                                Me.LblERPStatus.Text = ""
                            End If
                        End If
                    End If
                End If

                ' An unassigned String is Nothing, and VB's = treats Nothing as equal to "". This
                ' branch therefore also runs when the ERP path never set projektPfad. For example,
                ' "app.exe C:\p.pvs" gives length 2 and uses s(1).
                If projektPfad = "" Then
                    If s.Length = 2 Then
                        projektPfad = s(1)
                    End If
                End If

                ' File.Exists returns False for Nothing or an empty path, so such cases fall
                ' through to the new-project title.
                If File.Exists(projektPfad) Then
                    RaiseEvent oeffneProjektMitName(Me, New reloadBereiche(AddressOf reloadMainFrame), projektPfad)

                    ' ERP data is applied again after the event has opened the project, so the
                    ' order data is not lost when the loaded project replaces the current state.
                    If defaultPasswortGeladen() Then
                        If anmeldesuccess Then
                            ERPConnetion.setERPDatei(OrderDataMitPfad)
                            If ERPConnetion.Schnittstelle.IstOrderData Then
                                ERPConnetion.uebernehmeOrderData(OrderData.Laden(OrderDataMitPfad))
                            ElseIf ERPConnetion.Schnittstelle.IstVellemex Then
                                ERPConnetion.uebernehmeVellemexProjekt(Vellemex.Vellemex_Projekt.Laden(OrderDataMitPfad))
                            ElseIf ERPConnetion.Schnittstelle.IstStepAhead Then
                                ERPConnetion.uebernehmeStepAheadProjekt(StepAhead.StepAhead_Projekt.Laden(OrderDataMitPfad))
                            End If
                        End If
                    End If

                    ProjektTitel = Me.getProjektTitel(projektPfad)
                    Call Role.MyLabel(ProjektTitel)
                Else
                    Me.setTitleNewProject()
                End If
            Else
                Me.setTitleNewProject()
            End If
        End If

        If ERPConnetion.IstAktiv() Then
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Calls both setters in sequence without checking whether the project file already exists.
    ''' </summary>
    Private Function setAndSaveErpUndProjektFiles(p_OrderDatanameMitPfad As String, p_ProjektFilename As String) As Boolean
        setProjektDatenAndFreeService(p_OrderDatanameMitPfad)
        setProjektFileAndFreeService(p_ProjektFilename)
    End Function

    ''' <summary>
    ''' Order data is always recorded, and the project file is set only when it does not exist yet.
    ''' The result depends only on whether the loaded ERP object is non-Nothing. A failed load
    ''' therefore still records both paths before returning False.
    ''' </summary>
    Private Function setAndSaveERPProjektdaten(p_OrderDatanameMitPfad As String, p_ERPProjektdaten As Object, p_ProjektFilename As String) As Boolean
        setProjektDatenAndFreeService(p_OrderDatanameMitPfad)
        If Not File.Exists(p_ProjektFilename) Then
            setProjektFileAndFreeService(p_ProjektFilename)
        End If
        If (Not p_ERPProjektdaten Is Nothing) Then
            Return True
        End If
        Return False
    End Function

    Private Sub setTitleNewProject()
        Me.Text = Language.getTerm("Version") + Language.getTerm("NewProject") + getLizenzInfo()
        Call Role.MyLabel(Language.getTerm("NewProject"))
    End Sub

    Private Sub showERPImportError()
        MessageBox.Show(Language.getTerm("ErpImportFailed"), Language.getTerm("ErpImportFailedTitle"), MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Minimizes the window instead of hiding it, so it stays in the taskbar.
    ''' </summary>
    Private Sub HideProgramAtStart()
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Splits the width among three status labels in proportions 1:2:1. For example, take a width
    ''' of 1200 with zero padding and the fixed 450. First 1200 - 450/4 = 1087.5, and CInt rounds
    ''' that to even, giving 1088. Then 1088/4 = 272, so Projekt gets 272, Meldung 544 and
    ''' PVGenerator 272.
    ''' </summary>
    Public Sub FrmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Maxsize As Integer
        Dim Anzahl As Integer
        Dim Faktor As Decimal

        Maxsize = Me.Width
        Anzahl = 4
        Faktor = 2D
        ' The label's width is fixed at 450 before the calculation, which reads it, and is then
        ' overwritten with the computed share.
        Me.LblStatus_PVGenerator.Width = 450
        Me.LblStatus_PVGenerator.TextAlign = ContentAlignment.MiddleRight
        Maxsize = Maxsize - Me.LblStatus_Projekt.Padding.Left
        Maxsize = Maxsize - Me.LblStatus_Projekt.Padding.Right
        Maxsize = Maxsize - Me.LblStatus_Meldung.Padding.Left
        Maxsize = Maxsize - Me.LblStatus_Meldung.Padding.Right
        Maxsize = Maxsize - Me.LblStatus_PVGenerator.Padding.Left
        Maxsize = Maxsize - Me.LblStatus_PVGenerator.Padding.Right
        Maxsize = CInt(Maxsize - Me.LblStatus_PVGenerator.Width / Anzahl)
        Maxsize = CInt(Maxsize / Anzahl)
        Me.LblStatus_Projekt.Width = Maxsize
        Me.LblStatus_Meldung.Width = CInt(Maxsize * Faktor)
        Me.LblStatus_PVGenerator.Width = Maxsize
        Call setzeStatusLeiste_PVGeneratorinfos(-1, -1, False)
        Me.setStatusmonitorPostitions()

        ' The remaining steps need the status monitor control. Without it, the info button and the
        ' graphics panels are not relaid out.
        If Me.UsrStatusmonitore Is Nothing Then
            Exit Sub
        End If

        ' In full view the info button sits 20 pixels from the form's right edge and keeps its
        ' current vertical position.
        If Not istKompaktansicht() Then
            Me.UsrStatusmonitore.BtnInfo.Visible = True
            Me.UsrStatusmonitore.StatusLabelHinweis.Text = ""
            Me.UsrStatusmonitore.StatusLabelHinweis.Invalidate()
            Me.UsrStatusmonitore.BtnInfo.Location = New Point(Me.Size.Width - Me.UsrStatusmonitore.BtnInfo.Size.Width - 20, Me.UsrStatusmonitore.BtnInfo.Location.Y)
        End If

        ' The panels' resize handlers are called directly with a Nothing event argument, so their
        ' sizes update before the layout pass and the repaint.
        Me.PnlGrafiken_SizeChanged(Me, Nothing)
        Me.PnlModulFahne_SizeChanged(Me, Nothing)
        Me.PnlGrafiken.PerformLayout()
        Me.Refresh()
        Me.setzeGrafikgroessen()
        Me.PnlDachzeichnung.Invalidate()
    End Sub

    Public Sub setStatusmonitorPostitions()
        ' A controlCount of 1 and a count of 2 each choose a different panel arrangement. Any
        ' other count leaves the status panels unchanged.
        If Me.PnlModulFahne.controlCount = 1 Then
            Me.setStatuspanels()
        End If
        If Me.PnlModulFahne.controlCount = 2 Then
            Me.showStatuspanels_Modulfahne()
        End If
    End Sub
End Class
