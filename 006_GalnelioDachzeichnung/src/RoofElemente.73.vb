' Places and extends PV modules on a roof drawing panel, and adds roof construction elements to
' it. SetModulInRaster turns a displayed position back into roof millimetres, snaps it to the grid
' cell defined by m_ModulRasterBasisModul, and adds a module there if the roof region check
' passes. The direction-based AddModul saves an undo snapshot, lets pvConfig handle the extension
' first, and otherwise extends each visible selected module through AddModulNachReferenzModul. The
' parts share ScaleFactor, the temporary offsets, rahmenBreite and the module list, which must
' agree with the panel's current drawing.
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Variable für das Erzeugen von Reference Moduls"



    'this modul is generated while creating a roof and is used as a reference to compare other moduls to it
    'when a PV Reihe is being automaticly generated, it serves as the original new modul.


#End Region
#Region "Variable für bessere Drawing Möglichkeiten"

    'top section
    'left section

#End Region
#Region "Dachhöhe für die Module"



#End Region

#Region "Modul fest in das Raster einschnappen"


    ''' <summary>
    ''' The clicked point only counts if it lies inside a module's own extent within its grid cell,
    ''' not in the spacing after it. Example: base X 1000 mm, width 1700, spacing 20 gives a 1720 mm
    ''' cell. A mouse X of 300 cm is 3000 mm, and (3000-1000)/1720 floors to 1, so the cell starts
    ''' at 2720 and ends at 4420. 3000 lies inside, so a module is placed at 2720.
    ''' </summary>
    Private Sub SetModulInRaster(p_AngezeigtePosition_cm As Point)

        'Die Berechnung läuft NICHT mehr über die Kollision des Moduls mit dem Dach sondern über die Position und Ausdehnung des Moduls
        'Das Modul nimmt die Ausdehnungen des Rastermoduls an. Jetzt wird lediglich die Position im Raster berechnet.

        Dim rasterYEnde_mm As Single
        Dim rasterX_mm As Single
        Dim abstand As Size
        Dim modulGroesse As Size
        Dim mausPosition_cm As Point
        Dim rasterXEnde_mm As Single
        Dim rasterBreite_mm As Single
        Dim rasterHoehe_mm As Single
        Dim rasterY_mm As Single
        Dim detailsAnzeigen As Boolean
        Dim zoomFaktor As Single
        Dim grafik As System.Drawing.Graphics
        Dim neuesModul As PVModul
        Dim regionDach As System.Drawing.Region
        Dim regionGueltig As System.Drawing.Region
        Dim undoRedo As Data.Dachzeichnung

        ' Without a reference module there is no grid to snap to.
        If m_ModulRasterBasisModul Is Nothing Then
            Exit Sub
        End If

        ' The spacing in abstand widens every grid cell below and is stored on the new module.
        RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, m_ModulRasterBasisModul.hochkant, abstand, -1.0F)

        ' Inverts the placement formula used for neuesModul.Location: it removes half the frame
        ' width, the temporary offsets and the left offset, then divides by the zoom. The result
        ' is multiplied by 10 below to compare in millimetres.
        mausPosition_cm = New Point(CInt((p_AngezeigtePosition_cm.X - Me.rahmenBreite / 2.0F - m_OffsetXTemp_cm - Me.dachZeichnung.versatzLinks) / Me.ScaleFactor), CInt((p_AngezeigtePosition_cm.Y - Me.rahmenBreite / 2.0F - m_OffsetYTemp_cm) / Me.ScaleFactor))

        If m_ModulRasterBasisModul.hochkant Then
            rasterBreite_mm = m_ModulRasterBasisModul.sizeInMM.Width + abstand.Width
            rasterHoehe_mm = m_ModulRasterBasisModul.sizeInMM.Height + abstand.Height
        Else
            rasterBreite_mm = m_ModulRasterBasisModul.sizeInMM.Width + abstand.Width
            rasterHoehe_mm = m_ModulRasterBasisModul.sizeInMM.Height + abstand.Height
        End If

        ' Int rounds down, so positions left of or above the base module land in negative cells
        ' instead of collapsing onto cell 0.
        rasterX_mm = m_ModulRasterBasisModul.positionInMM.X + Int((mausPosition_cm.X * 10 - m_ModulRasterBasisModul.positionInMM.X) / rasterBreite_mm) * rasterBreite_mm
        rasterY_mm = m_ModulRasterBasisModul.positionInMM.Y + Int((mausPosition_cm.Y * 10 - m_ModulRasterBasisModul.positionInMM.Y) / rasterHoehe_mm) * rasterHoehe_mm
        rasterXEnde_mm = rasterX_mm + m_ModulRasterBasisModul.sizeInMM.Width
        rasterYEnde_mm = rasterY_mm + m_ModulRasterBasisModul.sizeInMM.Height
        modulGroesse = m_ModulRasterBasisModul.sizeInMM

        ' These four checks reject points that fall in the spacing gap between modules. Nothing is
        ' created and no undo step is saved for them.
        If mausPosition_cm.X * 10 < rasterX_mm Then
            Exit Sub
        End If
        If mausPosition_cm.X * 10 > rasterXEnde_mm Then
            Exit Sub
        End If
        If mausPosition_cm.Y * 10 < rasterY_mm Then
            Exit Sub
        End If
        If mausPosition_cm.Y * 10 > rasterYEnde_mm Then
            Exit Sub
        End If

        zoomFaktor = Me.ScaleFactor

        ' The pixel size is millimetres times zoom divided by 10. For example, 1700 mm at zoom 0.5
        ' gives 85 px.
        neuesModul = New PVModul(Me, New Size(CInt(modulGroesse.Width * zoomFaktor / 10.0F), CInt(modulGroesse.Height * zoomFaktor / 10.0F)), AddressOf Me.AddModulNachReferenzModul, m_ModulRasterBasisModul.hochkant, -1, -1, -1, Nothing, -1, m_ModulHoeheZ_m, 0.0, 0.0)

        ' Maps the snapped millimetre cell back to panel pixels by adding back the same offsets
        ' that were removed from the mouse position.
        neuesModul.Location = New Point(CInt(rasterX_mm * zoomFaktor / 10.0F + m_OffsetXTemp_cm + Me.dachZeichnung.versatzLinks + Me.rahmenBreite / 2.0F), CInt(rasterY_mm * zoomFaktor / 10.0F + m_OffsetYTemp_cm + Me.rahmenBreite / 2.0F))
        neuesModul.sizeInMM = m_ModulRasterBasisModul.sizeInMM
        neuesModul.abstandInMM = abstand
        neuesModul.positionInMM = New Point(CInt(rasterX_mm), CInt(rasterY_mm))

        ' Both regions and the graphics object are disposed after the fit test, whether or not the
        ' module is added.
        regionDach = Me.GetRegionValidReal()
        regionGueltig = GetRegionValidReal(0D, False)
        grafik = Me.CreateGraphics()

        ' Module details are drawn only when zoomed in past 1:1.
        If Me.ScaleFactor > 1.0F Then
            detailsAnzeigen = True
        Else
            detailsAnzeigen = False
        End If

        ' The undo snapshot is taken before AddModul, so undoing restores the roof without this
        ' module.
        If IsModulOnRoofFreeReal(neuesModul, regionDach, regionGueltig, grafik, False, False) Then

            undoRedo = New Data.Dachzeichnung()
            undoRedo = Me.toDatenDachzeichnung(undoRedo, True, False)

            RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.MODUL_PLATZIEREN, undoRedo)

            AddModul(neuesModul, False)
            neuesModul.updateImage(detailsAnzeigen, Nothing, Nothing, Nothing, Nothing, False)
            Me.ModulZeichnen(neuesModul)
            Me.Invalidate()
            UpdateProjektMonitor12(False, False, True)

        End If

        ' Every early exit happens before these objects are created, so this is the only place
        ' they need to be released.
        grafik.Dispose()
        regionDach.Dispose()
        regionGueltig.Dispose()

    End Sub

