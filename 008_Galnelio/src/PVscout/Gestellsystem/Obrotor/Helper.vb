' Converts PVModul objects into the two specialised module types PVModulMach1 and
' PVModulMach1FastWest by assigning their properties one by one. Each public list function walks
' the input collection and hands every element to the matching Friend per-item function. That
' function casts the argument to PVModul, creates a new target instance and assigns the listed
' properties onto it. Both item functions assign the same properties in the same order, so a new
' property has to be added to both. No state is kept between calls.
Option Explicit On
Option Strict On

Imports System.Runtime.CompilerServices
Imports Obrotor.Dachzeichung.Controls
Imports Galnelio.Dachzeichnung.Controls
Imports SunnyB = Galnelio.Dachzeichnung

Namespace PVscout.Gestellsystem.Obrotor
Public Class Helper

#Region "erzeugeEinlegePVModul"

    ''' <summary>
    ''' Produces one PVModulMach1 per input module, in the collection's enumeration order, inside a
    ''' new list. An empty collection yields an empty list. A Nothing collection throws
    ''' NullReferenceException when the For Each starts.
    ''' </summary>
    Public Shared Function erzeugePVModulMach1(ByVal p_ListeModule As ICollection(Of PVModul)) As IEnumerable(Of Global.Obrotor.Dachzeichung.Controls.PVModulMach1)
        Dim listePVModuleMach1 As List(Of PVModulMach1) = New List(Of PVModulMach1)

        For Each pvm As PVModul In p_ListeModule
            listePVModuleMach1.Add(erzeugeEinlegePVModulMach1(pvm))
        Next

        Return listePVModuleMach1
    End Function


    ''' <summary>
    ''' Works like erzeugePVModulMach1 but delegates to the FastWest item function, so the result
    ''' holds one PVModulMach1FastWest per input module, in the same order.
    ''' </summary>
    Public Shared Function erzeugePVModulMach1FastWest(ByVal p_ListeModule As ICollection(Of PVModul)) As IEnumerable(Of Global.Obrotor.Dachzeichung.Controls.PVModulMach1FastWest)
        Dim listePVModuleMach1FastWest As List(Of PVModulMach1FastWest) = New List(Of PVModulMach1FastWest)

        For Each pvm As PVModul In p_ListeModule
            listePVModuleMach1FastWest.Add(erzeugeEinlegePVModulMach1FastWest(pvm))
        Next

        Return listePVModuleMach1FastWest
    End Function


    ''' <summary>
    ''' Takes Object but requires a PVModul. Every CType throws InvalidCastException for any other
    ''' type, and a Nothing argument fails with NullReferenceException on the first member access.
    ''' The cast is repeated for each property. Only properties assigned here reach the new module;
    ''' all others keep the defaults of a freshly constructed PVModulMach1.
    ''' </summary>
    Friend Shared Function erzeugeEinlegePVModulMach1(ByVal pvm As Object) As Global.Obrotor.Dachzeichung.Controls.PVModulMach1
        Dim einlegePVM As New Global.Obrotor.Dachzeichung.Controls.PVModulMach1

        einlegePVM.Ausrichtung_Grad = CType(pvm, PVModul).Ausrichtung_Grad
        einlegePVM.ContextMenu = CType(pvm, PVModul).ContextMenu
        einlegePVM.Enabled = CType(pvm, PVModul).Enabled
        einlegePVM.FormDesDachausschnittes = CType(pvm, PVModul).FormDesDachausschnittes
        einlegePVM.HasError = CType(pvm, PVModul).HasError
        einlegePVM.Hochkant = CType(pvm, PVModul).Hochkant
        einlegePVM.ID = CType(pvm, PVModul).ID
        einlegePVM.IstVerschaltet = CType(pvm, PVModul).IstVerschaltet

        ' The neighbour properties are taken over from the source as they are. No remapping to
        ' other modules produced by the same conversion happens here.
        einlegePVM.LinkeNachbarn = CType(pvm, PVModul).LinkeNachbarn
        einlegePVM.Location = CType(pvm, PVModul).Location
        einlegePVM.ModulAbstand_mm = CType(pvm, PVModul).ModulAbstand_mm
        einlegePVM.ModulRegion = CType(pvm, PVModul).ModulRegion
        einlegePVM.Name = CType(pvm, PVModul).Name
        einlegePVM.ObereNachbarn = CType(pvm, PVModul).ObereNachbarn

        ' The roof-element parent is assigned from the source like the other properties, with no
        ' lookup or remapping.
        einlegePVM.parentRoofElemente = CType(pvm, PVModul).parentRoofElemente

        einlegePVM.PositionInMM = CType(pvm, PVModul).PositionInMM
        einlegePVM.RechteNachbarn = CType(pvm, PVModul).RechteNachbarn
        einlegePVM.Region = CType(pvm, PVModul).Region
        einlegePVM.Selected = CType(pvm, PVModul).Selected
        einlegePVM.Size_cm = CType(pvm, PVModul).Size_cm
        einlegePVM.sizeInMM = CType(pvm, PVModul).sizeInMM
        einlegePVM.StrangColor = CType(pvm, PVModul).StrangColor

        ' Both string numbers are transferred separately, so the running number and the
        ' per-inverter number stay as the source had them.
        einlegePVM.StrangNummerFortlaufend = CType(pvm, PVModul).StrangNummerFortlaufend
        einlegePVM.StrangNummerWR = CType(pvm, PVModul).StrangNummerWR

        einlegePVM.UntereNachbarn = CType(pvm, PVModul).UntereNachbarn
        einlegePVM.Visible = CType(pvm, PVModul).Visible
        einlegePVM.Wechselrichter = CType(pvm, PVModul).Wechselrichter
        einlegePVM.WRNummer = CType(pvm, PVModul).WRNummer

        ' The two ballast values and the generator unit come after the drawing, neighbour and
        ' string properties. They are also assigned from the source without change.
        einlegePVM.Ballastierung = CType(pvm, PVModul).Ballastierung
        einlegePVM.BallastierungZweiterWert = CType(pvm, PVModul).BallastierungZweiterWert
        einlegePVM.PvGeneratorEinheit = CType(pvm, PVModul).PvGeneratorEinheit
        Return einlegePVM
    End Function

    ''' <summary>
    ''' Mirrors erzeugeEinlegePVModulMach1 property for property, creating a PVModulMach1FastWest
    ''' instead. The same cast failures apply to non-PVModul or Nothing arguments.
    ''' </summary>
    Friend Shared Function erzeugeEinlegePVModulMach1FastWest(ByVal pvm As Object) As Global.Obrotor.Dachzeichung.Controls.PVModulMach1FastWest
        Dim einlegePVM As New Global.Obrotor.Dachzeichung.Controls.PVModulMach1FastWest

        einlegePVM.Ausrichtung_Grad = CType(pvm, PVModul).Ausrichtung_Grad
        einlegePVM.ContextMenu = CType(pvm, PVModul).ContextMenu
        einlegePVM.Enabled = CType(pvm, PVModul).Enabled
        einlegePVM.FormDesDachausschnittes = CType(pvm, PVModul).FormDesDachausschnittes
        einlegePVM.HasError = CType(pvm, PVModul).HasError
        einlegePVM.Hochkant = CType(pvm, PVModul).Hochkant
        einlegePVM.ID = CType(pvm, PVModul).ID
        einlegePVM.IstVerschaltet = CType(pvm, PVModul).IstVerschaltet

        einlegePVM.LinkeNachbarn = CType(pvm, PVModul).LinkeNachbarn
        einlegePVM.Location = CType(pvm, PVModul).Location
        einlegePVM.ModulAbstand_mm = CType(pvm, PVModul).ModulAbstand_mm
        einlegePVM.ModulRegion = CType(pvm, PVModul).ModulRegion
        einlegePVM.Name = CType(pvm, PVModul).Name
        einlegePVM.ObereNachbarn = CType(pvm, PVModul).ObereNachbarn

        einlegePVM.parentRoofElemente = CType(pvm, PVModul).parentRoofElemente

        einlegePVM.PositionInMM = CType(pvm, PVModul).PositionInMM
        einlegePVM.RechteNachbarn = CType(pvm, PVModul).RechteNachbarn
        einlegePVM.Region = CType(pvm, PVModul).Region
        einlegePVM.Selected = CType(pvm, PVModul).Selected
        einlegePVM.Size_cm = CType(pvm, PVModul).Size_cm
        einlegePVM.sizeInMM = CType(pvm, PVModul).sizeInMM
        einlegePVM.StrangColor = CType(pvm, PVModul).StrangColor

        einlegePVM.StrangNummerFortlaufend = CType(pvm, PVModul).StrangNummerFortlaufend
        einlegePVM.StrangNummerWR = CType(pvm, PVModul).StrangNummerWR

        einlegePVM.UntereNachbarn = CType(pvm, PVModul).UntereNachbarn
        einlegePVM.Visible = CType(pvm, PVModul).Visible
        einlegePVM.Wechselrichter = CType(pvm, PVModul).Wechselrichter
        einlegePVM.WRNummer = CType(pvm, PVModul).WRNummer

        ' Closes the assignments with the same ballast and generator-unit properties as the Mach1
        ' variant, so both conversions stay in step.
        einlegePVM.Ballastierung = CType(pvm, PVModul).Ballastierung
        einlegePVM.BallastierungZweiterWert = CType(pvm, PVModul).BallastierungZweiterWert
        einlegePVM.PvGeneratorEinheit = CType(pvm, PVModul).PvGeneratorEinheit
        Return einlegePVM
    End Function

#End Region


End Class
End Namespace
