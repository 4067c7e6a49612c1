' Handles the chart control's keyboard, mouse and resize events, its language switching, and
' drawing of the legend. Most handlers only call Invalidate so that a later repaint reflects the
' new state, and they skip all work while CanDrag is false. The legend routine reads each curve's
' settings by reflection from numbered properties, places the legend either at LegendeLocation or
' in a corner, and then draws one line, marker and caption per curve that has points. Captions are
' drawn through MultiLingualDrawString, so they follow the MultiLanguage switch.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Math
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Drawing.Imaging

Imports Infragistics.Win.UltraWinChart

Imports Galnelio.Language
Imports Galnelio.Serialisation
Imports Galnelio.Practices.Must
Imports Galnelio.Practices.Settings

#End Region

Namespace Galnelio.Controls.Diagramm

    Partial Public Class Diagramm
        Inherits System.Windows.Forms.UserControl
        Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

#Region "Fields"

#End Region

#Region "Event Handler"
        Private Sub Diagramm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            ' While CanDrag is false, the keyboard shortcuts below do nothing.
            If Not CanDrag Then Return

            ' Modifiers must equal Control exactly, so Ctrl+Shift+C does not trigger the copy.
            If e.KeyCode = Keys.C And e.Modifiers = Keys.Control Then
                xCopy(True)
            End If

            If e.KeyCode = Keys.B And e.Modifiers = Keys.Control Then
                ' Ctrl+B puts the bitmap from xGetBitmap on the clipboard in bitmap format.
                Dim objData As New DataObject(DataFormats.Bitmap, xGetBitmap)
                My.Computer.Clipboard.SetDataObject(objData)
            End If
        End Sub

        Private Sub Diagramm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If Not CanDrag Then Return

            If e.Button = MouseButtons.Left Then
                ' The left button reports the clicked position using the first Y scale factor and
                ' X_Pos.
                xZeigeCoordinaten(New Decimal(e.X), New Decimal(e.Y), Me.m_y1Faktor, Me.X_Pos)
            End If

            If e.Button = MouseButtons.Right Then
                ' The right button reads the second Y axis, so it is ignored when
                ' anzahlYKoordinaten is zero or less.
                If anzahlYKoordinaten <= 0 Then
                    Return
                End If

                xZeigeCoordinaten(New Decimal(e.X), New Decimal(e.Y), Me.m_y2Faktor, Me.Y2_Pos)
            End If
        End Sub

        Private Sub Diagramm_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            If Not CanDrag Then Return
            ' A double click only forces a repaint.
            Me.Invalidate()
        End Sub

        Private Sub Diagramm_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Clearing Initialisation before the repaint gives the next paint the state it has
            ' when the control is first initialised under a new parent.
            Initialisation = False
            Me.Invalidate()
        End Sub

        Private Sub Diagramm_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Me.Invalidate()
        End Sub

#End Region

#Region "InitializeComponent"

        Private Sub InitializeComponent()
            Me.SuspendLayout()
            '
            'Diagramm
            '
            Me.Name = "Diagramm"
            Me.Size = New System.Drawing.Size(170, 154)
            Me.ResumeLayout(False)
        End Sub
#End Region

