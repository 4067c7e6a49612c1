' Builds module fields on the active roof element of the main form's active roof drawing, using
' the values in this control's inputs. Each of the three Add routines reads the row parity from
' rbAnzZeilenUngerade and then picks a placement. With rbStartAnzahl checked it places from a
' point offset from the element's Origin_cm; otherwise it places from a StartPosition corner taken
' from cbStartPosition. The routines differ in how many modules they request: a fixed module and
' row count, as many as fit, or a count typed in or derived from a length. myParentForm is cast to
' FrmMain on every use, and the routines call RefreshMeAndMyChilds at the end so the drawing shows
' the change.
Imports PVscout.Dachzeichnung
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Typ

Partial Public Class UserModulfeld
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Has to be a FrmMain, because every Add routine casts it to one and the cast throws
    ''' InvalidCastException for any other form type.
    ''' </summary>
    Private myParentForm As Form

    Public Sub New(ByVal p_ParentForm As Form)
        InitializeComponent()
        InitializeSteuerelemente()
        myParentForm = p_ParentForm
    End Sub

    ''' <summary>
    ''' Adds a field with a given number of modules per row and number of rows, both read as text
    ''' and converted with CInt, which rounds to the nearest whole number with halves going to even,
    ''' so "2.5" becomes 2.
    ''' </summary>
    Private Sub AddModulfeldNachDimension()

        Dim anzahlReihen As Single
        Dim reihenAnzahlGerade As Boolean
        Dim anzahlModule As Single
        Dim myX As Single
        Dim myY As Single
        Dim myRoofElement As RoofElemente

        ' An empty or non-numeric entry is swallowed here and leaves the count at 0, which is then
        ' passed on unchanged.
        Try
            anzahlModule = CSng(tbAnzahlModuleNachDimension.Text)
        Catch ex As Exception

        End Try

        Try
            anzahlReihen = CSng(tbAnzahlReihenNachDimension.Text)
        Catch ex As Exception

        End Try

        ' Every state other than the odd button being checked counts as even rows, including the
        ' case where neither button is checked.
        If rbAnzZeilenUngerade.Checked Then
            reihenAnzahlGerade = False
        Else
            reihenAnzahlGerade = True
        End If

        If rbStartAnzahl.Checked Then

            ' The up-down values are divided by 100 before they are applied to Origin_cm. For
            ' example, 50 in nudAbstandX adds 0.5 to X, while the Y value is subtracted, so 30
            ' gives Origin_cm.Y − 0.3.
            Try
                myX = CSng(nudAbstandX.Value / 100)
            Catch ex As Exception

            End Try

            Try
                myY = CSng(nudAbstandY.Value / 100)
            Catch ex As Exception

            End Try

            ' The active element has to be a RoofElemente here, otherwise the cast throws and
            ' nothing is added or refreshed.
            myRoofElement = CType(CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement, RoofElemente)

            myRoofElement.AddModulAb(myX + myRoofElement.Origin_cm.X,
                                                      myRoofElement.Origin_cm.Y - myY,
                                                      CInt(anzahlModule),
                                                      CInt(anzahlReihen),
                                                      reihenAnzahlGerade, -1, False)

        ElseIf TypeOf cbStartPosition.SelectedItem Is StartPosition Then

            ' When the combo box holds StartPosition values themselves, the selected item is
            ' passed straight through without mapping the index.
            CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachDimension(reihenAnzahlGerade, CInt(anzahlModule), CInt(anzahlReihen), CType(cbStartPosition.SelectedItem, StartPosition), -1, False)

        Else

            ' Otherwise the list index maps to a corner in a fixed order: 0 top left, 1 bottom
            ' left, 2 top right, 3 bottom right. Any other index, including -1 when nothing is
            ' selected, adds nothing, but the refresh below still runs.
            Select Case cbStartPosition.SelectedIndex
                Case 0
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachDimension(reihenAnzahlGerade, CInt(anzahlModule), CInt(anzahlReihen), StartPosition.LINKSOBEN, -1, False)

                Case 1
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachDimension(reihenAnzahlGerade, CInt(anzahlModule), CInt(anzahlReihen), StartPosition.LINKSUNTEN, -1, False)

                Case 2
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachDimension(reihenAnzahlGerade, CInt(anzahlModule), CInt(anzahlReihen), StartPosition.RECHTSOBEN, -1, False)

                Case 3
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachDimension(reihenAnzahlGerade, CInt(anzahlModule), CInt(anzahlReihen), StartPosition.RECHTSUNTEN, -1, False)
            End Select

        End If

        ' Reached on every path that did not throw, so the drawing is refreshed even when no
        ' corner matched.
        CType(myParentForm, FrmMain).RefreshMeAndMyChilds()
    End Sub

    ''' <summary>
    ''' Fills the active element with as many modules as it holds. Point mode passes
    ''' Integer.MaxValue as the count so the element's own space sets the limit, and passes True
    ''' where AddModulfeldNachAnzahl passes False.
    ''' </summary>
    Private Sub AddModulfeldVoll()

        Dim reihenAnzahlGerade As Boolean
        Dim currentDachWorkGroup As RoofElemente
        Dim myX As Single
        Dim myY As Single

        If rbAnzZeilenUngerade.Checked Then
            reihenAnzahlGerade = False
        Else
            reihenAnzahlGerade = True
        End If

        ' The offsets are read the same way as in AddModulfeldNachDimension: both divided by 100,
        ' X added to the origin and Y subtracted from it.
        If rbStartAnzahl.Checked Then

            Try
                myX = CSng(nudAbstandX.Value / 100)
            Catch ex As Exception

            End Try

            Try
                myY = CSng(nudAbstandY.Value / 100)
            Catch ex As Exception

            End Try

            currentDachWorkGroup = CType(CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement, RoofElemente)

            currentDachWorkGroup.AddModulfeldAnzahlAbPunkt(reihenAnzahlGerade, Integer.MaxValue,
                                                           myX + currentDachWorkGroup.Origin_cm.X,
                                                           currentDachWorkGroup.Origin_cm.Y - myY,
                                                           True, -1, False)

        ElseIf TypeOf cbStartPosition.SelectedItem Is StartPosition Then

            CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulVoll(reihenAnzahlGerade, CType(cbStartPosition.SelectedItem, StartPosition), -1)

        Else

            ' Same index-to-corner mapping as in AddModulfeldNachDimension; an unmatched index
            ' adds nothing but still refreshes.
            Select Case cbStartPosition.SelectedIndex
                Case 0
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulVoll(reihenAnzahlGerade, StartPosition.LINKSOBEN, -1)

                Case 1
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulVoll(reihenAnzahlGerade, StartPosition.LINKSUNTEN, -1)

                Case 2
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulVoll(reihenAnzahlGerade, StartPosition.RECHTSOBEN, -1)

                Case 3
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulVoll(reihenAnzahlGerade, StartPosition.RECHTSUNTEN, -1)
            End Select

        End If

        CType(myParentForm, FrmMain).RefreshMeAndMyChilds()
    End Sub

    ''' <summary>
    ''' Adds a given total number of modules, either typed in directly or computed from a row length
    ''' and the drawing's module width.
    ''' </summary>
    Private Sub AddModulfeldNachAnzahl()

        Dim anzahlModule As Integer
        Dim reihenAnzahlGerade As Boolean
        Dim laenge_m As Single
        Dim uebergreifendeGruppe As GUI.PVGenerator.UserDachZeichnung
        Dim myX As Single
        Dim myY As Single

        If rbAnzahlNachLaenge.Checked Then

            Try
                Dim dachZeichnungControl As GUI.PVGenerator.UserDachZeichnung = CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung)

                ' The length is read in metres; if the text cannot be converted, the exception
                ' goes to the message box below and the count stays 0.
                laenge_m = CSng(tbLaengeNachAnzahl.Text)

                If Not dachZeichnungControl.Dachzeichnung.PVModul Is Nothing Then
                    ' Modules per row are the length divided by the module width (Breite_mm in m), rounded
                    ' to the nearest whole number. For example, 10 m with a width of 1.7 m gives 5.88,
                    ' so 6 modules covering 10.2 m, more than the entered length. If Modul is
                    ' Nothing or not a PVModul, the count stays 0.
                    If TypeOf dachZeichnungControl.Dachzeichnung.PVModul Is PVModul Then

                        ' Anzahl der Module in einer Reihe
                        anzahlModule = CInt(laenge_m / CSng(CType(dachZeichnungControl.Dachzeichnung.PVModul, PVModul).Breite_mm / 1000))

                        If TypeOf dachZeichnungControl.Dachzeichnung.Data Is DatenDachzeichnung Then
                            CType(dachZeichnungControl.Dachzeichnung.Data, DatenDachzeichnung).HatUebergreifendeGruppe()
                        End If
                    End If
                End If

            Catch ex As Exception
                ' After the message the routine does not stop, and goes on with anzahlModule as
                ' computed so far, typically 0.
                MsgBox(ex.Message & "Module anzahl" & ex.StackTrace)
            End Try

        Else

            Try
                ' CInt rounds a decimal entry to a whole count, so "12.4" becomes 12; text that
                ' cannot be converted throws and leaves the count at 0.
                anzahlModule = CInt(tbAnzahlModuleNachAnzahl.Text)

                uebergreifendeGruppe = CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung)

                If TypeOf uebergreifendeGruppe.Dachzeichnung.Data Is DatenDachzeichnung Then

                    ' Es gibt eine übergreifende Gruppe
                    If CType(uebergreifendeGruppe.Dachzeichnung.Data, DatenDachzeichnung).HatUebergreifendeGruppe() Then
                        ' With a spanning group the typed count is doubled, so 12 becomes 24.
                        anzahlModule = anzahlModule * 2
                    End If

                End If

                ' Only the typed-count branch exits early for a count of zero or less, returning
                ' before any add or refresh. If CInt throws above, this check is skipped and the
                ' routine continues with 0 after the message.
                If anzahlModule <= 0 Then Exit Sub

            Catch ex As Exception
                MsgBox(ex.Message & "Module anzahl" & ex.StackTrace)
            End Try

        End If

        ' Row parity is read after the count, in the same way as in the other two routines.
        If rbAnzZeilenUngerade.Checked Then
            reihenAnzahlGerade = False
        Else
            reihenAnzahlGerade = True
        End If

        If rbStartAnzahl.Checked Then

            Try
                myX = CSng(nudAbstandX.Value / 100)
            Catch ex As Exception

            End Try

            Try
                myY = CSng(nudAbstandY.Value / 100)
            Catch ex As Exception

            End Try

            ' The active element is cast to RoofElemente only to read Origin_cm, and the offsets
            ' are applied as in the other routines. False is passed where AddModulfeldVoll passes
            ' True.
            CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulfeldAnzahlAbPunkt(reihenAnzahlGerade, anzahlModule,
                myX + CType(CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement, RoofElemente).Origin_cm.X,
                CType(CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement, RoofElemente).Origin_cm.Y - myY,
                False, -1, False)

        ElseIf TypeOf cbStartPosition.SelectedItem Is StartPosition Then

            CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachAnzahl(reihenAnzahlGerade, anzahlModule, CType(cbStartPosition.SelectedItem, StartPosition), -1)

        Else

            ' Same index-to-corner mapping as above, with anzahlModule passed unchanged to every
            ' corner.
            Select Case cbStartPosition.SelectedIndex
                Case 0
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachAnzahl(reihenAnzahlGerade, anzahlModule, StartPosition.LINKSOBEN, -1)

                Case 1
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachAnzahl(reihenAnzahlGerade, anzahlModule, StartPosition.LINKSUNTEN, -1)

                Case 2
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachAnzahl(reihenAnzahlGerade, anzahlModule, StartPosition.RECHTSOBEN, -1)

                Case 3
                    CType(CType(myParentForm, FrmMain).MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.AktivesElement.AddModulNachAnzahl(reihenAnzahlGerade, anzahlModule, StartPosition.RECHTSUNTEN, -1)
            End Select

        End If

        ' Not reached when the typed count was zero or less, because that case returned earlier.
        CType(myParentForm, FrmMain).RefreshMeAndMyChilds()

    End Sub

End Class
