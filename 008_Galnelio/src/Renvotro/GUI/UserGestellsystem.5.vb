' Event handlers of a rack-system settings control that show, hide or enable input controls
' depending on the selected system type and the current roof covering. On a type change, the
' system-specific elements are hidden first and each type branch then reveals its own set. For the
' EINLAGIG and ZWEILAGIG types, the screw controls and base profile are then brought in line with
' the current roof covering. Chronos variants hide the elevation choice at the end, and each
' profile preview image follows its combo box's selection and visibility.
Imports PVscout.Gestellsystem

Namespace Renvotro.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Event-Handlers"


#Region "Grundprofile"

    ''' <summary>
    ''' Only the branch for the selected type changes the other controls. For example, switching
    ''' from RENVOTRO_EINLAGIG to RENVOTRO_SUED leaves the profile, screw and row controls at their
    ''' previous visibility. The current roof is read once so the branches can pass its covering on.
    ''' </summary>
    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()

        'Systemabhängige Elemente zunächst ausblenden
        Me.panelBemassungEinstellung.Visible = False
        Me.cbBemassungOstWest.Visible = False
        Me.labelAbstand.Visible = False
        Me.cbUserDefinedDimension.Visible = False

        ' Computed before the branches because both the updateGrundprofil calls and the final
        ' elevation hiding depend on it. The same test also appears in
        ' comboDachhaken_SelectedIndexChanged.
        Dim chronos As Boolean = False

        If CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG_CHRONOS OrElse _
           CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_ZWEILAGIG_CHRONOS Then
            chronos = True
        End If

        ' The EINLAGIG and ZWEILAGIG branches below show the same controls and differ only in
        ' which types they match.
        If CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG OrElse _
           CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG_CHRONOS Then

            Me.comboBreite.Visible = False

            'Grundprofil, Holzschraube, Trägerprofil
            Me.comboGrundProfilArt.Show()
            Me.labelGrundProfilArt.Show()
            Me.comboHolzschraube.Show()
            Me.cbHolzschraube.Show()
            Me.labelTraegerProfilArt.Show()
            Me.comboTraegerProfilArt.Show()

            'Anzahl Reihen
            Me.LabelAnzahlReihen.Visible = True
            Me.comboAnzahlReihen.Visible = True
            Me.LabelAnzahlReihen.Show()
            Me.comboAnzahlReihen.Show()

            'Aufständerung
            Me.labelAufstaederung.Show()
            Me.comboAufstaenderung.Show()

            ' Must run after the Show calls above, so that the roof-specific hiding of the screw
            ' controls overrides the blanket Show of comboHolzschraube and cbHolzschraube.
            Me.setHolzSchraubenSichtbarUndOderAktiv()
            ' Passes the covering of the roof read at the top together with the chronos flag.
            Me.updateGrundprofil(datenDachzeichnung.Dacheindeckung, chronos)

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_ZWEILAGIG OrElse _
               CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_ZWEILAGIG_CHRONOS Then

            Me.comboBreite.Visible = False

            'Grundprofil, Holzschraube, Trägerprofil
            Me.comboGrundProfilArt.Show()
            Me.labelGrundProfilArt.Show()
            Me.comboHolzschraube.Show()
            Me.cbHolzschraube.Show()
            Me.labelTraegerProfilArt.Show()
            Me.comboTraegerProfilArt.Show()

            'Anzahl Reihen
            Me.LabelAnzahlReihen.Visible = True
            Me.comboAnzahlReihen.Visible = True
            Me.LabelAnzahlReihen.Show()
            Me.comboAnzahlReihen.Show()

            'Aufständerung
            Me.labelAufstaederung.Show()
            Me.comboAufstaenderung.Show()

            Me.setHolzSchraubenSichtbarUndOderAktiv()
            Me.updateGrundprofil(datenDachzeichnung.Dacheindeckung, chronos)

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ Then

            ' Trapez keeps only the elevation choice visible. Its profile, screw and row controls
            ' are hidden rather than left over from a previous type.
            Me.comboBreite.Visible = False

            'Grundprofil, Holzschraube, Trägerprofil
            Me.comboGrundProfilArt.Visible = False
            Me.labelGrundProfilArt.Visible = False
            Me.comboHolzschraube.Visible = False
            Me.cbHolzschraube.Visible = False
            Me.labelGrundProfilArt.Visible = False
            Me.comboGrundProfilArt.Visible = False
            Me.labelTraegerProfilArt.Visible = False
            Me.comboTraegerProfilArt.Visible = False

            'Anzahl Reihen
            Me.LabelAnzahlReihen.Visible = False
            Me.comboAnzahlReihen.Visible = False

            'Aufständerung
            Me.labelAufstaederung.Visible = True
            Me.comboAufstaenderung.Visible = True

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS Then

            ' The chronos flag stays False for this type, so the elevation choice is hidden here
            ' explicitly; the final chronos block would not do it.
            Me.comboBreite.Visible = False

            'Grundprofil, Holzschraube, Trägerprofil
            Me.comboGrundProfilArt.Visible = False
            Me.labelGrundProfilArt.Visible = False
            Me.comboHolzschraube.Visible = False
            Me.cbHolzschraube.Visible = False
            Me.labelGrundProfilArt.Visible = False
            Me.comboGrundProfilArt.Visible = False
            Me.labelTraegerProfilArt.Visible = False
            Me.comboTraegerProfilArt.Visible = False

            'Anzahl Reihen
            Me.LabelAnzahlReihen.Visible = False
            Me.comboAnzahlReihen.Visible = False

            'Aufständerung
            Me.labelAufstaederung.Visible = False
            Me.comboAufstaenderung.Visible = False

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_SUED Then

            'Abstand
            Me.labelAbstand.Visible = True

            'Bemaßung Einstellung IN/AUS
            Me.panelBemassungEinstellung.Visible = True
            Me.panelBemassungEinstellung.Show()

            Me.labelAbstand.Visible = True
            ' Spacing label, dimension panel and user-defined dimension checkbox were hidden at
            ' the top and are only brought back for the SUED type.
            Me.cbUserDefinedDimension.Visible = True

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_OSTWEST Then

            ' East-west gets only its own dimension checkbox; everything else hidden at the top
            ' stays hidden.
            Me.cbBemassungOstWest.Visible = True
            Me.cbBemassungOstWest.Show()

        End If

        'Keine Aufständerung bei Chronos-Systemen
        If chronos Then
            ' Runs after all branches so it overrides the Show calls on the elevation controls in
            ' the EINLAGIG and ZWEILAGIG branches.
            Me.labelAufstaederung.Visible = False
            Me.comboAufstaenderung.Visible = False
        End If

    End Sub
#End Region

#Region "Dacheindeckungsänderungen"

    ''' <summary>
    ''' Reads the current roof itself, so it can be called from the type handler without arguments.
    ''' There are three cases. For TRAPEZBLECH the screw checkbox is disabled, cleared and hidden.
    ''' For the four listed coverings it is cleared and hidden, but its Enabled state is left
    ''' unchanged. For any other covering the screw choice is offered.
    ''' </summary>
    Private Sub setHolzSchraubenSichtbarUndOderAktiv()

        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()

        Dim curEindeckung As Galnelio.Typ.Dacheindeckung = CType(datenDachzeichnung.Dacheindeckung, Galnelio.Typ.Dacheindeckung)

        If (curEindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) Then

            Me.cbHolzschraube.Enabled = False
            ' Clearing the checkbox means no screw choice carries over from a previously selected
            ' covering.
            Me.cbHolzschraube.Checked = False
            Me.cbHolzschraube.Visible = False
            Me.comboHolzschraube.Visible = False

        ElseIf ((curEindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ) OrElse _
                (curEindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH) OrElse _
                (curEindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT) OrElse _
                (curEindeckung = PVscout.Typ.Dacheindeckung.BITUMEN)) Then

            Me.cbHolzschraube.Visible = False
            Me.cbHolzschraube.Checked = False
            Me.comboHolzschraube.Visible = False

        Else

            'Holzschraubenauswahl anbieten
            Me.cbHolzschraube.Visible = True
            ' Re-enabled because the TRAPEZBLECH case may have disabled it on an earlier call.
            Me.cbHolzschraube.Enabled = True
            Me.comboHolzschraube.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' The roof hook type is updated first. The label and fastening updates then run with the same
    ''' chronos test as the type handler; keep both tests in step when Chronos types are added.
    ''' </summary>
    Private Sub comboDachhaken_SelectedIndexChanged(p_sender As Object, p_e As EventArgs)

        'Updaten der Art
        Me.updateDachhakenART()

        Dim chronos As Boolean = False

        If CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_EINLAGIG_CHRONOS OrElse _
           CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.RENVOTRO_ZWEILAGIG_CHRONOS Then
            chronos = True
        End If

        'Namensänderungen bei Dachhaken analog der Befestigungsart
        Me.updateDachhakenBezeichnung(chronos)
        Me.updateBefestigung()

    End Sub

    Private Sub cbHolzschraube_CheckedChanged(sender As Object, e As EventArgs)
        ' The screw combo is editable only while its checkbox is checked. Unchecking it leaves the
        ' combo visible but disabled.
        Me.comboHolzschraube.Enabled = Me.cbHolzschraube.Checked
    End Sub


#End Region

#Region "Grundprofilart"

    Private Sub comboGrundProfilArt_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' With no selection the preview picture keeps its previous visibility and image.
        If Not Me.comboGrundProfilArt.SelectedItem Is Nothing Then

            ' Das Bild ist nur sichtbar, wenn auch die Auswahl sichtbar ist.
            Me.pictureGrundProfilArt.Visible = Me.comboGrundProfilArt.Visible

            ' The image is only loaded while the picture is shown, so hidden profiles cost no
            ' resource lookup.
            If Me.pictureGrundProfilArt.Visible Then
                Me.pictureGrundProfilArt.BackgroundImageLayout = ImageLayout.Stretch
                ' The shared Resources instance supplies the image for the selected Schienentyp.
                Me.pictureGrundProfilArt.Image = Renvotro.GUI.Resources.GetInstance.GetSchienenTyp(CType(Me.comboGrundProfilArt.SelectedItem, Renvotro.Typ.Schienentyp))
            End If
        End If
    End Sub

#End Region

#Region "Traegerprofilart"

    Private Sub comboTraegerProfilArt_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' Same rule as for the base profile: no selection means the picture is left untouched.
        If Not Me.comboTraegerProfilArt.SelectedItem Is Nothing Then

            ' Das Bild ist nur sichtbar, wenn auch die Auswahl sichtbar ist.
            Me.pictureTraegerProfilArt.Visible = Me.comboTraegerProfilArt.Visible

            If Me.pictureTraegerProfilArt.Visible Then
                Me.pictureTraegerProfilArt.BackgroundImageLayout = ImageLayout.Stretch
                Me.pictureTraegerProfilArt.Image = Renvotro.GUI.Resources.GetInstance.GetSchienenTyp(CType(Me.comboTraegerProfilArt.SelectedItem, Renvotro.Typ.Schienentyp))
            End If
        End If

    End Sub

#End Region

#Region "VisibleChanged"
    ''' <summary>
    ''' Re-running the selection handler keeps the picture in step with the combo. For example, when
    ''' the Trapez branch hides comboTraegerProfilArt, the handler sets
    ''' pictureTraegerProfilArt.Visible to False, provided an item is selected. Sender and arguments
    ''' are passed through unused.
    ''' </summary>
    Private Sub comboTraegerProfilArt_VisibleChanged(sender As Object, e As EventArgs)
        Me.comboTraegerProfilArt_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Same coupling for the base profile picture, so showing comboGrundProfilArt again reloads its
    ''' image.
    ''' </summary>
    Private Sub comboGrundProfilArt_VisibleChanged(sender As Object, e As EventArgs)
        Me.comboGrundProfilArt_SelectedIndexChanged(sender, e)
    End Sub
#End Region

#End Region

End Class
End Namespace
