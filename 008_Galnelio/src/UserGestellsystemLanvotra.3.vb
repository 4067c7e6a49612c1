''' <summary>
''' Projektierungsmodul Gestellsystem
''' </summary>
Partial Public Class UserGestellsystemLanvotra
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Handles selection changes in the mounting-system form. The clamp choice shows its horizontal
    ''' module gap. The system-type choice sets the fastener label by roof construction and sets
    ''' changeFlag. The system type and roof-hook choice, together with the current roof covering,
    ''' decide whether the wood-screw checkbox and combo are shown, locked or cleared. changeFlag is
    ''' set True whenever one of the three known system types is picked.
    ''' </summary>
    Private changeFlag As Boolean

#Region "Funktionen GUI"

    Private Sub comboModulKlemmen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboModulKlemmen.SelectedIndexChanged
        ' An index of -1 means nothing is selected, so the gap label keeps its last value.
        If comboModulKlemmen.SelectedIndex = -1 Then Exit Sub
        Try

            ' Items of any other type are ignored and leave the gap label unchanged.
            If TypeOf comboModulKlemmen.SelectedItem Is Lanvotra.Typ.Klemmsystem Then

                '# Geänderte Einstellungen übernehmen
                With CType(comboModulKlemmen.SelectedItem, Lanvotra.Typ.Klemmsystem)
                    labModulabstandHorizontal_mm.Visible = True
                    labModulabstandHorizontal_mm.TextValue = CStr(.SpaltZwischenDenModulen_mm)
                End With

            End If

        Catch ex As Exception
            ' On failure the message and stack trace are shown, and the gap label is hidden so
            ' that no stale value stays visible.
            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
            labModulabstandHorizontal_mm.Visible = False
        End Try

    End Sub

    Private Sub comboGestellsystemTyp_SelectedIndexChanged(p_sender As Object, p_e As EventArgs) Handles comboGestellsystemTyp.SelectedIndexChanged
        Dim da As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        Dim isDiv As Boolean = False

        ' The system types are tested in turn. An unknown type changes neither the label nor
        ' changeFlag, but the wood-screw update still runs.
        If CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_ZWEILAGIG Then
            labBefestigungsmittel.TextKey = "gestellsystem.befestigungsmittel.schraube"
            changeFlag = True
        ElseIf CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_EINLAGIG Then
            ' For the single-layer type the fastener follows the roof construction: purlin roof
            ' gives roof hook, rafter roof gives wood screw, and any other construction gives
            ' screw.
            If da.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                labBefestigungsmittel.TextKey = "gestellsystem.befestigungsmittel.dachhaken"
            ElseIf da.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                labBefestigungsmittel.TextKey = "gestellsystem.befestigungsmittel.holzschraube"
            Else
                labBefestigungsmittel.TextKey = "gestellsystem.befestigungsmittel.schraube"
            End If
            changeFlag = True
        ElseIf CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN Then
            labBefestigungsmittel.TextKey = "gestellsystem.befestigungsmittel.holzschraube"
            changeFlag = True
            ' Only the plan type marks isDiv, which the wood-screw logic uses to show the screw
            ' controls on trapezoidal sheet.
            isDiv = True
        End If

        setHolzSchraubenSichtbarUndOderAktiv(da.Dacheindeckung, isDiv)
    End Sub

    Private Sub setVisibleKlemmen(ByVal p_Value As Boolean)
        labModulabstandHorizontal_mm.Visible = p_Value
        labModulKlemmen.Visible = p_Value
        comboModulKlemmen.Visible = p_Value
    End Sub

    ''' <summary>
    ''' This overload works out isDiv itself. It is True for the plan type or when no roof hook is
    ''' selected.
    ''' </summary>
    Private Sub setHolzSchraubenSichtbarUndOderAktiv()
        Dim da As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        Dim isDiv As Boolean = False

        If CType(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN Then
            isDiv = True
        ElseIf IsNothing(CType(comboDachhaken.SelectedItem, Lanvotra.Artikel.Haken)) Then
            isDiv = True
        End If

        Dim eindeck As Galnelio.Typ.Dacheindeckung = da.Dacheindeckung
        ' On trapezoidal sheet the wood screw is forced on and locked. For example, the plan type
        ' shows it locked and checked, while another type with a hook selected hides it but leaves
        ' it checked.
        If eindeck = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
            cbHolzschraube.Enabled = False
            cbHolzschraube.Checked = True
            cbHolzschraube.Visible = isDiv
            comboHolzschraube.Visible = isDiv
        ElseIf eindeck = Galnelio.Typ.Dacheindeckung.BLECHFALZ OrElse eindeck = Galnelio.Typ.Dacheindeckung.KALZIPDACH OrElse eindeck = Galnelio.Typ.Dacheindeckung.WELLETERNIT OrElse eindeck = PVscout.Typ.Dacheindeckung.BITUMEN Then
            cbHolzschraube.Visible = False
            cbHolzschraube.Checked = False
            comboHolzschraube.Visible = False
        Else
            cbHolzschraube.Visible = True
            cbHolzschraube.Enabled = True
            comboHolzschraube.Visible = True
        End If
    End Sub

    Private Sub comboDachhaken_SelectedIndexChanged(p_sender As Object, p_e As EventArgs) Handles comboDachhaken.SelectedIndexChanged
        toggleDachhaken()
        controlDachhaken()
        ' This runs last, so the visibility reflects the newly chosen hook.
        setHolzSchraubenSichtbarUndOderAktiv()
    End Sub

    Private Sub cbHolzschraube_CheckedChanged(sender As Object, e As EventArgs) Handles cbHolzschraube.CheckedChanged
        ' Changing Checked in code, as the visibility routine does, also toggles the combo through
        ' this handler.
        comboHolzschraube.Enabled = cbHolzschraube.Checked
    End Sub

#End Region

End Class
