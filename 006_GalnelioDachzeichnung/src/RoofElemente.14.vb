' Rebuilds the panel's in-memory controls from a stored roof drawing: module field groups, roof
' objects, shadows, roof structure members and cross battens. Each reader replaces its own list
' and converts stored metre or millimetre data into controls placed with the panel's pixel scale.
' Module field groups are linked to module field controls that are already in m_ListeModulFelder,
' so those must be read first. The roof object reader can also remove entries that are empty or do
' not fit from the drawing's data, and reports how many it kept.
Imports System.Drawing.Drawing2D

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage


    ''' <summary>
    ''' Rebuilds the group list in place (cleared rather than replaced) and links each group to
    ''' existing module field controls by ID; if m_ListeModulFelder is Nothing or a group has no ID
    ''' list, the group keeps an empty Modulfelder list.
    ''' </summary>
    Public Sub LeseZusammenhaengendeModulfelderEin(ByVal p_DatenDachzeichnung As Data.Dachzeichnung)
        If m_ListeZusammengefassteModulfelder Is Nothing Then m_ListeZusammengefassteModulfelder = New List(Of Controls.ZusammengefasstesModulFeld) Else m_ListeZusammengefassteModulfelder.Clear()

        ' Iterates a snapshot array, so the source list can change during the loop without
        ' breaking the enumeration.
        For Each DatenZusammengefasstesModulFeld As Data.ZusammengefasstesModulfeld In p_DatenDachzeichnung.ListeZusammengefassteModulfelder.ToArray()
            'Hinzufügen des Zusammengefassten Modulfeldes
            m_ListeZusammengefassteModulfelder.Add(New Controls.ZusammengefasstesModulFeld(DatenZusammengefasstesModulFeld.ID, DatenZusammengefasstesModulFeld.Bemerkung))

            ' Every edge and member access below targets the group just added, which is always the
            ' last list entry.
            m_ListeZusammengefassteModulfelder(m_ListeZusammengefassteModulfelder.Count - 1).Left_mm = DatenZusammengefasstesModulFeld.Left_mm

            m_ListeZusammengefassteModulfelder(m_ListeZusammengefassteModulfelder.Count - 1).Right_mm = DatenZusammengefasstesModulFeld.Right_mm

            m_ListeZusammengefassteModulfelder(m_ListeZusammengefassteModulfelder.Count - 1).Bottom_mm = DatenZusammengefasstesModulFeld.Bottom_mm

            m_ListeZusammengefassteModulfelder(m_ListeZusammengefassteModulfelder.Count - 1).Top_mm = DatenZusammengefasstesModulFeld.Top_mm

            m_ListeZusammengefassteModulfelder(m_ListeZusammengefassteModulfelder.Count - 1).Modulfelder = New List(Of Controls.ModulField)

            If DatenZusammengefasstesModulFeld.ModulfelderID Is Nothing = False Then
                If m_ListeModulFelder Is Nothing = False Then
                    ' Each stored ID is matched against all module field controls, so an ID that
                    ' matches nothing is skipped and an ID that matches several controls adds each
                    ' of them.
                    For Each IDModulfeldDerGruppe As Integer In DatenZusammengefasstesModulFeld.ModulfelderID

                        For Each ClassModulField As Controls.ModulField In m_ListeModulFelder
                            If ClassModulField.ID = IDModulfeldDerGruppe Then
                                m_ListeZusammengefassteModulfelder(m_ListeZusammengefassteModulfelder.Count - 1).Modulfelder.Add(ClassModulField)
                            End If
                        Next
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Converts the stored roof objects to controls and returns how many were kept, which always
    ''' equals m_ListeStoerObjekte.Count.
    ''' </summary>
    Public Function LeseDachobjekteEin(ByVal p_DatenDachzeichnung As Data.Dachzeichnung, ByVal p_checkPasstAufsDach As Boolean, ByVal p_deleteWennEsNichtPasst As Boolean, ByVal p_NeuZeichnen As Boolean) As Integer
        Dim Stoerender As Integer = 0

        If m_ListeStoerObjekte Is Nothing Then m_ListeStoerObjekte = New List(Of Controls.Dachobjekt) Else m_ListeStoerObjekte.Clear()

        ' Objects are shifted by half the frame width plus the temporary offsets, so they line up
        ' with the drawn roof inside the frame.
        Dim OffsetRahmen As Single = getRahmenbreite() / 2

        Dim PixelProsm_x As Single = getPixelProsm_x()
        Dim PixelProsm_y As Single = getPixelProsm_x()

        'Temporäre lokale Liste mit Dachstoerungen
        Dim tempListeStoerObjekte As New List(Of Data.Dachobjekt)

        For Each DatenDachobjekt As Data.Dachobjekt In p_DatenDachzeichnung.ListeDachobjekte
            Dim ControlDachobjekt As Controls.Dachobjekt = DatenDachobjekt.toControl(Me, PixelProsm_x, PixelProsm_y, OffsetRahmen + m_OffsetXTemp_cm, OffsetRahmen + m_OffsetYTemp_cm)

            ' An object is kept when checking is off or its region lies within the scaled roof
            ' region; the size test below still applies in both cases.
            If p_checkPasstAufsDach = False OrElse PasstAufsDach(ControlDachobjekt.GetRealRegion(0, 0), ScaleRegion(getDachRegion())) Then
                ' An object whose millimetre outline has zero width or height is never shown and
                ' is queued for removal from the data, even when p_checkPasstAufsDach is False.
                If ControlDachobjekt.GetGraphicsPath_mm(0, 0, 0).GetBounds().Width > 0 AndAlso ControlDachobjekt.GetGraphicsPath_mm(0, 0, 0).GetBounds().Height > 0 Then
                    ControlDachobjekt.BringToFront()
                    m_ListeStoerObjekte.Add(ControlDachobjekt)
                    Stoerender += 1
                Else
                    tempListeStoerObjekte.Add(DatenDachobjekt)
                End If
            ElseIf p_deleteWennEsNichtPasst Then
                tempListeStoerObjekte.Add(DatenDachobjekt)
            End If
        Next

        ' Listeners get the kept count before any stored objects are removed.
        RaiseEvent eventDachobjektAnzahlChanged(Me, New EventArgs, m_ListeStoerObjekte.Count)

        ' Removal runs after the loop because the loop enumerates a drawing's object list, which
        ' may be the same list being changed here.
        If tempListeStoerObjekte.Count > 0 Then
            For Each tempStoerobjekt As Data.Dachobjekt In tempListeStoerObjekte
                Try
                    If parentRoof.DatenZeichnung.ListeDachobjekte.Contains(tempStoerobjekt) Then parentRoof.DatenZeichnung.ListeDachobjekte.Remove(tempStoerobjekt)
                Catch ex As Exception
                End Try
            Next
        End If

        If p_NeuZeichnen Then Neuzeichnen()
        Me.ResumeLayout()

        'Rückgabewert notwendig, um Benutzer ggf. über das löschen von Elementen zu informieren.
        Return Stoerender
    End Function

    Public Sub LeseSchattenEin(ByVal p_DatenDachzeichnung As Data.Dachzeichnung)
        ' Shadows are passed on unchanged, with both string arguments left empty.
        setSchatten(p_DatenDachzeichnung.ListeSchatten, String.Empty, String.Empty)
    End Sub

    Public Sub LeseDachkonstruktionEin(ByVal p_DatenDachzeichnung As Data.Dachzeichnung)
        ' A drawing without stored members gets its structure regenerated instead of read.
        If p_DatenDachzeichnung.ListeDachkonstruktion.Count = 0 Then
            SetDachkonstruktion(True)
        Else
            ListeDachkonstruktion = New List(Of Controls.Dachkonstruktion)

            Dim tempListeDachkonstruktion As New List(Of Controls.Dachkonstruktion)

            Dim tempPointF As PointF

            ' Each member's polygon is reduced to its bounding box in centimetres, e.g. bounds X
            ' 1.2, Y 0, width 0.08, height 6 give location (120, 0) and size (8, 600), with no
            ' offset because the member is taller than wide.
            For Each DatenDachkonstruktion As Data.Dachkonstruktion In p_DatenDachzeichnung.getGesamteDachkonstruktion()
                Dim PunktY As Decimal = Decimal.MinValue
                Dim PunktX As Decimal = Decimal.MaxValue

                For Each tempPointF In DatenDachkonstruktion.ListeEckpunkteVonLinksUnten_m

                    If PunktY < tempPointF.Y Then
                        PunktY = tempPointF.Y
                    End If

                    If PunktX > tempPointF.X Then
                        PunktX = tempPointF.X
                    End If
                Next

                Dim GraphicsPathSparren As GraphicsPath = New GraphicsPath

                GraphicsPathSparren.AddPolygon(DatenDachkonstruktion.ListeEckpunkteVonLinksUnten_m.ToArray())

                ' Bounds are scaled by 100, so a left edge of 2.5 in the _m points becomes 250. A horizontal
                ' member's Position_cm lies 10 cm above its lower edge (as toDatenDachzeichnungDachkonstruktion takes it).
                tempListeDachkonstruktion.Add(New Controls.Dachkonstruktion(DatenDachkonstruktion.ID, New PointF(GraphicsPathSparren.GetBounds().X * 100, GraphicsPathSparren.GetBounds().Y * 100 + If(GraphicsPathSparren.GetBounds().Width > GraphicsPathSparren.GetBounds().Height, 10, 0)), getPixelProsm_x, Me, New SizeF(GraphicsPathSparren.GetBounds().Width * 100, GraphicsPathSparren.GetBounds().Height * 100), getQuerlatteArt(DatenDachkonstruktion)))
                ' The pixel path is built, the location updated, and the path rebuilt so it
                ' reflects the updated location.
                tempListeDachkonstruktion(tempListeDachkonstruktion.Count - 1).ReCreateGraphicsPath_inPixel_zurAenderungDerTitelzeileRelativZumVaterelement()
                tempListeDachkonstruktion(tempListeDachkonstruktion.Count - 1).updateLocation(False)
                tempListeDachkonstruktion(tempListeDachkonstruktion.Count - 1).ReCreateGraphicsPath_inPixel_zurAenderungDerTitelzeileRelativZumVaterelement()
            Next

            ' The finished list is assigned once, after all members are built.
            ListeDachkonstruktion = tempListeDachkonstruktion
        End If

        ' Even when members were read, the structure is regenerated if none exists for the
        ' drawing's roof type (rafter, purlin or sheet metal roof).
        If p_DatenDachzeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH AndAlso getDachkonstruktion(Galnelio.Typ.Dachkonstruktion.SPARRENDACH).Count = 0 Then
            SetDachkonstruktion(True)
        ElseIf p_DatenDachzeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso getDachkonstruktion(Galnelio.Typ.Dachkonstruktion.PFETTENDACH).Count = 0 Then
            SetDachkonstruktion(True)
        ElseIf IstBlechdach(p_DatenDachzeichnung) AndAlso getDachkonstruktion(Galnelio.Typ.Dachkonstruktion.BLECHDACH).Count = 0 Then
            SetDachkonstruktion(True)
        End If
    End Sub


    ''' <summary>
    ''' Always replaces the batten list; an empty Querlattung in the data leaves it empty, and no
    ''' default is generated here.
    ''' </summary>
    Public Sub LeseQuerlattungEin(ByVal p_DatenDachzeichnung As Data.Dachzeichnung)
        listeQuerlattung = New List(Of Controls.Dachkonstruktion)

        Dim tempPointF As PointF

        For Each DatenQuerlatte As Data.Dachkonstruktion In p_DatenDachzeichnung.Querlattung
            Dim PunktY As Decimal = Decimal.MinValue
            Dim PunktX As Decimal = Decimal.MaxValue

            For Each tempPointF In DatenQuerlatte.ListeEckpunkteVonLinksUnten_m
                If PunktY < tempPointF.Y Then
                    PunktY = tempPointF.Y
                End If

                If PunktX > tempPointF.X Then
                    PunktX = tempPointF.X
                End If
            Next

            Dim GraphicsPathQuerlatte As GraphicsPath = New GraphicsPath

            GraphicsPathQuerlatte.AddPolygon(DatenQuerlatte.ListeEckpunkteVonLinksUnten_m.ToArray())

            ' Built like the structure members but without the 10 cm shift, e.g. bounds X 0, Y 1,
            ' width 5, height 0.03 give location (0, 100) and size (500, 3).
            listeQuerlattung.Add(New Controls.Dachkonstruktion(DatenQuerlatte.ID, New PointF(GraphicsPathQuerlatte.GetBounds().X * 100, GraphicsPathQuerlatte.GetBounds().Y * 100), getPixelProsm_x, Me, New SizeF(GraphicsPathQuerlatte.GetBounds().Width * 100, GraphicsPathQuerlatte.GetBounds().Height * 100), getQuerlatteArt(DatenQuerlatte)))
            ' Same build, update and rebuild order as for structure members, so the path matches
            ' the final location.
            listeQuerlattung(listeQuerlattung.Count - 1).ReCreateGraphicsPath_inPixel_zurAenderungDerTitelzeileRelativZumVaterelement()
            listeQuerlattung(listeQuerlattung.Count - 1).updateLocation(False)
            listeQuerlattung(listeQuerlattung.Count - 1).ReCreateGraphicsPath_inPixel_zurAenderungDerTitelzeileRelativZumVaterelement()
        Next
    End Sub

End Class
