' Keeps the background image of a roof-plan module control current and exposes the module's
' wiring, tilt, position and neighbour data. The parameterless updateImage is the entry point:
' with string wiring active on the parent roof elements it hands off to
' updateImageStrangverschaltung, otherwise it calls the private overload, which can reuse one
' image per orientation and selection state. That overload takes the images and the last error
' flag as ByRef slots, reuses a slot only when the flag still matches HasError, and fills the slot
' after drawing. Setting HasError repaints immediately. Edge positions in centimetres are derived
' from PositionInMM and sizeInMM, and the alignment checks compare them with lazily created
' neighbour lists.
Imports System.Drawing.Drawing2D

Imports Galnelio.Dachzeichnung.Types
Imports Galnelio.Helper
Imports Galnelio.Types

Namespace Controls
Partial Public Class PVModul
    Inherits Item

    ''' <summary>
    ''' Picks one of four image slots by m_Hochkant and Selected. A caller that keeps these ByRef
    ''' variables across several modules pays for drawImage only once per combination, as long as
    ''' the error state stays the same. Any exception is swallowed, so the control keeps whatever
    ''' image and visibility it had before the failure.
    ''' </summary>
    Private Overloads Sub updateImage(ByRef p_ImgModulSelectedHochformat As Image, ByRef p_ImgModulDeselectedHochformat As Image, ByRef p_ImgModulSelectedQuerformat As Image, ByRef p_ImgModulDeselectedQuerformat As Image, Optional ByRef p_ModulAltHasError As Boolean = False)
        Try
            ' Without parent roof elements the method returns before visibility or the error flag
            ' is touched.
            If parentRoofElemente Is Nothing Then Return

            If ImSichtbarenBereich Then
                Visible = True

                If m_Hochkant Then
                    If Selected Then
                        ' A cached image is reused only if it exists and was drawn under the same
                        ' error state. If HasError differs from p_ModulAltHasError, the module is
                        ' drawn again and the slot is overwritten.
                        If p_ImgModulSelectedHochformat IsNot Nothing AndAlso p_ModulAltHasError = HasError Then
                            BackgroundImage = p_ImgModulSelectedHochformat
                        Else
                            drawImage()
                            ' Hands the freshly drawn image back to the caller's slot, so the next
                            ' module with the same orientation and selection can reuse it.
                            p_ImgModulSelectedHochformat = BackgroundImage
                        End If
                    Else
                        If p_ImgModulDeselectedHochformat IsNot Nothing AndAlso p_ModulAltHasError = HasError Then
                            BackgroundImage = p_ImgModulDeselectedHochformat
                        Else
                            drawImage()
                            p_ImgModulDeselectedHochformat = BackgroundImage
                        End If
                    End If
                Else
                    If Selected Then
                        If p_ImgModulSelectedQuerformat IsNot Nothing AndAlso p_ModulAltHasError = HasError Then
                            BackgroundImage = p_ImgModulSelectedQuerformat
                        Else
                            drawImage()
                            p_ImgModulSelectedQuerformat = BackgroundImage
                            p_ModulAltHasError = HasError
                        End If
                    Else
                        If p_ImgModulDeselectedQuerformat IsNot Nothing AndAlso p_ModulAltHasError = HasError Then
                            BackgroundImage = p_ImgModulDeselectedQuerformat
                        Else
                            drawImage()
                            p_ImgModulDeselectedQuerformat = BackgroundImage
                            p_ModulAltHasError = HasError
                        End If
                    End If
                End If
            Else
                ' Modules outside the visible area are hidden and not drawn, and their slots stay
                ' untouched.
                Visible = False
            End If

            ' Written back on every path past the guard, including hidden modules, so the caller's
            ' next comparison uses this module's error state.
            p_ModulAltHasError = HasError
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the caching overload, visibility is decided here from the given window and offset,
    ''' and a visible module is always drawn again, with no reuse.
    ''' </summary>
    Public Overloads Sub updateImage(p_VisibleFenster As Rectangle, p_Offset As Point)
        Try
            If IstImSichtbarenBereich(p_VisibleFenster, p_Offset) Then
                Visible = True
                drawImage()
            Else
                Visible = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Called from the HasError setter, so every error-state change ends up here.
    ''' </summary>
    Public Overrides Sub updateImage()
        If parentRoofElemente Is Nothing Then Return

        If parentRoofElemente.StrangverschaltungAktiv Then
            updateImageStrangverschaltung()
        Else
            ' One Nothing variable fills all four ByRef slots. With no cached image, the private
            ' overload always draws a visible module, and the image written back into this local
            ' is discarded.
            Dim keinBild As Image = Nothing
            updateImage(keinBild, keinBild, keinBild, keinBild)
        End If
    End Sub

#Region "Properties - Strangverschaltung"

    Public Property NeigungGrad() As Double
        Get
            Return m_Neigung_Grad
        End Get
        Set(value As Double)
            m_Neigung_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Combines module tilt with roof tilt by exact comparison of azimuths. For example, module 10°
    ''' and roof 30°: equal azimuths give 40, azimuths 180° apart give 10 - 30 = -20, and any other
    ''' azimuth difference returns just 10.
    ''' </summary>
    Public ReadOnly Property GesamtNeigung_Grad() As Double
        Get
            Dim ergebnis As Double = Neigung_Grad
            If Ausrichtung_Grad = parentRoofElemente.parentRoof.Ausrichtung_Grad Then
                ergebnis = Neigung_Grad + parentRoofElemente.parentRoof.Neigung_Grad
            ElseIf Ausrichtung_Grad - 180 = parentRoofElemente.parentRoof.Ausrichtung_Grad OrElse parentRoofElemente.parentRoof.Ausrichtung_Grad - 180 = Ausrichtung_Grad Then
                ergebnis = Neigung_Grad - parentRoofElemente.parentRoof.Neigung_Grad
            End If
            Return ergebnis
        End Get
    End Property

    ''' <summary>
    ''' Roof azimuth minus module azimuth, for example roof 180 and module 30 give 150, which is
    ''' then passed through NormiereWinkel.
    ''' </summary>
    Public ReadOnly Property GesamtAusrichtung_Grad() As Double
        Get
            Dim ergebnis As Double = 0
            ergebnis = parentRoofElemente.parentRoof.Ausrichtung_Grad - Ausrichtung_Grad
            ergebnis = NormiereWinkel(ergebnis)
            Return ergebnis
        End Get
    End Property

    Public Property HasError() As Boolean
        Get
            Return m_HasError
        End Get
        Set(value As Boolean)
            m_HasError = value

            ' Repaints at once so the error look matches the new flag. The private overload
            ' compares against this value to decide whether a cached image is still usable.
            updateImage()
        End Set
    End Property

    Public Property IDAnschlussDose() As Integer
        Get
            Return m_IDAnschlussDose
        End Get
        Set(value As Integer)
            m_IDAnschlussDose = value
        End Set
    End Property

    Public Property StrangNummerFortlaufend() As Integer
        Get
            Return m_StrangNummerFortlaufend
        End Get
        Set(value As Integer)
            m_StrangNummerFortlaufend = value
        End Set
    End Property

    Public Property StrangColor() As Integer
        Get
            Return m_StrangColor
        End Get
        Set(value As Integer)
            m_StrangColor = value
        End Set
    End Property

    Public Property StrangNummerWR() As Integer
        Get
            Return m_StrangNummerWR
        End Get
        Set(value As Integer)
            m_StrangNummerWR = value
        End Set
    End Property

    Public Property Wechselrichter() As [Interface].Strangverschaltung.IWechselrichter
        Get
            Return m_Wechselrichter
        End Get
        Set(value As [Interface].Strangverschaltung.IWechselrichter)
            m_Wechselrichter = value
        End Set
    End Property

    Public Property WRNummer() As Integer
        Get
            Return m_WRNummer
        End Get
        Set(value As Integer)
            m_WRNummer = value
        End Set
    End Property

    Public Property StrangVerschaltungFortlaufendeModulnummer() As Integer
        Get
            Return m_StrangVerschaltungFortlaufendeModulnummer
        End Get
        Set(value As Integer)
            m_StrangVerschaltungFortlaufendeModulnummer = value
        End Set
    End Property

    Public Property StrangVerschaltungAuslegungsRichtung() As Galnelio.Typ.Richtung
        Get
            Return m_StrangVerschaltungAuslegungsRichtung
        End Get
        Set(value As Galnelio.Typ.Richtung)
            m_StrangVerschaltungAuslegungsRichtung = value
        End Set
    End Property

    Public Property IstVerschaltet() As Boolean
        Get
            Return m_IstVerschaltet
        End Get
        Set(value As Boolean)
            m_IstVerschaltet = value
        End Set
    End Property

    Public Property VerlaengernMoeglich() As VerlaengerungsMoeglichkeiten
        Get
            Return m_VerlaengernMoeglich
        End Get
        Set(value As VerlaengerungsMoeglichkeiten)
            m_VerlaengernMoeglich = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The getter builds a new region from the current on-screen Location and SizeScaled on every
    ''' call. The setter stores a copy built from the region data, so later changes to the passed
    ''' region do not reach the stored one.
    ''' </summary>
    Public Property ModulRegion() As Region
        Get
            Return New Region(New RectangleF(Location, SizeScaled))
        End Get
        Set(value As Region)
            m_ModulRegion = New Region(value.GetRegionData)
        End Set
    End Property

    Public ReadOnly Property ModulRegionReal() As Region
        Get
            Return m_ModulRegionReal
        End Get
    End Property

    Public Property ModulAbstand_mm() As Size
        Get
            Return m_Modulabstand_mm
        End Get
        Set(value As Size)
            m_Modulabstand_mm = value
        End Set
    End Property

    ''' <summary>
    ''' Selects which pair of image slots the caching updateImage overload uses, portrait
    ''' (Hochformat) or landscape (Querformat).
    ''' </summary>
    Public Property Hochkant() As Boolean
        Get
            Return m_Hochkant
        End Get
        Set(value As Boolean)
            m_Hochkant = value
        End Set
    End Property

    Public Property PositionInMM() As Point
        Get
            Return m_PositionInMM
        End Get
        Set(value As Point)
            m_PositionInMM = value
            ' Rebuilds the real-size region from the new position and the current sizeInMM
            ' whenever the position is set.
            m_ModulRegionReal = New Region(New RectangleF(PositionInMM, sizeInMM))
        End Set
    End Property

    Public Property HoeheZ_m() As Decimal
        Get
            Return m_HoeheZ_m
        End Get
        Set(value As Decimal)
            m_HoeheZ_m = value
        End Set
    End Property

    Public ReadOnly Property Breite_mm() As Single
        Get
            Return sizeInMM.Width
        End Get
    End Property

    Public ReadOnly Property Laenge_mm() As Single
        Get
            Return sizeInMM.Height
        End Get
    End Property

    Public ReadOnly Property Left_cm() As Single
        Get
            ' Converts millimetres to centimetres with floating-point division, for example X =
            ' 1235 gives 123.5.
            Return PositionInMM.X / 10
        End Get
    End Property

    Public ReadOnly Property Right_cm() As Single
        Get
            ' The right edge is the left edge plus width / 10, for example 123.5 + 1000 / 10 =
            ' 223.5, then passed through CutOff(4). Bottom_cm does not apply CutOff.
            Return (Left_cm + Breite_mm / 10).CutOff(4)
        End Get
    End Property

    Public ReadOnly Property Top_cm() As Single
        Get
            Return PositionInMM.Y / 10
        End Get
    End Property

    Public ReadOnly Property Bottom_cm() As Single
        Get
            ' Top edge plus length in centimetres, for example 50 + 1650 / 10 = 215.
            Return Top_cm + Laenge_mm / 10
        End Get
    End Property

    Public Property Ballastierung() As [Interface].Statik.IBallastierung
        Get
            Return m_Ballastierungstierung
        End Get
        Set(value As [Interface].Statik.IBallastierung)
            m_Ballastierungstierung = value
        End Set
    End Property

    Public Property BallastierungZweiterWert() As [Interface].Statik.IBallastierung
        Get
            Return m_BallastierungstierungZweiterWert
        End Get
        Set(value As [Interface].Statik.IBallastierung)
            m_BallastierungstierungZweiterWert = value
        End Set
    End Property

    ''' <summary>
    ''' Each neighbour getter creates an empty list on first access, or after Nothing was assigned,
    ''' so callers can read Count or add items without a null check.
    ''' </summary>
    Public Property LinkeNachbarn As IList(Of PVModul)
        Get
            If m_LinkeNachbarn Is Nothing Then m_LinkeNachbarn = New List(Of PVModul)
            Return m_LinkeNachbarn
        End Get
        Set(value As IList(Of PVModul))
            m_LinkeNachbarn = value
        End Set
    End Property

    Public Property RechteNachbarn As IList(Of PVModul)
        Get
            If m_RechteNachbarn Is Nothing Then m_RechteNachbarn = New List(Of PVModul)
            Return m_RechteNachbarn
        End Get
        Set(value As IList(Of PVModul))
            m_RechteNachbarn = value
        End Set
    End Property

    Public Property ObereNachbarn As IList(Of PVModul)
        Get
            If m_ObereNachbarn Is Nothing Then m_ObereNachbarn = New List(Of PVModul)
            Return m_ObereNachbarn
        End Get
        Set(value As IList(Of PVModul))
            m_ObereNachbarn = value
        End Set
    End Property

    Public Property UntereNachbarn As IList(Of PVModul)
        Get
            If m_UntereNachbarn Is Nothing Then m_UntereNachbarn = New List(Of PVModul)
            Return m_UntereNachbarn
        End Get
        Set(value As IList(Of PVModul))
            m_UntereNachbarn = value
        End Set
    End Property

    ''' <summary>
    ''' True as soon as at least one neighbour is listed. The side is only as reliable as whatever
    ''' filled the list.
    ''' </summary>
    Public ReadOnly Property hatLinkenNachbar() As Boolean
        Get
            Return LinkeNachbarn.Count > 0
        End Get
    End Property

    Public ReadOnly Property hatRechtenNachbar() As Boolean
        Get
            Return RechteNachbarn.Count > 0
        End Get
    End Property

    Public ReadOnly Property hatOberenNachbar() As Boolean
        Get
            Return ObereNachbarn.Count > 0
        End Get
    End Property

    Public ReadOnly Property hatUnterenNachbar() As Boolean
        Get
            Return UntereNachbarn.Count > 0
        End Get
    End Property

    Public ReadOnly Property AnzahlLinkerNachbarn() As Integer
        Get
            Return LinkeNachbarn.Count
        End Get
    End Property

    Public ReadOnly Property AnzahlRechterNachbarn() As Integer
        Get
            Return RechteNachbarn.Count
        End Get
    End Property

    Public ReadOnly Property AnzahlObererNachbarn() As Integer
        Get
            Return ObereNachbarn.Count
        End Get
    End Property

    Public ReadOnly Property AnzahlUntererNachbarn() As Integer
        Get
            Return UntereNachbarn.Count
        End Get
    End Property

    ''' <summary>
    ''' True only with exactly one lower neighbour whose left edge equals this module's. The Single
    ''' values are compared for exact equality, so a difference of 0.1 cm already gives False.
    ''' </summary>
    Public ReadOnly Property LiegtUntererNachbarExaktInDerFlucht() As Boolean
        Get
            If Not AnzahlUntererNachbarn = 1 Then Return False

            Return Me.Left_cm = UntereNachbarn(0).Left_cm
        End Get
    End Property

    Public ReadOnly Property LiegtObererNachbarExaktInDerFlucht() As Boolean
        Get
            If Not AnzahlObererNachbarn = 1 Then Return False

            Return Me.Left_cm = ObereNachbarn(0).Left_cm
        End Get
    End Property

    ''' <summary>
    ''' Horizontal neighbours are compared by top edge instead of left edge. As with the vertical
    ''' checks, zero or several neighbours give False.
    ''' </summary>
    Public ReadOnly Property LiegtLinkerNachbarExaktInDerFlucht() As Boolean
        Get
            If Not AnzahlLinkerNachbarn = 1 Then Return False

            Return Me.Top_cm = LinkeNachbarn(0).Top_cm
        End Get
    End Property

    Public ReadOnly Property LiegtRechterNachbarExaktInDerFlucht() As Boolean
        Get
            If Not AnzahlRechterNachbarn = 1 Then Return False

            Return Me.Top_cm = RechteNachbarn(0).Top_cm
        End Get
    End Property

    ''' <summary>
    ''' Performs the same check as LiegtUntererNachbarExaktInDerFlucht: exactly one lower neighbour
    ''' with an equal Left_cm.
    ''' </summary>
    Public ReadOnly Property LiegtUntererNachbarExakInDerFlucht() As Boolean
        Get
            If Not AnzahlUntererNachbarn = 1 Then Return False

            Return Me.Left_cm = UntereNachbarn(0).Left_cm
        End Get
    End Property

    Public ReadOnly Property LiegtObererNachbarExakInDerFlucht() As Boolean
        Get
            If Not AnzahlObererNachbarn = 1 Then Return False

            Return Me.Left_cm = ObereNachbarn(0).Left_cm
        End Get
    End Property

    ''' <summary>
    ''' Performs the same check as LiegtLinkerNachbarExaktInDerFlucht: exactly one left neighbour
    ''' with an equal Top_cm.
    ''' </summary>
    Public ReadOnly Property LiegtLinkerNachbarExakInDerFlucht() As Boolean
        Get
            If Not AnzahlLinkerNachbarn = 1 Then Return False

            Return Me.Top_cm = LinkeNachbarn(0).Top_cm
        End Get
    End Property

    Public ReadOnly Property LiegtRechterNachbarExakInDerFlucht() As Boolean
        Get
            If Not AnzahlRechterNachbarn = 1 Then Return False

            Return Me.Top_cm = RechteNachbarn(0).Top_cm
        End Get
    End Property

End Class
End Namespace
