' Groups the roof's PV modules into combined module fields for this south-facing mounting. The
' public override first turns the incoming modules into TRICF modules through a shared helper. It
' then sorts them into portrait and landscape lists and passes each list, with its own spacing, to
' the base overload that forms the fields. The results of both passes are merged into one list,
' with portrait fields first. A private helper casts a module list to the TRICF type and throws on
' the first module of any other type.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Imports PVscout.Core.Utils
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio

Namespace Global.Zenlalio.Modulfeld
Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld
#Region "Montageplatzierung"

#Region "zusammengefasste Module"

#Region "Boden"

    ''' <summary>
    ''' Boden (Es werden nur Module markiert, die maximal benachbart sein können und in zwei Zeilen passen)
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder( _
        ByVal p_ListeModule As ICollection(Of PVModul), _
        ByVal p_HochkantAbstandHorizontal_mm As Double, _
        ByVal p_HochkantAbstandVertikal_mm As Double, _
        ByVal p_QuerAbstandHorizontal_mm As Double, _
        ByVal p_QuerAbstandVertikal_mm As Double, _
ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, _
        ByVal p_EinrueckungMontageschieneProzent As Double _
        ) As System.Collections.Generic.ICollection(Of IModulFeld)
 
        ' Portrait and landscape modules are grouped separately because each orientation gets its
        ' own horizontal and vertical spacing.
        Dim ListeHochkant As New List(Of PVModul)
        Dim ListeQuer As New List(Of PVModul)

        ' Iterating as PVModulTRICF means each element the helper returns must be of that type, or
        ' the loop fails with an invalid cast.
        For Each pvm As Zenlalio.Dachzeichnung.Controls.PVModulTRICF In PVscout.Gestellsystem.Zenlalio.Helper.erzeugePVModulTRICFSued(p_ListeModule)
            If pvm.Hochkant Then
                ListeHochkant.Add(pvm)
            Else
                ListeQuer.Add(pvm)
            End If
        Next

        ' This list is returned even when it is empty, so callers get an empty collection instead
        ' of Nothing when no fields are found.
        Dim ListeModulFelder As New List(Of IModulFeld)

        Dim CollModulFeldHochkant As ICollection(Of IModulFeld)
        ' Both orientations use the same interval values, which are passed to the overload
        ' alongside the millimetre spacings.
        Dim HorizontalesIntervallHochkant_cm As Double = 5000
        Dim VertikalesIntervallHochkant_cm As Double = 5000

        'Hochkantfelder finden -> Ich gehe mal davon aus dass es nicht mehr als 2 sein können
        CollModulFeldHochkant = Me.erzeugeZusammenGefassteModulFelder(ListeHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach, HorizontalesIntervallHochkant_cm, VertikalesIntervallHochkant_cm)
          ' The overload may return Nothing, and in that case the portrait pass adds no fields.
          If Not CollModulFeldHochkant Is Nothing Then
            ListeModulFelder.AddRange(CollModulFeldHochkant)
        End If

        ' The landscape pass mirrors the portrait pass but uses the landscape spacings.
        Dim CollModulFeldQuer As ICollection(Of IModulFeld)
        Dim HorizontalesIntervallQuer_cm As Double = 5000
        Dim VertikalesIntervallQuer_cm As Double = 5000
        'Querfelder finden -> Ich gehe mal davon aus dass es nicht mehr als 2 sein können
        CollModulFeldQuer = Me.erzeugeZusammenGefassteModulFelder(ListeQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach, HorizontalesIntervallQuer_cm, VertikalesIntervallQuer_cm)
        If Not CollModulFeldQuer Is Nothing Then
            ListeModulFelder.AddRange(CollModulFeldQuer)
        End If

        Return ListeModulFelder

    End Function

    ''' <summary>
    ''' The conversion uses a type check and DirectCast, so the returned list holds the same module
    ''' objects. Any non-TRICF module aborts the whole conversion with a generic Exception, and no
    ''' partial list is returned.
    ''' </summary>
    Private Shared Function convert(ByVal pvmodule As List(Of PVModul)) As List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
        Dim ListeTRICF As New List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)

        For Each pvm As PVModul In pvmodule
            If TypeOf pvm Is Zenlalio.Dachzeichnung.Controls.PVModulTRICF Then
                ListeTRICF.Add(DirectCast(pvm, Zenlalio.Dachzeichnung.Controls.PVModulTRICF))
            Else
                Throw New Exception("")
            End If
        Next

        Return ListeTRICF
    End Function


#Region "BodenDreiecke"

#End Region

#End Region

#End Region

#End Region
End Class

End Namespace
