' Opens the secondary windows for the currently selected combination, m_KombinationsList(m_index):
' the design dialog, the consumption info with and without battery, yield diagrams and a battery
' pie chart. The design dialog and both consumption info dialogs are kept in fields and reused. A
' new form is built only when the field is Nothing or disposed; otherwise the open one is raised
' with ShowOnTop. The grouping handler toggles grouping on the UserVerkabelung's own combination
' or on the selected list entry, then repaints. Two helpers report whether a Modulverteiler or
' Freischalter holds any items.
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Verschaltung
Imports GUI.Auslegung.Verkabelung


Namespace GUI.Auslegung

Partial Public Class UserAuslegung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region " Member "

#End Region

#Region " Methoden "
    ''' <summary>
    ''' Returns True only when the object, its Items and a Count above zero are all present; the
    ''' nested checks make a Nothing at any level give False instead of throwing.
    ''' </summary>
    Private Function Modulverteilerexist(ByVal p_obj As Galnelio.Auslegung.Stufe.Modulverteiler) As Boolean
        Modulverteilerexist = False

        If Not p_obj Is Nothing Then

            If Not p_obj.Items Is Nothing Then
                If p_obj.Count > 0 Then
                    Modulverteilerexist = True
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Applies the same three checks as Modulverteilerexist to a Freischalter.
    ''' </summary>
    Private Function Freischalterexist(ByVal p_obj As Galnelio.Auslegung.Stufe.Freischalter) As Boolean

        Freischalterexist = False

        If Not p_obj Is Nothing Then
            If Not p_obj.Items Is Nothing Then
                If p_obj.Count > 0 Then
                    Freischalterexist = True
                End If
            End If
        End If


    End Function

    Protected Sub oeffneDieAuslegung_Sub(ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_kombination As Galnelio.Auslegung.Kombination.Data)
        Try


            ' Reuse rule: a dialog is only built when none exists or the previous one was closed
            ' and disposed, so repeated clicks raise the open dialog instead of stacking copies.
            If m_frmDialogAuslegung Is Nothing OrElse m_frmDialogAuslegung.IsNothingOrDisposed Then
                ' A plain design view passes m_index + 1, so m_index 0 is passed as 1; a
                ' UserVerkabelung passes -1 instead.
                If Not TypeOf Me Is UserVerkabelung Then
                    m_frmDialogAuslegung = New FrmAuslegung(Me.RootMain, _
p_verschaltung, _
p_kombination, m_index + 1)
                Else
                    m_frmDialogAuslegung = New FrmAuslegung(Me.RootMain, _
p_verschaltung, _
p_kombination, -1)
                End If

                m_frmDialogAuslegung.Show()

            Else
                m_frmDialogAuslegung.ShowOnTop()
            End If

        Catch ex As Exception
            ' Any failure while building or showing the dialog is reported through Messaging
            ' rather than passed to the caller.
            Messaging.ShowHandledException(NO_CATCH_EXP_01, ex)
        End Try

    End Sub

    Private Sub btnDetailsMitAkku_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' AndAlso stops before indexing when the list is Nothing; m_index must also be a valid
        ' index, because this handler has no Try block.
        If Not m_KombinationsList Is Nothing AndAlso Not m_KombinationsList(m_index) Is Nothing Then

            If m_frmDialogVerbrauchInfoMAkku Is Nothing OrElse m_frmDialogVerbrauchInfoMAkku.IsNothingOrDisposed Then
                ' True selects the with-battery view; the without-battery handler passes False and
                ' keeps its own field, so both dialogs can be open at once.
                m_frmDialogVerbrauchInfoMAkku = New FrmPvSpeicherVerbrauchInfo(m_KombinationsList(m_index), True, Me.RootMain)
                m_frmDialogVerbrauchInfoMAkku.Show()

            Else
                m_frmDialogVerbrauchInfoMAkku.ShowOnTop()

            End If

        Else
            Exit Sub
        End If

    End Sub

    Private Sub btnDetailsOhneAkku_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not m_KombinationsList Is Nothing AndAlso Not m_KombinationsList(m_index) Is Nothing Then

            If m_frmDialogVerbrauchInfoOAkku Is Nothing OrElse m_frmDialogVerbrauchInfoOAkku.IsNothingOrDisposed Then
                m_frmDialogVerbrauchInfoOAkku = New FrmPvSpeicherVerbrauchInfo(m_KombinationsList(m_index), False, Me.RootMain)
                m_frmDialogVerbrauchInfoOAkku.Show()

            Else
                m_frmDialogVerbrauchInfoOAkku.ShowOnTop()

            End If

        Else
            Exit Sub
        End If

    End Sub

    Private Sub btnDiagramm_Monatswerte_Click(ByVal p_Sender As Object, ByVal p_E As System.EventArgs)

        Dim frm As Frm.Diagram.FrmErtragsDiagram

        frm = New Frm.Diagram.FrmErtragsDiagram(Me.RootMain, ApplicationText.DIAGRAMM_TITLE_ENERGIEVERTEILUNG_MONATSWERTE)

        ' The bitmap is only used to read its size for the form and is disposed as soon as the
        ' Using block ends.
        Using bmp = ModPVscout.GetDiagrammMonatsverteilungDesErtrages(frm.picWidth, frm.picHeight)
            frm.SetPicSize(bmp.Size)
        End Using

        frm.Show()

    End Sub
    Private Sub btnDiagramm_Tageswerte_Click(ByVal p_Sender As Object, ByVal p_E As System.EventArgs)

        Dim frm As Frm.Diagram.FrmErtragsDiagram

        ' Follows the same steps as the monthly handler, with the daily title.
        frm = New Frm.Diagram.FrmErtragsDiagram(Me.RootMain, ApplicationText.DIAGRAMM_TITLE_ENERGIEVERTEILUNG_TAGESWERTE)

        Using bmp = ModPVscout.GetDiagrammMonatsverteilungDesErtrages(frm.picWidth, frm.picHeight)
            frm.SetPicSize(bmp.Size)
        End Using

        frm.Show()

    End Sub
    Private Sub btnAkkuPie_Click(ByVal p_Sender As Object, ByVal p_E As System.EventArgs)

        Dim frm As Frm.Diagram.FrmErtragsDiagram

        If Not m_KombinationsList Is Nothing Then

            If Not m_KombinationsList(m_index) Is Nothing Then
                frm = New Frm.Diagram.FrmErtragsDiagram(Me.RootMain, ApplicationText.DIAGRAMM_TITLE_AKKU_PIE)

                ' The form is set to a fixed size of 400 before the picture box width and height
                ' are read for the chart.
                frm.SetPicSize(400)

                frm.pbDiagram.BackgroundImageLayout = ImageLayout.Center
                frm.pbDiagram.BackgroundImage = ModPVscout.GetDiagrammPiechart(frm.pbDiagram.Width - 20, frm.pbDiagram.Height, m_KombinationsList(m_index), False)

                frm.Show()
            End If
        End If
    End Sub

    Private Sub oeffneDieAuslegung(ByVal sender As Object, ByVal p_verschaltung As Galnelio.Auslegung.Verschaltung)

        ' Uses the same selected combination as the other handlers, so m_index must point into a
        ' non-Nothing list.
        oeffneDieAuslegung_Sub(p_verschaltung, m_KombinationsList(m_index))

    End Sub
#End Region

#Region " EventMethods "

    Protected Sub gruppiereAuslegungItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Dim active As Boolean = False
            Dim ctl As New Control

            ' Select Case True runs the first Case whose expression is True, so a UserVerkabelung
            ' never reaches the list branch.
            Select Case True

                Case TypeOf Me Is UserVerkabelung

                    ' Toggle: a grouped combination is ungrouped, otherwise it is grouped, and
                    ' active then reads the resulting state.
                    If TryCast(Me, UserVerkabelung).m_Kombination.isgruppiert() Then
                        TryCast(Me, UserVerkabelung).m_Kombination.entgruppieren()
                    Else
                        TryCast(Me, UserVerkabelung).m_Kombination.gruppieren()
                    End If

                    active = TryCast(Me, UserVerkabelung).m_Kombination.isgruppiert()
                    ctl = Me

                Case Else

                    If m_KombinationsList(m_index).isgruppiert() Then
                        m_KombinationsList(m_index).entgruppieren()
                    Else
                        m_KombinationsList(m_index).gruppieren()
                    End If

                    active = m_KombinationsList(m_index).isgruppiert()

                    ' Outside the wiring view, the enclosing main frame is repainted rather than
                    ' only this control.
                    ctl = GetUserMainFrame(Me)

            End Select

            Me.SetNewGuiPaintSub(ctl)

        Catch ex As Exception
            Messaging.ShowHandledException(NO_CATCH_EXP_01, ex)
        End Try

    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, e, TXT_QUICKTIP_QUESTION, False, True)
    End Sub
#End Region

End Class
End Namespace