#End Region
#Region "Modul anbauen and ein bestimmten Module"


    Private Sub AddModulLeftMenueItem_Click(sender As System.Object, e As System.EventArgs)
        Me.AddModulLinks(1)
    End Sub

    Private Sub AddModulTopMenueItem_Click(sender As System.Object, e As System.EventArgs)
        Me.AddModulOben(1)
    End Sub

    Private Sub AddModulRightMenueItem_Click(sender As System.Object, e As System.EventArgs)
        Me.AddModulRechts(1)
    End Sub

    Private Sub AddModulBottomMenueItem_Click(sender As System.Object, e As System.EventArgs)
        Me.AddModulUnten(1)
    End Sub

    ''' <summary>
    ''' The count is passed through unchanged, so zero or a negative value gets the row-length
    ''' behaviour of AddModul.
    ''' </summary>
    Public Sub AddModulBaueModulAnLinksOderRechts(p_links As Boolean, p_anZahlAnzubauenderModule As Integer)
        If p_links Then
            Me.AddModulLinks(p_anZahlAnzubauenderModule)
        Else
            Me.AddModulRechts(p_anZahlAnzubauenderModule)
        End If
    End Sub

    Public Sub AddModulBaueModulAnObenOderUnten(p_oben As Boolean, p_anZahlAnzubauenderModule As Integer)
        If p_oben Then
            Me.AddModulOben(p_anZahlAnzubauenderModule)
        Else
            Me.AddModulUnten(p_anZahlAnzubauenderModule)
        End If
    End Sub

