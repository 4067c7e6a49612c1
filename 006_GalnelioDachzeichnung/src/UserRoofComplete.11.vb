' Part of the UserRoofComplete control: it passes events from the embedded RoofElemente1 on to the
' control's own subscribers, and it builds the brushes used to draw the roof, PV modules, rafters,
' beams, rails, flashing and roof points. Every relay handler raises a matching event with the
' same arguments. Any ByRef flag therefore carries an outer subscriber's answer back to
' RoofElemente1. Each brush getter makes a new GDI+ brush from a colour or texture property of
' this control. Some getters also read RoofElemente1.DachModus, so the same request can give a
' different colour depending on the roof mode.
Imports System.IO.StringReader
Imports System.IO.StringWriter
Imports System.Windows.Forms
Imports System.Drawing
Imports Galnelio.Dachzeichnung.UserRoof
Imports Galnelio.Typ

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements Galnelio.Sprache.IControlMultiLanguage
#Region "eventhandler"

    ''' <summary>
    ''' löscht  ein Hindernis
    ''' </summary>
    Public Sub DeleteDisturbobjectByID(sender As System.Object, e As System.EventArgs, ByVal id As Integer) Handles RoofElemente1.eventDeleteDisturbobjectByID
        '' Löschen über API möglich ?
        RaiseEvent eventDeleteDisturbobjectExternByID(sender, e, id)
    End Sub

    ''' <summary>
    ''' RaiseEvent passes the ByRef variable to each handler by reference. A value that an outer
    ''' subscriber sets therefore flows back through this handler's ByRef parameter to
    ''' RoofElemente1. With no subscriber, the flag keeps the value RoofElemente1 passed in.
    ''' </summary>
    Private Sub RoofElemente1_SchienenZwangsweiseVerlaengern(sender As System.Object, e As System.EventArgs, ByRef r_SchienenZwangsweiseVerlaengern As Boolean) Handles RoofElemente1.SchienenZwangsweiseVerlaengern
        RaiseEvent SchienenZwangsweiseVerlaengern(sender, e, r_SchienenZwangsweiseVerlaengern)
    End Sub

    ''' <summary>
    ''' This is a plain relay with no arguments beyond sender and e, so outer code can react to a
    ''' manual statics change.
    ''' </summary>
    Private Sub zeigeMeldungStatikWurdeManuelGeaender(sender As System.Object, e As System.EventArgs) Handles RoofElemente1.eventStatikWurdeManuellGeandert
        RaiseEvent eventStatikWurdeManuellGeandert(sender, e)
    End Sub

    ''' <summary>
    ''' r_moeglich is the only answer the subscriber can return. The two orientation flags are
    ''' inputs that describe the mounting case being asked about.
    ''' </summary>
    Private Sub RoofElemente1_istModulMontageMoeglich(sender As System.Object, e As System.EventArgs, ByRef r_moeglich As Boolean, ByVal p_ModulmontageHochkant As Boolean, ByVal p_DachkonstruktionSenkrecht As Boolean) Handles RoofElemente1.istModulMontageMoeglich
        RaiseEvent istModulMontageMoeglich(sender, e, r_moeglich, p_ModulmontageHochkant, p_DachkonstruktionSenkrecht)
    End Sub

    ''' <summary>
    ''' This event's signature has no EventArgs, so only the sender, the orientation flag and the
    ''' ByRef answer are forwarded.
    ''' </summary>
    Private Sub RoofElemente1_eventGestellsystemSchienenVerlaengernTechnischMoeglich(p_sender As System.Object, p_ModulHochkant As Boolean, ByRef r_Moeglich As Boolean) Handles RoofElemente1.eventGestellsystemSchienenVerlaengernTechnischMoeglich
        RaiseEvent eventGestellsystemSchienenVerlaengernTechnischMoeglich(p_sender, p_ModulHochkant, r_Moeglich)
    End Sub

    ''' <summary>
    ''' The new roof mode is forwarded as well. Brush getters such as getBrushRafter read
    ''' RoofElemente1.DachModus directly, so later drawing reflects the change without this event.
    ''' </summary>
    Private Sub RoofElemente1_eventRoofElementDachModusChanged(sender As System.Object, e As System.EventArgs, p_dachmodus As enumDachModus) Handles RoofElemente1.eventRoofElementDachModusChanged
        RaiseEvent eventRoofElementDachModusChanged(sender, e, p_dachmodus)
    End Sub

    ''' <summary>
    ''' The ByRef r_moeglich lets an outer subscriber tell RoofElemente1 whether a statics
    ''' calculation is needed.
    ''' </summary>
    Private Sub RoofElemente1_istStatikBerechnenNotwendig(sender As System.Object, e As System.EventArgs, ByRef r_moeglich As Boolean) Handles RoofElemente1.istStatikBerechnenNotwendig
        RaiseEvent istStatikBerechnenNotwendig(sender, e, r_moeglich)
    End Sub

    ''' <summary>
    ''' This is the same ByRef pattern: the outer subscriber reports whether the rack system is a
    ''' mounted elevation.
    ''' </summary>
    Private Sub RoofElemente1_istGestellsystemAufstaenderung(sender As System.Object, e As System.EventArgs, ByRef r_istGSysAufstaenderung As Boolean) Handles RoofElemente1.istGestellsystemAufstaenderung
        RaiseEvent istGestellsystemAufstaenderung(sender, e, r_istGSysAufstaenderung)
    End Sub

    ''' <summary>
    ''' The screenshot request is only forwarded. This control takes no screenshot itself.
    ''' </summary>
    Private Sub RoofElemente1_MakeScreenshot(sender As System.Object, e As System.EventArgs) Handles RoofElemente1.MakeScreenshot
        RaiseEvent MakeScreenshot(sender, e)
    End Sub

#End Region

#Region "get / set Brush"
    ''' <summary>
    ''' A set texture takes priority over the colour. When TexturRoof is Nothing, ColorRoof is used.
    ''' The caller owns the returned brush and should dispose it.
    ''' </summary>
    Public Function getBrushRoof() As Brush
        If Me.TexturRoof Is Nothing Then
            Return New SolidBrush(Me.ColorRoof)
        Else
            Return New TextureBrush(Me.TexturRoof)
        End If
    End Function

    Public Function getBrushBorder() As Brush
        ' When ColorSameBrush reports true for RoofElemente1, ColorInvert replaces ColorBorder.
        If ColorSameBrush(RoofElemente1) Then
            Return New SolidBrush(ColorInvert)
        Else
            Return New SolidBrush(Me.ColorBorder)
        End If
    End Function


    Public Function getBrushOutOfRoof() As Brush
        Return New SolidBrush(Me.ColorOutOfRoof)
    End Function

    Public Function getBrushZoneF() As Brush
        Return New SolidBrush(Me.ColorZoneF)
    End Function
    Public Function getBrushZoneG() As Brush
        Return New SolidBrush(Me.ColorZoneG)
    End Function
    ''' <summary>
    ''' The brush is chosen first by cell material, then by cell type for silicon. For example,
    ''' SILIZIUM with POLYKRISTALLIEN gives ColorPVModulePolykristalline. SILIZIUM with DUENNFILM or
    ''' MIKROKRISTALLIEN gives ColorPVModuleCIS. Any other silicon type, or any material other than
    ''' SILIZIUM or CIS, falls back to ColorPVModuleMonokristalline.
    ''' </summary>
    Public Function getBrushPVModule(ByVal p_Zellmaterial As Galnelio.Typ.Zellenmaterial, p_Zelltypen As Galnelio.Typ.Zellen) As Brush
        Select Case p_Zellmaterial
            Case Zellenmaterial.SILIZIUM
                Select Case p_Zelltypen
                    Case Zellen.MIKROKRISTALLIEN
                        Return New SolidBrush(Me.ColorPVModuleCIS)
                    Case Zellen.POLYKRISTALLIEN
                        Return New SolidBrush(Me.ColorPVModulePolykristalline)
                    Case Zellen.DUENNFILM
                        Return New SolidBrush(Me.ColorPVModuleCIS)
                    Case Else
                        Return New SolidBrush(ColorPVModuleMonokristalline)
                End Select
            Case Zellenmaterial.CIS
                Return New SolidBrush(Me.ColorPVModuleCIS)
            Case Else
                Return New SolidBrush(ColorPVModuleMonokristalline)
        End Select
    End Function
    Public Function getBrushRafter(ByVal p_Selected As Boolean) As Brush
        ' In Strangverschaltung mode every rafter gets ColorInvert whatever its selection state.
        ' Only in other modes does p_Selected choose the colour.
        If RoofElemente1.DachModus = enumDachModus.Strangverschaltung Then
            Return New SolidBrush(ColorInvert)
        Else
            If p_Selected = True Then
                Return New SolidBrush(Me.ColorRafterSelected)
            Else
                Return New SolidBrush(ColorRafterUnSelected)
            End If
        End If
    End Function
    Public Function getBrushRafterPointUnSelected() As Brush
        Return New SolidBrush(Me.ColorRafterPointUnSelected)
    End Function
    Public Function getBrushRafterPointSelected() As Brush
        Return New SolidBrush(Me.ColorRafterPointSelected)
    End Function
    Public Function getBrushRafterPointInvisiable() As Brush
        Return New SolidBrush(Me.ColorRafterPointInvisible)
    End Function

    ''' <summary>
    ''' An inactive rafter point always gets the invisible colour, even if p_Selected is True.
    ''' Selection only matters for active points.
    ''' </summary>
    Public Function getBrushRafterPoint(ByVal p_Active As Boolean, ByVal p_Selected As Boolean) As Brush
        If p_Active Then
            If p_Selected Then
                Return Me.getBrushRafterPointSelected
            Else
                Return Me.getBrushRafterPointUnSelected
            End If
        Else
            Return Me.getBrushRafterPointInvisiable
        End If
    End Function
    Public Function getBrushRoofbeam(ByVal p_Selected As Boolean) As Brush
        ' This follows the same rule as getBrushRafter: Strangverschaltung mode overrides
        ' selection with ColorInvert.
        If RoofElemente1.DachModus = enumDachModus.Strangverschaltung Then
            Return New SolidBrush(ColorInvert)
        Else
            If p_Selected Then
                Return New SolidBrush(Me.ColorRoofbeamSelected)
            Else
                Return New SolidBrush(Me.ColorRoofbeamUnSelected)
            End If
        End If
    End Function

    Public Function getBrushGrundschieneSelektiert() As Brush
        Return New SolidBrush(Me.ColorGrundschieneSelektiert)
    End Function

    Public Function getBrushGrundschieneNichtSelektiert() As Brush
        Return New SolidBrush(Me.ColorGrundschieneNichtSelektiert)
    End Function

    Public Function getBrushModulTraegerSelektiert() As Brush
        Return New SolidBrush(Me.ColorModulTraegerSelektiert)
    End Function

    Public Function getBrushModulTraegerNichtSelektiert() As Brush
        Return New SolidBrush(Me.ColorModulTraegerNichtSelektiert)
    End Function
#Region "Brushes für Schienen"
    Public Function getBrushRail(ByVal p_Selected As Boolean, p_enumArtDerSchiene As enumArtDerSchiene) As Brush
        If p_Selected = True Then
            ' Querschiene and Mittelquerschiene share the cross-rail brushes. Every other rail
            ' kind uses the standard rail brushes. So selection and rail kind together pick one of
            ' four brushes.
            If p_enumArtDerSchiene = enumArtDerSchiene.Querschiene OrElse p_enumArtDerSchiene = enumArtDerSchiene.Mittelquerschiene Then
                Return Me.getBrushQuerschieneSelected
            Else
                Return Me.getBrushSchieneSelected
            End If
        Else
            If p_enumArtDerSchiene = enumArtDerSchiene.Querschiene OrElse p_enumArtDerSchiene = enumArtDerSchiene.Mittelquerschiene Then
                Return Me.getBrushQuerschieneUnselected
            Else
                Return Me.getBrushSchieneUnselected
            End If
        End If
    End Function
#End Region

#Region "Brushes für Verblechung"
    Public Function getBrushBuegel(ByVal p_BuegelVariante As BuegelVariante) As Brush
        ' The bracket variant picks a colour from BrushVerblechung. Glas and Profil have their own
        ' colours, and every other variant gets Farbe_Standard.
        Select Case p_BuegelVariante
            Case BuegelVariante.Glas
                Return New SolidBrush(Me.BrushVerblechung.Farbe_Glas)
            Case BuegelVariante.Profil
                Return New SolidBrush(Me.BrushVerblechung.Farbe_Profil)
            Case Else
                Return New SolidBrush(Me.BrushVerblechung.Farbe_Standard)
        End Select
    End Function

    ''' <summary>
    ''' Left and right variants share one colour, and so do the upper left and upper right side
    ''' sheets. For example, SeitenBlechObenRechts gives Farbe_SeitenblechOben. A kind not listed
    ''' here is drawn with ColorInvert rather than a flashing colour.
    ''' </summary>
    Public Function getBrushVerblechung(ByVal p_ArtDerVerblechung As ArtDerVerblechung) As Brush
        Select Case p_ArtDerVerblechung
            Case ArtDerVerblechung.FirstBlechLinks, ArtDerVerblechung.FirstBlechRechts
                Return New SolidBrush(Me.BrushVerblechung.Farbe_Firstblech)
            Case ArtDerVerblechung.FirstBlechMitte
                Return New SolidBrush(Me.BrushVerblechung.Farbe_FirstblechMitte)
            Case ArtDerVerblechung.SeitenBlechLinks, ArtDerVerblechung.SeitenBlechRechts
                Return New SolidBrush(Me.BrushVerblechung.Farbe_Seitenblech)
            Case ArtDerVerblechung.SeitenBlechObenLinks, ArtDerVerblechung.SeitenBlechObenRechts
                Return New SolidBrush(Me.BrushVerblechung.Farbe_SeitenblechOben)
            Case ArtDerVerblechung.Traufschuerze
                Return New SolidBrush(Me.BrushVerblechung.Farbe_Traufschurz)
            Case Else
                Return New SolidBrush(ColorInvert)
        End Select
    End Function
