' Keeps the mounting-system form, the roof-drawing panel and the shared globals g_projekt,
' g_Generator and g_dlgMain in step. Generator and project settings are copied onto the
' mounting-system form. The form's dimension fields are then checked for the site's topology, and
' each one is marked red or white. Roof-covering changes from the main dialog are passed to the
' generator, and the position control on the drawing panel is shown or hidden depending on the
' roof mode.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Galnelio
Imports PVscout.Dachzeichnung.ModDachzeichnung
Imports System.Drawing
Imports Galnelio.Web


Namespace Global
Partial Public Module ModPVscout

#Region "Konstanten"

#End Region

#Region "Variablen"
#End Region

#Region "Gestellsystem"

    ''' <summary>
    ''' Roof type, module, portrait orientation and project are copied only when both a project and
    ''' a generator exist.
    ''' </summary>
    Private Sub GestellsystemUndEinstellungenAufGUISchreiben(ByRef r_sender As FrmGestellsystem)
        If g_projekt IsNot Nothing Then
            If g_Generator IsNot Nothing Then
                r_sender.Dachart = g_Generator.Dachart
                r_sender.PVModul = g_Generator.PVModul
                r_sender.ModulAusrichtungHochkant = g_Generator.ModulAusrichtungHochkant
                r_sender.Projekt = g_projekt
            End If
        End If
        ' This runs outside the guard, so with no project or generator the form's location and
        ' mounting system are set to Nothing, replacing whatever it showed before.
        r_sender.Standort = g_projekt?.Standort
        r_sender.Gestellsystem = g_Generator?.BaseGestellsystem
    End Sub

    ''' <summary>
    ''' Returns True when at least one required dimension field for the site's topology is invalid.
    ''' Every field is checked on its own, so all bad fields turn red in one pass instead of
    ''' stopping at the first. A topology with no Case here returns False and leaves every field's
    ''' color as it was.
    ''' </summary>
    Public Function checkTopologie(ByRef tmp_Gsys As UserGestellsystemVelterex) As Boolean
        ' Starts as False and can only ever be set to True, so one failing field makes the whole
        ' result True.
        Dim l_Fehler As Boolean
        ' tmp_Gsys.Standort must not be Nothing here, or reading Topologie throws.
        Dim l_Topologie As Galnelio.Standort.Typ.Topologie = tmp_Gsys.Standort.Topologie

        Select Case l_Topologie
            Case Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_1
                ' A field fails when its text is empty, or when its value is numeric and CInt
                ' turns it into zero. CInt rounds to the nearest even number, so 0.4 and 0.5 both
                ' become 0 and fail, while 0.6 becomes 1 and passes. Text that is not empty but
                ' not numeric passes this test.
                If String.IsNullOrEmpty(tmp_Gsys.txtMass1.Text) Or (IsNumeric(tmp_Gsys.txtMass1.Value) AndAlso CInt(tmp_Gsys.txtMass1.Value) = 0) Then
                    tmp_Gsys.txtMass1.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass1.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass2.Text) Or (IsNumeric(tmp_Gsys.txtMass2.Value) AndAlso CInt(tmp_Gsys.txtMass2.Value) = 0) Then
                    tmp_Gsys.txtMass2.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass2.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass3.Text) Or (IsNumeric(tmp_Gsys.txtMass3.Value) AndAlso CInt(tmp_Gsys.txtMass3.Value) = 0) Then
                    tmp_Gsys.txtMass3.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass3.BackColor = Color.White
                End If

            ' These three topologies need the same five fields. Field 3 is checked last here,
            ' after fields 4 and 5.
            Case Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_2,
                 Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_21,
                 Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_22
                If String.IsNullOrEmpty(tmp_Gsys.txtMass1.Text) Or (IsNumeric(tmp_Gsys.txtMass1.Value) AndAlso CInt(tmp_Gsys.txtMass1.Value) = 0) Then
                    tmp_Gsys.txtMass1.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass1.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass2.Text) Or (IsNumeric(tmp_Gsys.txtMass2.Value) AndAlso CInt(tmp_Gsys.txtMass2.Value) = 0) Then
                    tmp_Gsys.txtMass2.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass2.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass4.Text) Or (IsNumeric(tmp_Gsys.txtMass4.Value) AndAlso CInt(tmp_Gsys.txtMass4.Value) = 0) Then
                    tmp_Gsys.txtMass4.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass4.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass5.Text) Or (IsNumeric(tmp_Gsys.txtMass5.Value) AndAlso CInt(tmp_Gsys.txtMass5.Value) = 0) Then
                    tmp_Gsys.txtMass5.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass5.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass3.Text) Or (IsNumeric(tmp_Gsys.txtMass3.Value) AndAlso CInt(tmp_Gsys.txtMass3.Value) = 0) Then
                    tmp_Gsys.txtMass3.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass3.BackColor = Color.White
                End If

            ' This topology uses only fields 6 to 13. Fields 1 to 5 are not checked here, so they
            ' keep whatever color an earlier check gave them.
            Case Galnelio.Standort.Typ.Topologie.VELTEREX_TOPOLOGIE_3
                If String.IsNullOrEmpty(tmp_Gsys.txtMass6.Text) Or (IsNumeric(tmp_Gsys.txtMass6.Value) AndAlso CInt(tmp_Gsys.txtMass6.Value) = 0) Then
                    tmp_Gsys.txtMass6.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass6.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass7.Text) Or (IsNumeric(tmp_Gsys.txtMass7.Value) AndAlso CInt(tmp_Gsys.txtMass7.Value) = 0) Then
                    tmp_Gsys.txtMass7.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass7.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass8.Text) Or (IsNumeric(tmp_Gsys.txtMass8.Value) AndAlso CInt(tmp_Gsys.txtMass8.Value) = 0) Then
                    tmp_Gsys.txtMass8.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass8.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass9.Text) Or (IsNumeric(tmp_Gsys.txtMass9.Value) AndAlso CInt(tmp_Gsys.txtMass9.Value) = 0) Then
                    tmp_Gsys.txtMass9.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass9.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass10.Text) Or (IsNumeric(tmp_Gsys.txtMass10.Value) AndAlso CInt(tmp_Gsys.txtMass10.Value) = 0) Then
                    tmp_Gsys.txtMass10.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass10.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass11.Text) Or (IsNumeric(tmp_Gsys.txtMass11.Value) AndAlso CInt(tmp_Gsys.txtMass11.Value) = 0) Then
                    tmp_Gsys.txtMass11.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass11.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass12.Text) Or (IsNumeric(tmp_Gsys.txtMass12.Value) AndAlso CInt(tmp_Gsys.txtMass12.Value) = 0) Then
                    tmp_Gsys.txtMass12.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass12.BackColor = Color.White
                End If

                If String.IsNullOrEmpty(tmp_Gsys.txtMass13.Text) Or (IsNumeric(tmp_Gsys.txtMass13.Value) AndAlso CInt(tmp_Gsys.txtMass13.Value) = 0) Then
                    tmp_Gsys.txtMass13.BackColor = Color.Red
                    l_Fehler = True
                Else
                    tmp_Gsys.txtMass13.BackColor = Color.White
                End If
        End Select

        ' True tells the caller that some field is red and the input is incomplete.
        Return l_Fehler
    End Function