#End Region
#Region "Modul anbauen"

    ''' <summary>
    ''' Extends from every selected module in p_richtung by p_anZahlAnzubauenderModule modules, or
    ''' by a full row when the count is not positive.
    ''' </summary>
    Private Overloads Function AddModul(p_richtung As Galnelio.Typ.Richtung, p_anZahlAnzubauenderModule As Integer) As Integer
        Dim undoRedo As Data.Dachzeichnung
        Dim anbauen As Boolean
        Dim moduleNumber As Integer
        Dim anzahlAngefragteModule As Integer
        Dim aktuellerPVModul As PVModul
        Dim anzahlAbzubauendeModule As Integer
        Dim gesammtesModulAnbauen As Integer


        If m_ListePVModule Is Nothing Then
            Exit Function
        End If

        ' With nothing selected there is no anchor module, so no undo step and no waiting state
        ' are started.
        If Me.anzahlSelektierteModule = 0 Then
            Exit Function
        End If

        ' Both early exits come before this line, so every True raised here is matched by the
        ' False at the end.
        RaiseEvent WaitingStatusChanged(True)

        undoRedo = New Data.Dachzeichnung()
        undoRedo = Me.toDatenDachzeichnung(undoRedo, True, False)

        'to make sure that the original state is saved, a undo redo item must be created first.
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, Typ.ArbeitsSchritte.MODUL_PLATZIEREN, undoRedo)

        anbauen = False

        ' A configured pvConfig gets the first chance. If it reports success, the per-module
        ' extension below is skipped.
        If parentRoof.DatenZeichnung.pvConfig IsNot Nothing Then
            anbauen = parentRoof.DatenZeichnung.pvConfig.AddModul(p_richtung, p_anZahlAnzubauenderModule, Me)
        End If

        If Not anbauen Then

            moduleNumber = 0
            anzahlAngefragteModule = 0

            For Each aktuellerPVModul In getSelectedPVModule()

                If aktuellerPVModul.Visible Then

                    anzahlAbzubauendeModule = 0

                    If p_anZahlAnzubauenderModule > 0 Then
                        anzahlAbzubauendeModule = p_anZahlAnzubauenderModule
                    Else
                        ' A non-positive request means extend by anzahlModuleInReihe.
                        anzahlAbzubauendeModule = Me.anzahlModuleInReihe
                    End If

                    gesammtesModulAnbauen = 0
                    ' Returns how many modules were actually added. This can be fewer than
                    ' requested, for example when the roof is blocked.
                    gesammtesModulAnbauen = Me.AddModulNachReferenzModul(aktuellerPVModul, anzahlAbzubauendeModule, p_richtung)

                    anzahlAngefragteModule = anzahlAngefragteModule + anzahlAbzubauendeModule
                    moduleNumber = moduleNumber + gesammtesModulAnbauen

                End If

            Next

            ' The project monitor is refreshed only when at least one module was really added.
            If moduleNumber > 0 Then
                UpdateProjektMonitor12(False, False, True)
            End If

        End If

        RaiseEvent WaitingStatusChanged(False)

    End Function