#End Region

#Region "Brushes für RoofPoints"
    Public Function getBrushRoofPointUnSelected() As Brush
        Return New SolidBrush(Me.ColorRoofPointUnSelected)
    End Function
    Public Function getBrushRoofPointSelected() As Brush
        Return New SolidBrush(Me.ColorRoofPointSelected)
    End Function
    ''' <summary>
    ''' This picks between the two roof-point brushes by selection state, with the same ownership
    ''' rule as the other getters.
    ''' </summary>
    Public Function getBrushRoofPoint(ByVal p_Selected As Boolean) As Brush
        If p_Selected Then
            Return Me.getBrushRoofPointSelected
        Else
            Return Me.getBrushRoofPointUnSelected
        End If
    End Function
#End Region

#End Region


    Public Sub seitenAnsichtAusblenden()
        RoofElemente1.seitenansichtAnzeigen(True)
    End Sub

#Region "show SeitenAnsicht"
    Public Sub SeitenAnsichtAnzeigen()
        Try
        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region "schreibeAbstaendeSeitenansicht"


    Private Sub schreibeFlachdachSeitenansichtAbstaende(ByVal p_mindestabstand_mm As Decimal, ByVal p_verschattungswinkel_Grad As Integer, ByVal p_dachneigung_Grad As Integer, ByVal p_anstellwinkel_Grad As Integer, ByVal p_modulLaenge_mm As Decimal, ByVal p_aufstanderungTiefe_mm As Decimal, ByVal p_aufstanderungHoehe_mm As Decimal)
    End Sub

#End Region


#Region "schreibeAufstaenderungBallastrierung"
    Private Sub schreibeAufstaenderungBallastrierung(ByVal p_getBallastrierungProAufstaenderung_kG As Decimal)
        If p_getBallastrierungProAufstaenderung_kG < 1 Then Exit Sub
    End Sub
#End Region

#Region "Event automatik"

    ''' <summary>
    ''' This forwards the request to start the automatic vertical string wiring. The wiring itself
    ''' is left to subscribers.
    ''' </summary>
    Private Sub RoofElemente1_eventStarteAutomatikVertikaleVerschaltung(sender As System.Object, e As System.EventArgs) Handles RoofElemente1.eventStarteAutomatikVertikaleVerschaltung
        RaiseEvent eventStarteAutomatikVertikaleVerschaltung(sender, e)
    End Sub

#End Region
End Class