#End Region

#Region "Dachzeichnung"

    ''' <summary>
    ''' The new roof covering reaches the generator only when a project and a generator both exist.
    ''' Otherwise the change is dropped and nothing is stored to apply it later.
    ''' </summary>
    Private Sub g_dlgMain_GeneratorDachEindeckungChanged(ByVal sender As Object, ByVal p_DachEindeckung As Object)
        If g_projekt IsNot Nothing Then
            If g_Generator IsNot Nothing Then
                g_Generator.DachEindeckung = p_DachEindeckung
            End If
        End If
    End Sub

    ''' <summary>
    ''' When no roof elements are passed, the control is shown. It is hidden only when roof elements
    ''' in a mode other than the module layer (ModulEbene) are passed.
    ''' </summary>
    Private Sub PVObjektPositionAktivieren(Optional ByRef p_RoofElemente As Galnelio.Dachzeichnung.RoofElemente = Nothing)
        ' The control is deactivated with Nothing before it is hidden, so no object stays attached
        ' to a hidden control.
        If p_RoofElemente IsNot Nothing AndAlso p_RoofElemente.DachModus <> Galnelio.Dachzeichnung.enumDachModus.ModulEbene Then
            PVObjektPositionDeaktivieren(Nothing)
            g_dlgMain.PVObjektPosition.Visible = False
        Else
            ' If the control is not in the panel, a new instance is created and stored in
            ' g_dlgMain.PVObjektPosition before it is added. Any earlier instance is not reused,
            ' so code that holds the old reference no longer points at the control on screen.
            If Not g_dlgMain.pnlDachzeichnung.Controls.Contains(g_dlgMain.PVObjektPosition) Then
                g_dlgMain.PVObjektPosition = New Galnelio.Controls.PVObjektPosition()
                g_dlgMain.pnlDachzeichnung.Controls.Add(g_dlgMain.PVObjektPosition)
            End If
            g_dlgMain.PVObjektPosition.Visible = True
        End If
        ' The main dialog is redrawn at once so the change in visibility shows up immediately.
        g_dlgMain.Refresh()
    End Sub

#End Region

End Module
End Namespace