#End Region

#Region "Modul Auswählen und die Eigenschaften Anzeigen"


    Private Sub EigenschaftItem_Click(sender As System.Object, e As System.EventArgs)

        RaiseEvent ModulEigenschaftAnzeigen(parentRoof.eigenschaft)

    End Sub

#End Region
#Region "Dachkonstrukktion hinzufügen"

    ''' <summary>
    ''' Adds a construction element at the last mouse position on the roof. The new id is the last
    ''' entry's id plus one, so the list must already hold at least one element.
    ''' </summary>
    Private Sub addDachkonstruktion_Click(sender As System.Object, e As System.EventArgs)

        Dim height As Single
        Dim dachTyp As Galnelio.Typ.Dachkonstruktion

        height = Me.breiteDachkonstruktion
        dachTyp = CType(parentRoof.dachkonstruktion, Galnelio.Typ.Dachkonstruktion)

        ' A sheet-metal roof overrides both the element width and its type with the profile width
        ' and BLECHDACH.
        If parentRoof.DatenZeichnung.istBlechdach Then
            height = Me.blechdachProfil.breite
            dachTyp = Galnelio.Typ.Dachkonstruktion.BLECHDACH
        End If

        ' A purlin roof gets a horizontal element across the whole roof width at the mouse Y,
        ' measured from Origin_cm.Y. Every other type gets a vertical element over the whole roof
        ' height at the mouse X.
        If dachTyp.Equals(Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then
            Me.m_ListeDachkonstruktion.Add(New Dachkonstruktion(m_ListeDachkonstruktion(m_ListeDachkonstruktion.Count - 1).id + 1, New PointF(0, Origin_cm.Y - m_MousePositionOnRoof.Y / Me.ScaleFactor), Me.ScaleFactor, Me, New SizeF(parentRoof.dachGroesse.Width, height), dachTyp))
        Else
            Me.m_ListeDachkonstruktion.Add(New Dachkonstruktion(m_ListeDachkonstruktion(m_ListeDachkonstruktion.Count - 1).id + 1, New PointF(m_MousePositionOnRoof.X / Me.ScaleFactor, 0), Me.ScaleFactor, Me, New SizeF(height, parentRoof.dachGroesse.Height), dachTyp))
        End If

        ' The panel is invalidated and the construction redrawn before Refresh, so the new element
        ' appears right away.
        Me.Invalidate(True)
        Me.DrawnDachkonstruktion(True, True)
        Me.Refresh()

    End Sub

#End Region
#Region "Alle Strangverschaltungen Löschen"

    ''' <summary>
    ''' Gives each module in ListePVModule the context menu for string wiring.
    ''' </summary>
    Private Sub setzeContextMenueFuerStrangverschaltung()

        For Each aktuellesPvModul As PVModul In ListePVModule

            aktuellesPvModul.setContextMenuStrangverschaltung()

        Next

    End Sub


    ''' <summary>
    ''' Calls changeColor on every module so each one is redrawn for the string-wiring view.
    ''' </summary>
    Private Sub zeichneModuleNeuStrangverschaltung()

        For Each aktuellesPvModul As PVModul In ListePVModule

            aktuellesPvModul.changeColor()

        Next

    End Sub

#End Region

#Region "Aufruf des Automatischen Einzeichnen in metro Fenster"


    ''' <summary>
    ''' Raised to request automatic vertical wiring. The work happens in whatever handles this
    ''' event.
    ''' </summary>
    Public Event eventStarteAutomatikVertikaleVerschaltung As eventStarteAutomatikVertikaleVerschaltungEventHandler

#End Region

End Class
