' Part of a Panel-derived roof drawing that gives measuring feedback, manages its tooltip,
' forwards history menu clicks and triggers the mounting-system statics run. ShowMesswert turns
' the mouse position from panel pixels into centimetres relative to Origin_cm and shows them as a
' tooltip. DrawMassstab paints a red line or rectangle from MessStartpoint to a given point, with
' a distance label. setToolTipText holds back ordinary tooltip text while the scale or measuring
' mode is active. SetGestellsystem runs the statics steps only when istStatikBerechnungMoeglich
' passes and the caller forces the run.
Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.Drawing2D

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Events"



#End Region

    ''' <summary>
    ''' In measuring mode on the module layer, the panel's own tooltip text is shown on ctrl, with
    ''' an early return if ctrl's tooltip already equals it. Otherwise the mouse position, taken
    ''' relative to half the width and the temporary offsets, is divided by m_PixelProM. For
    ''' example, Width 800, m_PixelProM 2, zero offsets and mouse (500, 300) give (50, -50), shown
    ''' as "X: 50 cm / Y: 50 cm" with Origin_cm at zero, since Y is flipped to grow upward.
    ''' </summary>
    Sub ShowMesswert(ByRef ctrl As Control)
        If m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen AndAlso Dachmodus = enumDachModus.ModulEbene Then
            If ToolTipRoofElement.GetToolTip(ctrl).Equals(ToolTipRoofElement.GetToolTip(Me)) Then
                Return
            End If
            ToolTipRoofElement.Show(ToolTipRoofElement.GetToolTip(Me), ctrl)
            Return
        End If

        Dim pt As Point = New Point(CInt(Me.Width / 2 + MessStartpoint.X * m_PixelProM), CInt(Me.Width / 2 + MessStartpoint.Y * m_PixelProM))
        Dim ptn As Point = Me.PointToClient(MousePosition)
        Dim messpunkt As Point = New Point(CInt((ptn.X - Me.Width / 2 - m_OffsetXTemp_cm) / m_PixelProM), CInt((ptn.Y - Me.Width / 2 - m_OffsetYTemp_cm) / m_PixelProM))
        ToolTipRoofElement.Show("X: " & CInt(messpunkt.X - Origin_cm.X) & " cm / Y: " & CInt(Origin_cm.Y - messpunkt.Y) & " cm", ctrl)
        Threading.Thread.Sleep(25)
        Me.Refresh()
    End Sub

    Private Sub DrawMassstab(pt As Point)
        Me.Graphics.TranslateTransform(parentRoof.AutoScrollPosition.X, parentRoof.AutoScrollPosition.Y)
        ' MessStartpoint is scaled by the ratio of this panel's scale factor to the parent's and
        ' shifted by half the width. The label reverses that scaling on the difference and passes
        ' it through cm_pro_Pixel.
        Dim messStart As Point = New Point(CInt(MessStartpoint.X * (Me.ScaleFactor / parentRoof.ScaleFactor) + Me.Width / 2), CInt(MessStartpoint.Y * (Me.ScaleFactor / parentRoof.ScaleFactor) + Me.Width / 2))

        Dim str As String = "X: " & cm_pro_Pixel(MessStartpoint.X - (pt.X - Me.Width / 2) / (Me.ScaleFactor / parentRoof.ScaleFactor)) & " cm / Y: " & cm_pro_Pixel(MessStartpoint.Y - (pt.Y - Me.Width / 2) / (Me.ScaleFactor / parentRoof.ScaleFactor)) & " cm"
        Dim sf As SizeF = Me.Graphics.MeasureString(str, Me.Font)

        ' Equal X or equal Y means both points lie on one axis, so a line is drawn. The rectangle
        ' branches below therefore always have both coordinates strictly different, and the final
        ' Else is exactly the case where the start is left of pt and below it.
        If messStart.X = pt.X Or messStart.Y = pt.Y Then
            Me.Graphics.DrawLine(Pens.Red, pt.X, pt.Y, messStart.X, messStart.Y)
            ' Horizontal line with pt on the left: the label's left edge sits at pt.X, above pt
            ' when it fits (pt.Y >= label height) and below it otherwise. Min keeps it inside the
            ' right edge; for example, Width 800, a label 120 wide and pt.X 750 give x 680.
            If messStart.X > pt.X Then
                If pt.Y >= sf.Height Then
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Min(pt.X, Me.Width - sf.Width)), CInt(pt.Y - sf.Height)))
                Else
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Min(pt.X, Me.Width - sf.Width)), pt.Y))
                End If
            ElseIf messStart.X < pt.X Then
                ' With pt on the right, the label ends at pt instead, clamped at x 0.
                If pt.Y >= sf.Height Then
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Max(pt.X - sf.Width, 0)), CInt(pt.Y - sf.Height)))
                Else
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Max(pt.X - sf.Width, 0)), pt.Y))
                End If
            ElseIf messStart.Y < pt.Y Then
                ' Vertical cases place the label left of pt when it fits and at pt otherwise, with
                ' Y clamped to the top (Max 0) or the bottom (Min of Height minus label height).
                If pt.X >= sf.Width Then
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(pt.X - sf.Width), CInt(Math.Max(pt.Y - sf.Height, 0))))
                Else
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(pt.X, CInt(Math.Max(pt.Y - sf.Height, 0))))
                End If
            ElseIf messStart.Y > pt.Y Then
                If pt.X >= sf.Width Then
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(pt.X - sf.Width), CInt(Math.Min(pt.Y, Me.Height - sf.Height))))
                Else
                    Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(pt.X, CInt(Math.Min(pt.Y, Me.Height - sf.Height))))
                End If
            Else
                ' Both points coincide, so only the label is drawn, kept inside the right and
                ' bottom edges.
                Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Min(pt.X, Me.Width - sf.Width)), CInt(Math.Min(pt.Y, Me.Height - sf.Height))))
            End If
        ElseIf messStart.X > pt.X And messStart.Y > pt.Y Then
            ' Each rectangle branch uses the smaller coordinates as the top-left corner so that
            ' width and height stay positive. The label is anchored at pt's corner and clamped
            ' inside the panel.
            Me.Graphics.DrawRectangle(Pens.Red, New Rectangle(pt.X, pt.Y, messStart.X - pt.X, messStart.Y - pt.Y))
            Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Min(pt.X, Me.Width - sf.Width)), CInt(Math.Min(pt.Y, Me.Height - sf.Height))))
        ElseIf messStart.X > pt.X And messStart.Y < pt.Y Then
            Me.Graphics.DrawRectangle(Pens.Red, New Rectangle(pt.X, messStart.Y, messStart.X - pt.X, pt.Y - messStart.Y))
            Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Min(pt.X, Me.Width - sf.Width)), CInt(Math.Max(pt.Y - sf.Height, 0))))
        ElseIf messStart.X < pt.X And messStart.Y < pt.Y Then
            Me.Graphics.DrawRectangle(Pens.Red, New Rectangle(messStart.X, messStart.Y, pt.X - messStart.X, pt.Y - messStart.Y))
            Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Max(pt.X - sf.Width, 0)), CInt(Math.Max(pt.Y - sf.Height, 0))))
        Else
            Me.Graphics.DrawRectangle(Pens.Red, New Rectangle(messStart.X, pt.Y, pt.X - messStart.X, messStart.Y - pt.Y))
            Me.Graphics.DrawString(str, Me.Font, Brushes.Red, New Point(CInt(Math.Max(pt.X - sf.Width, 0)), CInt(Math.Min(pt.Y, Me.Height - sf.Height))))
        End If
    End Sub


    Sub setToolTipText(p_text As String)
        If String.IsNullOrEmpty(p_text) Then
            ' Without text no tooltip (as on Windows): Mono showed an empty tooltip window under the mouse, whose
            ' appearance moved the drawing's mouse again, so every update of the drawing showed it anew.
            ToolTipRoofElement.Hide(Me)
        ElseIf Not (ShowMassstab OrElse m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen) Then
            ToolTipRoofElement.Show(p_text, Me)
        End If
    End Sub

#Region "Verlauf"



    ''' <summary>
    ''' Sender and arguments are passed on unchanged, so handlers see the original menu item.
    ''' </summary>
    Private Sub verlaufVorItem_Click(sender As Object, e As EventArgs)
        RaiseEvent eventVerlaufEinSchrittVor(sender, e)
    End Sub
    Private Sub verlaufZurueckItem_Click(sender As Object, e As EventArgs)
        RaiseEvent eventVerlaufEinSchrittZurueck(sender, e)
    End Sub