#Region "Language"

        ''' <summary>
        ''' Serves both language interfaces; it repaints only when MultiLanguage is on, because only
        ''' then are drawn strings replaced.
        ''' </summary>
        Public Sub setLanguage() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage, Galnelio.Language.IControlMultiLanguage.setLanguage
            If MultiLanguage Then Me.Invalidate()
        End Sub

        ''' <summary>
        ''' One auto-property backs TextKey for both interfaces.
        ''' </summary>
        Public Property TextKey As String Implements Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey

#End Region

#Region "String Drawing"

        Private Sub MultiLingualDrawString(ByVal g As Graphics, ByVal str As String, ByVal font As Font, ByVal brush As SolidBrush, ByVal x As Single, ByVal y As Single)

            ' With MultiLanguage off, the text is drawn unchanged.
            If Not MultiLanguage Then
                g.DrawString(str, font, brush, x, y)
            Else
                Try
                    'Translated string is probably longer - text might not fit anymore.
                    'Not so important anyways - exceptions destroy the formatting though.
                    g.DrawString(ReplaceDepricatedStrings(str), font, brush, x, y)
                Catch ex As Exception
                    ' If replacing or drawing the replaced text throws, the original string is
                    ' drawn at the same point, so the label is never left out.
                    g.DrawString(str, font, brush, x, y)
                End Try
            End If

        End Sub

        Private Sub MultiLingualDrawString(ByVal g As Graphics, ByVal str As String, ByVal font As Font, ByVal brush As SolidBrush, ByVal rect As Rectangle, ByVal sfTitel As System.Drawing.StringFormat)

            ' Rectangle-and-format overload with the same fallback rule as the point overload
            ' above.
            If Not MultiLanguage Then
                g.DrawString(str, font, brush, rect, sfTitel)
            Else
                Try
                    'Translated string is probably longer - text might not fit anymore.
                    'Not so important anyways - exceptions destroy the formatting though.
                    g.DrawString(ReplaceDepricatedStrings(str), font, brush, rect, sfTitel)
                Catch ex As Exception
                    g.DrawString(str, font, brush, rect, sfTitel)
                End Try
            End If

        End Sub

#End Region

#Region "Legende zeichnen"
        ''' <summary>
        ''' index must hold at least five curve numbers (0-based); each number n is matched to
        ''' properties named with n+1, such as Punkte3 for n = 2.
        ''' </summary>
        Private Sub zeichneLegende(ByRef g As Graphics, ByVal index() As Integer, ByVal sizeLegende As SizeF)
            Dim x As Integer, y As Integer
            Dim x_start As Decimal, y_start As Decimal
            Dim rand As Decimal
            Dim weitereZeile As Boolean
            Dim markerVorhanden As Boolean

            Dim ehname As Hashtable
            Dim efarbe As Hashtable
            Dim MarkerFarbe As Hashtable
            Dim MarkerTyp As Hashtable

            Dim akPunkte() As PointF
            Dim Fraktion As PropertyInfo    'Eigenschaft
            Dim ycount As PropertyInfo()
            Dim akSize As SizeF
            Dim textOffset As Single

            MarkerTyp = New Hashtable()
            MarkerFarbe = New Hashtable()
            efarbe = New Hashtable()
            ehname = New Hashtable()
            markerVorhanden = False

            'Eigenschaften der Diagramm-Linien übertragen
            For x = 0 To 4
                ' Searches all public properties for the one named Punkte{n+1}; curves whose point
                ' array is missing or empty get no hashtable entry and are left out of the legend.
                ycount = Me.GetType().GetProperties()
                For Each Fraktion In ycount
                    If Fraktion.Name = "Punkte" & (index(x) + 1).ToString() Then
                        akPunkte = TryCast(Fraktion.GetValue(Me, Nothing), PointF())
                        If akPunkte IsNot Nothing Then
                            If akPunkte.Length > 0 Then
                                If CInt(Me.GetType().GetProperty("MarkerTyp" & (index(x) + 1).ToString()).GetValue(Me, Nothing)) <> 0 Then
                                    markerVorhanden = True
                                End If

                                ' Hashtable.Add throws on a duplicate key, so index must not
                                ' repeat a curve that has points.
                                MarkerTyp.Add(index(x), CType(Me.GetType().GetProperty("MarkerTyp" & (index(x) + 1).ToString()).GetValue(Me, Nothing), enumMarker))
                                MarkerFarbe.Add(index(x), CType(Me.GetType().GetProperty("MarkerFarbe" & (index(x) + 1).ToString()).GetValue(Me, Nothing), Color))
                                ehname.Add(index(x), CStr(Me.GetType().GetProperty("EBeschriftung" & (index(x) + 1).ToString()).GetValue(Me, Nothing)))
                                efarbe.Add(index(x), CType(Me.GetType().GetProperty("Farbe" & (index(x) + 1).ToString()).GetValue(Me, Nothing), Color))
                            End If
                        End If
                    End If
                Next
            Next

            x_start = 0
            y_start = 0

            ' Free placement uses LegendeLocation as the top-left corner; otherwise the legend
            ' sits in a corner with a 10-pixel margin.
            If LegendeFreiPositionieren Then
                If LegendeRahmen Then
                    g.DrawRectangle(New Pen(LegendeRahmenFarbe, CSng(LegendeRahmenBreite)), New Rectangle(LegendeLocation, New Size(CInt(sizeLegende.Width), CInt(sizeLegende.Height))))
                End If

                x_start = LegendeLocation.X
                y_start = LegendeLocation.Y
            Else
                rand = 10

                Select Case LegendeAusrichtung
                    Case enumLegendePosition.untenRechts
                        ' Example: DiagrammBreite 400 and legend width 120 give x_start = 400 -
                        ' 120 - 10 = 270.
                        x_start = New Decimal(DiagrammBreite - sizeLegende.Width - rand)
                        y_start = New Decimal(Me.Height - sizeLegende.Height - rand)
                    Case enumLegendePosition.obenRechts
                        x_start = New Decimal(DiagrammBreite - sizeLegende.Width - rand)
                        y_start = rand
                    Case enumLegendePosition.untenLinks
                        x_start = 10
                        y_start = New Decimal(Me.Height - sizeLegende.Height - rand)
                    Case enumLegendePosition.obenLinks
                        x_start = rand
                        y_start = rand
                End Select

                If LegendeRahmen Then
                    g.DrawRectangle(New Pen(LegendeRahmenFarbe, CSng(LegendeRahmenBreite)), New Rectangle(New Point(CInt(x_start), CInt(y_start)), New Size(CInt(sizeLegende.Width), CInt(sizeLegende.Height))))
                End If
            End If

            ' The first gap is added across the rows: down for a horizontal legend, to the right
            ' for a vertical one.
            If LegendeHorizontal Then
                y_start += LegendeAbstandY
            Else
                x_start += LegendeAbstandX
            End If

            weitereZeile = False

            ' Entries are drawn in the order of the index array, not in curve-number order.
            For y = 0 To 4
                If ehname.ContainsKey(index(y)) Then
                    If LegendeHorizontal Then
                        x_start += LegendeAbstandX
                    Else
                        y_start += LegendeAbstandY
                        ' In a vertical legend each entry after the first subtracts the line
                        ' length added by the previous entry, so every row starts at the same x.
                        ' Example: a row starting at 20 with length 30 ends at 50, and the next
                        ' row starts again at 20.
                        If weitereZeile Then
                            x_start -= LegendeLinienLaenge
                        End If
                    End If

                    akSize = g.MeasureString(CStr(ehname(index(y))), legendeFont)
                    ' Half the caption height centres the sample line vertically on its text.
                    textOffset = CSng(New Decimal(akSize.Height) / 2)

                    Using linienPen As New Pen(CType(efarbe(index(y)), Color))
                        g.DrawLine(linienPen _
                            , CSng(x_start), CSng(y_start) + textOffset, CSng(x_start + LegendeLinienLaenge), CSng(y_start) + textOffset)
                    End Using

                    If LegendeHorizontal Then
                        x_start += LegendeLinienLaenge
                    Else
                        weitereZeile = True
                        x_start += LegendeLinienLaenge
                    End If

                    If CInt(MarkerTyp(index(y))) <> 0 Then
                        ' The marker sits at the middle of the sample line just drawn: with
                        ' x_start 20 and length 30, x_start becomes 50 and the marker is placed at
                        ' 50 - 15 = 35. A marker type of 0 draws no marker.
                        Me.zeichneMarkerPunkte(g _
                        , CType(MarkerTyp(index(y)), enumMarker), CType(MarkerFarbe(index(y)), Color) _
                        , New PointF(CSng(x_start - Math.Round(LegendeLinienLaenge / 2)), CSng(y_start) + textOffset), 1, 1)
                    End If

                    Using titelBrush As New SolidBrush(LegenTitelFarbe)
                        ' The caption starts directly after the sample line; layout is measured on
                        ' the unreplaced caption, while the drawn text may be the replaced one.
                        Me.MultiLingualDrawString(g, CStr(ehname(index(y))), legendeFont, titelBrush, CSng(x_start), CSng(y_start))
                    End Using

                    If LegendeHorizontal Then
                        ' Horizontal legends move right by the caption width; vertical legends
                        ' move down by its height before the next entry's spacing is added.
                        x_start += New Decimal(g.MeasureString(CStr(ehname(index(y))), legendeFont).Width)
                    Else
                        y_start += New Decimal(g.MeasureString(CStr(ehname(index(y))), legendeFont).Height)
                    End If
                End If
            Next

        End Sub
#End Region

    End Class

End Namespace
