' Handles mouse hover and click on the cable pictures between MV1, MV2 and the PV modules.
' Hovering paints the related graphics in m_ColorHighlighting, and the matching leave handler
' paints them back in m_Color. Only one highlighted region is meant to stay active: m_reset holds
' the pending resetRegion, and each new hover triggers the old one before replacing it. A click
' raises holeGueltigeKabelAusDatenbank with setzeGueltigeKabel as the callback. The tooltip text
' lists the cable routes that start at a given peripheral index.
Namespace GUI.Auslegung
''' <summary>
''' Zeigt das UserVerkabelungitem in der Auslgung an
''' </summary>
Partial Public Class UserVerkabelungitem
    Inherits UserAuslegungItem

#Region "Berechnung"
    ''' <summary>
    ''' Only stores the voltage drop it is given in m_Spannungsabfall; no calculation happens here.
    ''' </summary>
    Private Sub setzeBerechneteWerte(ByVal p_spannungsabfall As Decimal)
        Me.m_Spannungsabfall = p_spannungsabfall
    End Sub
#End Region

#Region "Zeichnen"

#Region "Verkabelung MV1 bis MV2"
    ''' <summary>
    ''' There are two paths. A Galnelio PictureBox sender gets a fresh tooltip and the highlight,
    ''' then the method returns without registering a reset. Any other sender is highlighted inside
    ''' the Try and gets a resetRegion.
    ''' </summary>
    Private Sub openVerkabelungMV1bisMV2_MouseEnter(sender As Object, e As EventArgs)
        Dim tooltipText As String
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            Me.Cursor = Cursors.Default
            ' The tooltip for the MV1 to MV2 cable is built from the routes that start at MV1.
            tooltipText = Me.gettooltiptext(Galnelio.Typ.PerepherieIndex.MV1)
            Me.RemoveToolTip(Me.m_tt23)
            Me.m_tt23.SetToolTip(Me.picVerkabelungMV1bisMV2, tooltipText)
            Me.faerbeVerkabelungMV1bisMV2(Me.m_ColorHighlighting)
            Me.drawBorder(Me.labMV2Info.Name, "")
            Exit Sub
        End If

        Try
            Me.faerbeVerkabelungMV1bisMV2(Me.m_ColorHighlighting)
            Me.drawBorder(Me.labMV2Info.Name, "")
            If Not IsNothing(Me.Parent) Then
                Me.Parent.Focus()
            End If
            ' An earlier hover's resetRegion is told to run now before it is replaced, so an older
            ' region is not left highlighted.
            If Me.m_reset IsNot Nothing Then
                Me.m_reset.now()
            End If

            ' The MouseLeave handler is passed as the callback, so the later restore to m_Color
            ' goes through the same code as a normal leave.
            Me.m_reset = New resetRegion(sender, e, AddressOf openVerkabelungMV1bisMV2_MouseLeave)
        Catch ex As Exception
            ' Exceptions are only traced, and the handler returns normally, so the highlight may
            ' already be partly applied.
            Trace.WriteLine("" & ex.Message & "" & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Undoes the MouseEnter highlight by restoring the default cursor and the base color.
    ''' </summary>
    Private Sub openVerkabelungMV1bisMV2_MouseLeave(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.Default
        Me.faerbeVerkabelungMV1bisMV2(Me.m_Color)
    End Sub
#End Region

#Region "Verkabelung MV2 bis PV"
    ''' <summary>
    ''' A PictureBox sender reacts only to the left mouse button and shows the wait cursor. Every
    ''' accepted click asks listeners for valid cables for this circuit index and the MV2 to PV
    ''' section.
    ''' </summary>
    Private Sub openVerkabelungMV2bisPV_click(sender As Object, e As EventArgs)
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            If TryCast(e, System.Windows.Forms.MouseEventArgs).Button <> MouseButtons.Left Then
                Return
            End If
            Me.Cursor = Cursors.WaitCursor
        End If

        RaiseEvent holeGueltigeKabelAusDatenbank(Me, New schreibeGueltigeKabel(AddressOf Me.setzeGueltigeKabel), Me.m_VerschaltungsIndex, Galnelio.Typ.PerepherieIndex.MV2, Galnelio.Typ.PerepherieIndex.PV)

    End Sub

    ''' <summary>
    ''' Highlights three parts together: the PV modules, MV2 and the MV2 to PV cable. On the
    ''' PictureBox path, the same tooltip text, built from the routes that start at MV2, is set on
    ''' all three controls.
    ''' </summary>
    Private Sub openVerkabelungMV2bisPV_MouseEnter(sender As Object, e As EventArgs)
        Dim m_TTtext As String
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            Me.Cursor = Cursors.Default
            Me.faerbePVModule(Me.m_ColorHighlighting)
            m_TTtext = Me.gettooltiptext(Galnelio.Typ.PerepherieIndex.MV2)
            Me.RemoveToolTip(Me.m_tt34)
            Me.m_tt34.SetToolTip(Me.labMV2Info, m_TTtext)
            Me.faerbeMV2(False, Me.m_ColorHighlighting)
            Me.RemoveToolTip(Me.m_tt4)
            Me.m_tt4.SetToolTip(Me.picVerkabelungMV2bisPV, m_TTtext)
            Me.faerbeVerkabelungMV2bisPV(Me.m_ColorHighlighting)
            Me.RemoveToolTip(Me.m_tt45)
            Me.m_tt45.SetToolTip(Me.labPVModuleInfo, m_TTtext)
            Me.drawBorder(Me.labPVModuleInfo.Name, Me.labMV2Info.Name)
            Exit Sub
        End If

        Try
            Me.faerbePVModule(Me.m_ColorHighlighting)
            Me.faerbeMV2(False, Me.m_ColorHighlighting)
            Me.faerbeVerkabelungMV2bisPV(Me.m_ColorHighlighting)
            Me.drawBorder(Me.labPVModuleInfo.Name, Me.labMV2Info.Name)
            If Not IsNothing(Me.Parent) Then
                Me.Parent.Focus()
            End If
            If Me.m_reset IsNot Nothing Then
                Me.m_reset.now()
            End If

            Me.m_reset = New resetRegion(sender, e, AddressOf openVerkabelungMV2bisPV_MouseLeave)
        Catch ex As Exception
            Trace.WriteLine("" & ex.Message & "" & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Reverts the same three parts that the matching MouseEnter highlighted.
    ''' </summary>
    Private Sub openVerkabelungMV2bisPV_MouseLeave(sender As Object, e As EventArgs)
        Me.Cursor = Cursors.Default
        Me.faerbePVModule(Me.m_Color)
        Me.faerbeMV2(False, Me.m_Color)
        Me.faerbeVerkabelungMV2bisPV(Me.m_Color)
    End Sub

#End Region

#End Region

#Region "Toolltip"
    ''' <summary>
    ''' Builds one text fragment per route that has a Kabel, from the cable name, length and nominal
    ''' cross-section. Routes without a Kabel are skipped. A connection line (ANSCHLUSSLEITUNG) is
    ''' included only when its Stecker is STECKER, while every other route type is included.
    ''' </summary>
    Private Function gettooltiptext(ByVal p_StartId As Galnelio.Typ.PerepherieIndex) As String
        Dim text As String = String.Empty
        Dim spannungsabfallText As String = String.Empty
        ' i counts the fragments already appended and is compared with the route Count to decide
        ' whether a trailing piece is added.
        Dim i As Integer = 0
        Dim nummerText As String
        Dim strecken As Galnelio.[Interface].Elektrik.IStrecke()

        If Me.m_Verschaltung IsNot Nothing Then
            ' The routes are looked up by their start point. A missing route gives
            ' the fallback text, and a missing m_Verschaltung gives an empty string.
            If Me.m_Verschaltung.Verkabelung IsNot Nothing AndAlso
               Me.m_Verschaltung.Verkabelung.Kabelstrecken IsNot Nothing AndAlso
               Me.m_Verschaltung.Verkabelung.Kabelstrecken(p_StartId) IsNot Nothing AndAlso
               Me.m_Verschaltung.Verkabelung.Kabelstrecken(p_StartId).Strecken IsNot Nothing Then

                ' The loop runs over an array copy of the routes taken here.
                strecken = Me.m_Verschaltung.Verkabelung.Kabelstrecken(p_StartId).ToArray()
                For Each strecke As Galnelio.Auslegung.Verkabelung.Strecke In strecken
                    If strecke.Kabel IsNot Nothing Then
                        nummerText = String.Empty
                        ' The route number is prefixed only while a debugger is attached.
                        If Debugger.IsAttached Then
                            nummerText = CStr(strecke.Nummer) & ""
                        End If

                        If strecke.Streckentyp = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
                            If strecke.Stecker = Galnelio.Typ.Stecker.STECKER Then
                                spannungsabfallText = spannungsabfallText & nummerText & Galnelio.Sprache.Texte.getText("") & "" & strecke.Kabel.Bezeichnung & "" & Galnelio.Sprache.Texte.getText("") & "" & CStr(strecke.Laenge) & "" & Galnelio.Sprache.Texte.getText("") & "" & CStr(strecke.Kabel.Nennquerschnitt_mm2) & ""
                                ' For example, with Count 3 the trailing piece is added while i is
                                ' 0 or 1, and not when i is 2.
                                If i < Me.m_Verschaltung.Verkabelung.Kabelstrecken(p_StartId).Count - 1 Then
                                    spannungsabfallText = spannungsabfallText & ""
                                End If
                                i += 1
                                ' A fragment is skipped only when it equals the whole text built
                                ' so far. For example, after a first route gives "A", an identical
                                ' second route "A" is dropped. After "A" and then "B", a repeated
                                ' "A" is still appended.
                                If Not text.Equals(spannungsabfallText) Then
                                    text = text & spannungsabfallText
                                End If
                                spannungsabfallText = String.Empty
                            End If
                        Else
                            spannungsabfallText = spannungsabfallText & nummerText & Galnelio.Sprache.Texte.getText("") & "" & strecke.Kabel.Bezeichnung & "" & Galnelio.Sprache.Texte.getText("") & "" & CStr(strecke.Laenge) & "" & Galnelio.Sprache.Texte.getText("") & "" & CStr(strecke.Kabel.Nennquerschnitt_mm2) & ""
                            If i < Me.m_Verschaltung.Verkabelung.Kabelstrecken(p_StartId).Count - 1 Then
                                spannungsabfallText = spannungsabfallText & ""
                            End If
                            i += 1
                            If Not text.Equals(spannungsabfallText) Then
                                text = text & spannungsabfallText
                            End If
                            spannungsabfallText = String.Empty
                        End If
                    End If
                Next
            Else
                ' Used when the routes for this start point or their Strecken are missing.
                text = Galnelio.Sprache.Texte.getText("")
            End If
        End If

        Return text
    End Function
#End Region
End Class
End Namespace
