' Keeps the Calnovia rack controls in step with the chosen roof hook. When the hook selection
' changes, the handler reports the change, reloads the module and re-enables the rail controls.
' For the SingleFix system it picks, clears or locks the rail profile to match the hook; for other
' systems it sets the 4-metre rail checkbox from the hook. It then shows the hook's article image
' through setBildVonArtikel, which swaps the picture and disposes the one it replaced.
Imports System.IO
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem
Imports Calnovia.Artikel

Partial Public Class UserGestellsystemCalnovia : Inherits Galnelio.UserControl : Implements IUserGestellsystemTyp

#Region " Steuerelement: Dachhaken "
    ''' <summary>
    ''' Trägerprofil und Artikelbild an den ausgewählten Dachhaken anpassen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles comboDachhaken.SelectedIndexChanged

        Try
            OnUserControlChanged(Me)

            ' Modultyp auslesen
            Call Me.setModul(Me.Parent.PVModul)

            ' The rail combo, label and picture are switched back on with every change, so a lock
            ' left by an earlier hook is undone; the branches below turn them off again where
            ' needed.
            Me.comboTraegerProfilArt.Enabled = True
            Me.labGestellsystemSchiene.Visible = True
            Me.pbTraegerprofil.Visible = True

            ' With no rack type selected, the handler returns here and the article image is not
            ' refreshed.
            If Me.comboGestellsystemTyp.GetItem Is Nothing Then
                Exit Sub
            End If

            If CType(Me.comboGestellsystemTyp.GetItem, Gestellsystemtyp) = GestellsystemManager.CALNOVIA_SINGLEFIX Then

                ' Under SingleFix the 4-metre rail option is never offered, so the box is cleared
                ' and locked whatever hook is chosen.
                Me.cb4MeterSchiene.Checked = False
                Me.cb4MeterSchiene.Enabled = False

                If CType(Me.comboDachhaken.GetItem, Calnovia.Artikel.Haken).IstSingleFix Then

                    If CType(Me.comboDachhaken.GetItem, Calnovia.Artikel.Haken).Artikelnummer = Calnovia.Artikel.Artikelnummern.SingleFixVSolo Then
                        ' Solo-Haken: Solo-Schiene auswählen
                        If Me.comboTraegerProfilArt.Items.Count > 0 Then
                            ' Linear search for the SOLO_05 entry; if the list lacks it, the
                            ' previous selection stays.
                            For i As Integer = 0 To Me.comboTraegerProfilArt.Items.Count - 1
                                If CType(Me.comboTraegerProfilArt.Items(i), Calnovia.Typ.TraegerProfilArt) = Calnovia.Typ.TraegerProfilArt.SOLO_05 Then
                                    Me.comboTraegerProfilArt.SelectedIndex = i
                                    Exit For
                                End If
                            Next
                        End If

                    ElseIf CType(Me.comboDachhaken.GetItem, Calnovia.Artikel.Haken).Artikelnummer = Calnovia.Artikel.Artikelnummern.SingleFixVProfi Then
                        ' Profi-Haken: Profi-Schiene auswählen
                        If Me.comboTraegerProfilArt.Items.Count > 0 Then
                            ' Same search as for the solo hook, this time for PROFI_05.
                            For j As Integer = 0 To Me.comboTraegerProfilArt.Items.Count - 1
                                If CType(Me.comboTraegerProfilArt.Items(j), Calnovia.Typ.TraegerProfilArt) = Calnovia.Typ.TraegerProfilArt.PROFI_05 Then
                                    Me.comboTraegerProfilArt.SelectedIndex = j
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                ElseIf CType(Me.comboDachhaken.GetItem, Calnovia.Artikel.Haken).OhneSchiene Then
                    ' Haken ohne Schiene
                    Me.comboTraegerProfilArt.SelectedIndex = -1
                    ' A hook without a rail clears the profile and hides its picture, while the
                    ' rail label stays visible.
                    Me.comboTraegerProfilArt.Enabled = False
                    Me.pbTraegerprofil.Visible = False

                ElseIf CType(Me.comboDachhaken.GetItem, Calnovia.Artikel.Haken).SchieneNichtWaehlbar Then
                    ' Here the combo is only locked; the current profile and its picture are kept.
                    Me.comboTraegerProfilArt.Enabled = False
                End If

            ElseIf Me.comboDachhaken.Enabled AndAlso Me.comboDachhaken.GetItem IsNot Nothing AndAlso TypeOf Me.comboDachhaken.GetItem Is Calnovia.Artikel.Haken Then

                Dim haken As Calnovia.Artikel.Haken = CType(Me.comboDachhaken.GetItem, Calnovia.Artikel.Haken)

                ' Unchecking before disabling keeps the box from staying locked in a checked
                ' state.
                If haken.Mit4MeterSchiene Then
                    Me.cb4MeterSchiene.Enabled = True
                Else
                    Me.cb4MeterSchiene.Checked = False
                    Me.cb4MeterSchiene.Enabled = False
                End If
            End If

            ' The image file is looked up by the hook's article number in the Calnovia article
            ' image directory.
            Me.setBildVonArtikel(ModPfadangaben.getPfadArtikelbilderCalnovia(), CType(Me.comboDachhaken.GetItem, Calnovia.Artikel.Haken).Artikelnummer, Me.pbBFM)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Artikelbild laden und anzeigen, sonst Bild ausblenden
    ''' </summary>
    Private Sub setBildVonArtikel(ByVal p_Pfad As String, ByVal p_artNr As String, ByRef r_pb As Galnelio.Controls.PictureBox)

        ' The old image is kept so it can be disposed once the new one is in place.
        Dim altesBild As System.Drawing.Image = r_pb.Image

        If IsNothing(p_artNr) OrElse p_artNr = "" Then
            ' A 1x1 placeholder is set instead of no image, and the control is hidden.
            r_pb.Image = New System.Drawing.Bitmap(1, 1)
            r_pb.Visible = False
        Else
            ' Directory and article number are joined as they are, with no separator or extension,
            ' e.g. "dir\" and "12345" give "dir\12345", so p_Pfad must end with a separator.
            Dim bildPfad As String = p_Pfad & p_artNr & ""

            If File.Exists(bildPfad) Then
                r_pb.Image = New System.Drawing.Bitmap(bildPfad)
                r_pb.Visible = True
            Else
                r_pb.Image = New System.Drawing.Bitmap(1, 1)
                r_pb.Visible = False
            End If
        End If

        ' Disposal is skipped only when the image now shown is the same object, so the displayed
        ' picture is never freed.
        If altesBild IsNot Nothing AndAlso altesBild IsNot r_pb.Image Then
            altesBild.Dispose()
        End If
    End Sub
#End Region

#Region " Steuerelement: HakenVariante "
    Private Sub comboDacheindeckung_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles comboDacheindeckung.SelectedIndexChanged
    End Sub

#End Region

End Class
