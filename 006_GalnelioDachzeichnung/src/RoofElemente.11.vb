' Keeps the roof drawing panel's state behind properties, finds which obstacle object lies under
' the mouse, and rebuilds the roof from a new set of corner points. InitRoof clears zoom, point
' selection and the cached module images. It then assigns Dacheckpunkte_cm while roofReset is
' raised, so the setter's SetRoof call runs in reset mode, and rebuilds the construction, saves
' the buffer and repaints. Setting StatikNeuBerechnenNotwendig marks visible modules' statics as
' invalid and raises an event with the new enable state. Most other members read or write a
' matching m_ field.
Imports Galnelio.Helper.Helfer
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Walks m_ListeStoerObjekte in list order and returns the first panel whose ContainsPoint
    ''' accepts MausAbsolutPosition, so when objects overlap the earlier entry wins. It returns
    ''' Nothing when there is no list or no hit, and it works in every mouse mode.
    ''' </summary>
    Public Function getSelectedDachobjekt() As Controls.Dachobjekt
        'so kann man als selected element auch eine grössere das darunter verdeckte anklicken, jedoch bleibt das selectede panel immer dasselbe
        If m_ListeStoerObjekte Is Nothing Then Return Nothing
        Dim pnls As New List(Of Controls.Dachobjekt)
        For Each pnl As Controls.Dachobjekt In m_ListeStoerObjekte
            If pnl.ContainsPoint(MausAbsolutPosition) Then Return pnl
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Does the same hit test as getSelectedDachobjekt, but only while mausmodusAuswahl is set, and
    ''' it returns the panel's data object instead of the panel.
    ''' </summary>
    Public Function getSelectedDachobjektData() As Data.Dachobjekt
        If Not mausmodusAuswahl Then Return Nothing
        If m_ListeStoerObjekte Is Nothing Then Return Nothing
        Dim pnls As New List(Of Controls.Dachobjekt)

        For Each kvp In m_ListeStoerObjekte
            ' Nothing entries are skipped here, while getSelectedDachobjekt would call
            ' ContainsPoint on them.
            If kvp Is Nothing Then Continue For
            Dim dpnl = DirectCast(kvp, Controls.Dachobjekt)
            ' DirectCast needs getData to return a Data.Dachobjekt; any other type throws
            ' InvalidCastException to the caller.
            If dpnl.ContainsPoint(MausAbsolutPosition) Then Return DirectCast(dpnl.getData, Data.Dachobjekt)
        Next

        Return Nothing
    End Function

    Public ReadOnly Property ModulRasterAktiv() As Boolean
        Get
            Return m_ModulRasterAktiv
        End Get
    End Property


    Public Property modulPositionierungsRasterAktiv() As Boolean
        Get
            Return m_modulPositionierungsRasterAktiv
        End Get
        Set(ByVal value As Boolean)
            m_modulPositionierungsRasterAktiv = value
        End Set
    End Property

    Public Property SnapInModulfeldRaster() As Boolean
        Get
            Return m_SnapInModulfeldRaster
        End Get
        Set(ByVal value As Boolean)
            m_SnapInModulfeldRaster = value
        End Set
    End Property


    Public Property WartungsgangsAbstand_cm() As Single
        Get
            Return m_WartungsgangAbstand_cm
        End Get
        Set(ByVal value As Single)
            m_WartungsgangAbstand_cm = value
        End Set
    End Property

    Public Property MaximalProfillaengeQuer_cm() As Single
        Get
            Return m_MaximalProfillaengeQuer_cm
        End Get
        Set(ByVal value As Single)
            m_MaximalProfillaengeQuer_cm = value
        End Set
    End Property


    Public Property WellenRaster_cm() As Single
        Get
            Return m_WellenRaster_cm
        End Get
        Set(ByVal value As Single)
            m_WellenRaster_cm = value
        End Set
    End Property

    Public Property SchieneAbstandOben() As Single
        Get
            Return m_SchieneAbstandOben
        End Get
        Set(ByVal value As Single)
            m_SchieneAbstandOben = value
        End Set
    End Property
    Public Property SchieneAbstandUnten() As Single
        Get
            Return m_SchieneAbstandUnten
        End Get
        Set(ByVal value As Single)
            m_SchieneAbstandUnten = value
        End Set
    End Property

    Public ReadOnly Property QuerschieneAbstandToleranz_mm() As Single
        Get
            Return m_QuerSchieneAbstandToleranz_mm
        End Get
    End Property

    Public ReadOnly Property RoofpointSize_cm() As Single
        Get
            Return m_RoofpointSize_cm
        End Get
    End Property

    ''' <summary>
    ''' Returns the panel's own Region object, not a copy, so a caller that transforms or disposes
    ''' it changes the panel's region.
    ''' </summary>
    Public ReadOnly Property RoofRegion() As Region
        Get
            Return m_RoofRegion
        End Get
    End Property

    Public ReadOnly Property RoofLeft_mm() As Single
        Get
            Return m_RoofLeft_mm
        End Get
    End Property
    Public ReadOnly Property Roofright_mm() As Single
        Get
            Return m_RoofRight_mm
        End Get
    End Property
    Public ReadOnly Property RoofTop_mm() As Single
        Get
            Return m_RoofTop_mm
        End Get
    End Property
    Public ReadOnly Property RoofBottom_mm() As Single
        Get
            Return m_RoofBottom_mm
        End Get
    End Property

    Public Property RoofWidth_cm() As Integer
        Get
            Return m_RoofWidth_cm
        End Get
        Set(ByVal value As Integer)
            m_RoofWidth_cm = value
        End Set
    End Property
    Public Property RoofHeight_cm() As Integer
        Get
            Return m_RoofHeight_cm
        End Get
        Set(ByVal value As Integer)
            m_RoofHeight_cm = value
        End Set
    End Property

    Public ReadOnly Property ScaleFactor() As Single
        Get
            Return m_ScaleFactor
        End Get
    End Property

    'Roofelement Memberimages "buffer"

    Public Property ModulbildHochkant() As Image
        Get
            ' InitRoof sets all four cached module images to Nothing, so these getters can return
            ' Nothing until the images are assigned again.
            Return Me.m_ModulbildHochkant
        End Get
        Set(ByVal value As Image)
            Me.m_ModulbildHochkant = value
        End Set
    End Property
    Public Property ModulbildQuerkantSelektiert() As Image
        Get
            Return Me.m_ModulbildQuerkantSelektiert
        End Get
        Set(ByVal value As Image)
            Me.m_ModulbildQuerkantSelektiert = value
        End Set
    End Property
    Public Property ModulbildHochkantSelektiert() As Image
        Get
            Return Me.m_ModulbildHochkantSelektiert
        End Get
        Set(ByVal value As Image)
            Me.m_ModulbildHochkantSelektiert = value
        End Set
    End Property
    Public Property ModulbildQuerkant() As Image
        Get
            Return Me.m_ModulbildQuerkant
        End Get
        Set(ByVal value As Image)
            Me.m_ModulbildQuerkant = value
        End Set
    End Property

    ''' <summary>
    ''' Für das anzeigen der Kommentare im DachPanel. Wartungsgänge sollen ignoriert werden:
    ''' </summary>
    Private ReadOnly Property Wartungsgang() As Data.Wartungsgang
        Get
            ' When there is no parent roof or it has no Wartungsgang, each call returns a fresh
            ' default instance, so callers never get Nothing, but changes made to that fallback
            ' object are lost.
            If Me.parentRoof IsNot Nothing AndAlso Me.parentRoof.Wartungsgang IsNot Nothing Then Return DirectCast(Me.parentRoof.Wartungsgang, Data.Wartungsgang)
            Return New Data.Wartungsgang 'epmty constructor
        End Get
    End Property

    ''' <summary>
    ''' Für das anzeigen der Kommentare im DachPanel. Wartungsgänge sollen ignoriert werden:
    ''' </summary>
    Private ReadOnly Property Dehnungsfuge() As Data.Dehnungsfuge
        Get
            ' Same fallback as Wartungsgang: each call without a parent Dehnungsfuge builds a new
            ' empty Data.Dehnungsfuge.
            If Me.parentRoof IsNot Nothing AndAlso Me.parentRoof.Dehnungsfuge IsNot Nothing Then Return DirectCast(Me.parentRoof.Dehnungsfuge, Data.Dehnungsfuge)
            Return New Data.Dehnungsfuge 'epmty constructor
        End Get
    End Property

    Public Property ModulHoeheZ_m() As Decimal
        Get
            Return Me.m_ModulHoeheZ_m
        End Get
        Set(ByVal value As Decimal)
            Me.m_ModulHoeheZ_m = value
        End Set
    End Property
    Public ReadOnly Property MausAufspannungsModus() As enumMausAufspannenModus
        Get
            Return m_MausAufspannungsModus
        End Get
    End Property

    ''' <summary>
    ''' Resets the view and rebuilds the roof from pts. When eingelesen is True, existing
    ''' Ausblendungen are kept and the project monitor update is skipped.
    ''' </summary>
    Friend Sub InitRoof(ByVal pts() As PointF, Optional ByVal setrafter As Boolean = True, Optional eingelesen As Boolean = False)
        'Zoom und Offset reset
        Me.m_ScaleFactor = parentRoof.ZoomPassend
        Me.m_zoomCounts = 0
        Me.m_copiedStoerobjektId = -1

        ' Passing -1 clears the point selection. The SelectedRoofpointID setter accepts only
        ' indices from 0 to Length-1 for updating the position.
        Me.SelectRoofpoint(-1, False)

        m_MinnusXOld = 0
        m_MinnusYOld = 0

        Me.m_ModulbildHochkant = Nothing
        Me.m_ModulbildHochkantSelektiert = Nothing
        Me.m_ModulbildQuerkant = Nothing
        Me.m_ModulbildQuerkantSelektiert = Nothing

        Try
            If Not eingelesen Then
                'reset Ausblendungen
                Me.RoofAusblendungLoeschen()
            End If

            'prepare roof reset after function
            roofReset = True
            ' roofReset is True only for this assignment because the Dacheckpunkte_cm setter
            ' passes it to SetRoof. Lowering it right after means later point edits through the
            ' same setter run without the reset.
            Me.Dacheckpunkte_cm = pts

            'gleich wieder reset auf false um spätere Fehler zu vermeiden
            roofReset = False

            ' These steps run after the setter has stored the new points in m_Points. Any
            ' exception here is caught and dropped, so InitRoof returns normally even if the
            ' rebuild stopped partway.
            DachKonstruktionsreset()
            saveRoofBuffer()
            SetDachkonstruktion(True)
            Me.Refresh()

            If eingelesen = False Then
                Me.UpdateProjektMonitor12(False, False, False)
            End If

        Catch ex As Exception
        End Try

    End Sub

    Public Property DachInitialisierenSema() As Boolean
        Get
            Return Me.m_DachInitialisierenSema
        End Get
        Set(ByVal value As Boolean)
            Me.m_DachInitialisierenSema = value
            ' Only setting the flag to False repaints the panel. Setting it to True just stores
            ' the value.
            If value = False Then
                Me.Refresh()
            End If
        End Set
    End Property


    Public ReadOnly Property OffsetYTemp_cm() As Integer
        Get
            Return Me.m_OffsetYTemp_cm
        End Get

    End Property
    Public ReadOnly Property OffsetXTemp_cm() As Integer
        Get
            Return Me.m_OffsetXTemp_cm
        End Get

    End Property

    Public Property Dacheckpunkte_cm() As PointF()
        Get
            Return m_Points
        End Get
        Set(ByVal Value() As PointF)

            ' A Nothing array is ignored, and the previous points stay in place.
            If Value Is Nothing Then Exit Property

            ' m_Points keeps a clone, so later writes to the caller's array do not change it.
            ' SetRoof still receives the caller's original array.
            m_Points = CType(Value.Clone(), PointF())

            Try
                ' SetRoof and Refresh run inside a Try that swallows exceptions, so m_Points is
                ' already updated even when SetRoof fails.
                SetRoof(Value, roofReset)


                Me.Refresh()
            Catch ex As Exception
            End Try
        End Set


    End Property

    Public Property RoofpointSelected() As Boolean
        Get
            Return m_RoofpointSelected
        End Get
        Set(ByVal value As Boolean)
            m_RoofpointSelected = value
        End Set
    End Property

    Public Property SelectedRoofpointID() As Integer
        Get
            Return m_SelectedRoofpointID
        End Get
        Set(ByVal value As Integer)
            ' The ID is stored even when it is out of range. With five points, a value of 4 also
            ' updates m_SelectedRoofpointPosition, but 5 or -1 leaves the previous position
            ' unchanged.
            m_SelectedRoofpointID = value
            Try
                If Me.m_Points IsNot Nothing Then
                    ' And evaluates both sides, which is harmless here because both comparisons
                    ' only read integers.
                    If value >= 0 And value <= Me.m_Points.Length - 1 Then
                        m_SelectedRoofpointPosition = CType(Me.m_Points(value), PointF)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public ReadOnly Property StaenderungOffsetOben_mm() As Single
        Get
            Return Me.m_StaenderungOffsetOben_mm
        End Get
    End Property
    Public ReadOnly Property StaenderungOffsetUnten_mm() As Single
        Get
            Return Me.m_StaenderungOffsetUnten_mm
        End Get
    End Property

    Public Property StatikNeuBerechnenNotwendig() As Boolean

        Get
            Return m_StatikNeuBerechnenNotwendig
        End Get
        Set(ByVal value As Boolean)
            ' Setting the value to False only stores it. Setting it to True resets the statics of
            ' modules that are currently visible; hidden modules keep their state.
            m_StatikNeuBerechnenNotwendig = value
            If value AndAlso Me.ListePVModule IsNot Nothing Then
                For Each modul As Controls.PVModul In Me.ListePVModule
                    If modul.Visible Then
                        modul.setzeStatikBerechnungGueltig(False)
                        modul.aktiviereStatikBerechnung_memberReset()
                    End If
                Next
            End If
            'Wenn statik ungültig ist soll das Berechnen button disabled werden
            RaiseEvent setStatikBerechnenMoeglichAktiv(Me, EventArgs.Empty, (value AndAlso Me.SichtbareModuleAnzahl > 0))
        End Set


    End Property
End Class
