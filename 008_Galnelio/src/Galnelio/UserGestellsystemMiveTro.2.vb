' Loads a stored MiveTro rack system into this panel's controls. The article lists are filled from
' the current drawing first, and each saved article is then found among them by Equals. The rack
' type decides the branch: one- and two-layer racks set hook, screw, height adjustment and
' occupancy, while the remaining types set length, the no-MBA flag, building protection and
' thread. The tilt is written last, to the parent form's control.
Namespace Galnelio
Partial Public Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

#Region "Interface"

    ''' <summary>
    ''' Fills the panel from a saved MiveTro system. Any other or missing system is replaced by a
    ''' default MiveTro that carries only the passed sun angle.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(p_Gestellsystem As WelroNo.Dachzeichnung.BaseGestellsystem, p_SonnenEinfallwinkelGrad As Integer, p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        ' The drawing's country, roof type and covering drive the article lists, but the flat-roof
        ' check below reads the roof type from the parent form instead.
        Dim zeichnung As WelroNo.Dachzeichnung.DatenDachzeichnung = CType(GlobaleDaten.AktuelleZeichnung(), WelroNo.Dachzeichnung.DatenDachzeichnung)
        Dim mivetroSystem As WelroNo.BaseGestellsystem.MiveTro = TryCast(p_Gestellsystem, WelroNo.BaseGestellsystem.MiveTro)

        If mivetroSystem Is Nothing Then
            mivetroSystem = New WelroNo.BaseGestellsystem.MiveTro()
            mivetroSystem.SonnenEinfallwinkelGrad = p_SonnenEinfallwinkelGrad
        End If

        ' Haken nur ohne Flachdach
        Dim istFlachdach As Boolean = False
        If CType(Me.FormParent, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            istFlachdach = True
        End If
        Me.lblHaken.Enabled = Not istFlachdach
        Me.cbHaken.Enabled = Not istFlachdach

        ' Must run before the selection loops below, because they match the saved articles against
        ' these freshly filled items.
        Me.ArtikellistenFuellen(zeichnung.Land, zeichnung.Dachart, zeichnung.Dacheindeckung)

        ' Gestellart
        If mivetroSystem.IstEinlagig Then
            Me.cbGestellart.SelectedItem = WelroNo.Gestellsystem.GestellsystemManager.MiveTro_EINLAGIG
        ElseIf mivetroSystem.IstZweilagig Then
            Me.cbGestellart.SelectedItem = WelroNo.Gestellsystem.GestellsystemManager.MiveTro_ZWEILAGIG
        ElseIf mivetroSystem.IstAufstaenderung Then
            Me.cbGestellart.SelectedItem = WelroNo.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG
        ElseIf mivetroSystem.IstAufstaenderungOstWest Then
            Me.cbGestellart.SelectedItem = WelroNo.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG_OSTWEST
        Else
            ' Reached when none of the four type flags is set; the first type in the list is then
            ' shown.
            Me.cbGestellart.SelectedIndex = 0
        End If

        ' Runs after the type is selected, so it gets the type chosen above, including the index-0
        ' fallback.
        Me.GestellsystemtypAnzeigen(zeichnung.Dachart, zeichnung.Dacheindeckung, CType(Me.cbGestellart.SelectedItem, WelroNo.Gestellsystem.Gestellsystemtyp))

        If mivetroSystem.IstZweilagig OrElse mivetroSystem.IstEinlagig Then
            ' Haken
            If mivetroSystem.Haken IsNot Nothing AndAlso Me.cbHaken.Items.Count > 0 Then
                ' The first item equal to the saved hook wins. Without a match the index keeps its
                ' current value, and the fallback below only steps in when that is -1.
                For i As Integer = 0 To Me.cbHaken.Items.Count - 1
                    If mivetroSystem.Haken.Equals(CType(Me.cbHaken.Items(i), MiveTro.Artikel.Haken)) Then
                        Me.cbHaken.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            If Me.cbHaken.SelectedIndex = -1 AndAlso Me.cbHaken.Items.Count > 0 Then
                Me.cbHaken.SelectedIndex = 0
            End If

            ' Schrauben
            If mivetroSystem.Schraube IsNot Nothing AndAlso Me.cbSchraube.Items.Count > 0 Then
                For i As Integer = 0 To Me.cbSchraube.Items.Count - 1
                    If mivetroSystem.Schraube.Equals(CType(Me.cbSchraube.Items(i), MiveTro.Artikel.Schraube)) Then
                        Me.cbSchraube.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            If Me.cbSchraube.SelectedIndex = -1 AndAlso Me.cbSchraube.Items.Count > 0 Then
                Me.cbSchraube.SelectedIndex = 0
            End If

            ' Höhenverstellung nur bei passendem Haken
            If TypeOf Me.cbHaken.SelectedItem Is MiveTro.Artikel.Haken AndAlso CType(Me.cbHaken.SelectedItem, MiveTro.Artikel.Haken).IstHoehenverstellbar Then
                Me.chkHoehenverstellung.Enabled = True
                Me.chkHoehenverstellung.Checked = mivetroSystem.Hoehenverstellung
            Else
                Me.chkHoehenverstellung.Checked = False
                Me.chkHoehenverstellung.Enabled = False
            End If
            ' Called after the hook and the height-adjustment box are settled, so it sees their
            ' final state.
            Me.HakenOptionenAktualisieren()

            ' Belegung
            If mivetroSystem.Belegung IsNot Nothing Then
                If Me.cbBelegung.Items.Count > 0 Then
                    For i As Integer = 0 To Me.cbBelegung.Items.Count - 1
                        ' The comparison runs from the list item to the saved occupancy, the
                        ' reverse of the hook and screw loops.
                        If CType(Me.cbBelegung.Items(i), Galnelio.Typ.GestellBelegung).Equals(mivetroSystem.Belegung) Then
                            Me.cbBelegung.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
            Else
                If Me.cbBelegung.SelectedIndex = -1 AndAlso Me.cbBelegung.Items.Count > 0 Then
                    Me.cbBelegung.SelectedIndex = 0
                End If
            End If
            ' Also covers a saved occupancy that matched no item.
            If Me.cbBelegung.SelectedIndex = -1 AndAlso Me.cbBelegung.Items.Count > 0 Then
                Me.cbBelegung.SelectedIndex = 0
            End If
        Else
            ' Aufständerungslänge
            Me.nudAufstaenderung.Value = CDec(mivetroSystem.AufstaenderungsLaenge)

            ' Kein MBA Modus
            Me.cbKeinMBA.Checked = mivetroSystem.IsNoMBA
            ' Runs after the length and the no-MBA flag are written, so it sees the loaded values.
            Me.AufstaenderungOptionenAktualisieren()

            ' Bautenschutz
            If Me.cbBautenschutz.Items.Count > 0 AndAlso mivetroSystem.Bautenschutz IsNot Nothing Then
                For i As Integer = 0 To Me.cbBautenschutz.Items.Count - 1
                    If mivetroSystem.Bautenschutz.Equals(CType(Me.cbBautenschutz.Items(i), MiveTro.Typ.Bautenschutz)) Then
                        Me.cbBautenschutz.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            If Me.cbBautenschutz.SelectedIndex = -1 AndAlso Me.cbBautenschutz.Items.Count > 0 Then
                Me.cbBautenschutz.SelectedIndex = 0
            End If

            'Gewinden
            Me.nudGewinde.Value = New System.Decimal(mivetroSystem.Gewinde)
        End If

        ' Neigung
        If mivetroSystem.Neigung < 1 Or mivetroSystem.Neigung > 90 Then
            ' A saved tilt outside 1 to 90 counts as unset. The drawing's active system is used
            ' next, but only if its tilt is above 1. Otherwise the MiveTro default tilt applies.
            Try
                ' For example, a saved tilt of 0 or 91 arrives here. If the active system has tilt
                ' 25, 25 is used; if it has 1, the check fails and the default tilt is used.
                If GlobaleDaten.AktuelleZeichnung() IsNot Nothing AndAlso GlobaleDaten.AktuelleZeichnung().AktivesGestellsystem IsNot Nothing AndAlso GlobaleDaten.AktuelleZeichnung().AktivesGestellsystem.Neigung > 1 Then
                    Me.FormParent.nudNeigung.Value = CDec(GlobaleDaten.AktuelleZeichnung().AktivesGestellsystem.Neigung)
                Else
                    Me.FormParent.nudNeigung.Value = CDec(WelroNo.BaseGestellsystem.MiveTro.StandardNeigung())
                End If
            Catch ex As Exception
                ' If an assignment above throws, the default tilt is clamped to the control's
                ' Minimum and Maximum, because a NumericUpDown rejects values outside that range.
                Me.FormParent.nudNeigung.Value = Math.Min(Math.Max(CDec(WelroNo.BaseGestellsystem.MiveTro.StandardNeigung()), Me.FormParent.nudNeigung.Minimum), Me.FormParent.nudNeigung.Maximum)
            End Try
        Else
            ' A saved tilt from 1 to 90, such as 35, is shown as it is.
            Me.FormParent.nudNeigung.Value = CDec(mivetroSystem.Neigung)
        End If

    End Sub
#End Region

End Class
End Namespace