#End Region
    ''' <summary>
    ''' Statics needs at least one PV module and a Statikberechnung on the parent roof. A missing
    ''' module list counts as empty.
    ''' </summary>
    Private Function istStatikBerechnungMoeglich() As Boolean

        If ListePVModule Is Nothing OrElse ListePVModule.Count = 0 Then
            Return False
        ElseIf parentRoof.Statikberechnung Is Nothing Then
            Return False
        End If

        Return True
    End Function


    Public Sub SetGestellsystem(p_showWarnings As Boolean, p_erzwingeBerechnung As Boolean)
        ' PrepareGestellsystem and the final cleanup run on every call. The steps in between run
        ' only when statics is possible and p_erzwingeBerechnung is True.
        PrepareGestellsystem()
        If istStatikBerechnungMoeglich() AndAlso p_erzwingeBerechnung Then
            ' The old result is cleared and its display switched off, and the module list and
            ' inputs are refreshed before the event is raised. Its handlers then work on current
            ' data, and no stale result is shown meanwhile.
            ResetStatikErgebnis()
            SetStatikAnzeige(False)
            UpdateModulListe()
            UpdateStatikEingaben()
            RaiseEvent eventGestellsystemBerechnen(Me)
            RefreshGestellsystem()
            ' The flag is cleared only after the event and the refresh have returned, so if either
            ' throws, it stays set.
            m_StatikNeuBerechnenNotwendig = False
        End If
        CleanupRoofModuleAfterStatikBerechnung()
    End Sub
End Class
