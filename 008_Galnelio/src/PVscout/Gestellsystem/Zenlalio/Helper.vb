' Converts drawing modules of type Galnelio PVModul into Zenlalio PVModulTRICF controls, and
' collects a horizontal row of TRICF modules that starts at one module. The collection overload
' loops over its input and hands each element to the single-object overload, which builds a new
' control and fills it property by property. bildeReiheAusgehendVonModul calls itself recursively
' and threads one shared list through every call, so a module that is already in the list ends
' that branch.
Namespace PVscout.Gestellsystem.Zenlalio
Public Class Helper

    ''' <summary>
    ''' Hilfsmethode um PVModuleTRICF aus einer Collection Galnelio.Dachzeichnung.Controls.PVModul zu erzeugen.
    ''' Möchte man also einfach vom Typ PVModul aus Galnelio.Dachzeichnung.Controls in einen
    ''' PVModulTRICF aus dem Namespace Zenlalio.Dachzeichnung.Controls umwandeln so braucht man nur diese Funktion.
    ''' </summary>
    Public Shared Function erzeugePVModulTRICFSued(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul)) As IEnumerable(Of Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)

        Dim pvmod As Galnelio.Dachzeichnung.Controls.PVModul
        Dim outcome As New List(Of Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)

        For Each pvmod In p_ListeModule
            ' CObj makes the argument typed as Object, so the call binds to the single-object
            ' overload below rather than to this collection overload. Results keep the enumeration
            ' order of p_ListeModule, and an empty collection yields an empty list.
            outcome.Add(erzeugePVModulTRICFSued(CObj(pvmod)))
        Next

        Return outcome

    End Function

    ''' <summary>
    ''' Hilfsmethode um PVModuleTRICF aus einem Element einer Collection vom Typ PVModule aus Galnelio.Dachzeichnung.Controls.PVModul zu erzeugen.
    ''' Möchte man also einfach vom Typ PVModul aus Galnelio.Dachzeichnung.Controls in einen
    ''' PVModulTRICF aus dem Namespace Zenlalio.Dachzeichnung.Controls umwandeln so braucht man nur diese Funktion.
    ''' </summary>
    Friend Shared Function erzeugePVModulTRICFSued(ByVal pvm As Object) As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF

        Dim neupvm As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF

        ' CType throws InvalidCastException if pvm is not a PVModul. If pvm is Nothing, the first
        ' member access inside the With block fails.
        With CType(pvm, Galnelio.Dachzeichnung.Controls.PVModul)

            neupvm = New Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF

            ' Each property is assigned straight from the source. This includes the neighbour
            ' lists, Region and Wechselrichter, so the new control refers to whatever objects the
            ' source's getters return.
            neupvm.Ausrichtung_Grad = .Ausrichtung_Grad
            neupvm.ContextMenu = .ContextMenu
            neupvm.Enabled = .Enabled
            neupvm.FormDesDachausschnittes = .FormDesDachausschnittes
            neupvm.HasError = .HasError
            neupvm.Hochkant = .Hochkant
            neupvm.ID = .ID
            neupvm.IstVerschaltet = .IstVerschaltet
            neupvm.LinkeNachbarn = .LinkeNachbarn
            neupvm.Location = .Location
            neupvm.ModulAbstand_mm = .ModulAbstand_mm
            neupvm.ModulRegion = .ModulRegion
            neupvm.Name = .Name
            neupvm.ObereNachbarn = .ObereNachbarn
            ' parentRoofElemente is reached through casts to Item on both sides, so this line
            ' assumes PVModulTRICF is also a Galnelio Item.
            CType(neupvm, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente = CType(pvm, Galnelio.Dachzeichnung.Controls.Item).parentRoofElemente
            neupvm.PositionInMM = .PositionInMM
            neupvm.RechteNachbarn = .RechteNachbarn
            neupvm.Region = .Region
            neupvm.Selected = .Selected
            neupvm.Size_cm = .Size_cm
            neupvm.sizeInMM = .sizeInMM
            neupvm.StrangColor = .StrangColor
            neupvm.StrangNummerFortlaufend = .StrangNummerFortlaufend
            neupvm.StrangNummerWR = .StrangNummerWR
            neupvm.UntereNachbarn = .UntereNachbarn
            neupvm.Visible = .Visible
            neupvm.Wechselrichter = .Wechselrichter
            neupvm.WRNummer = .WRNummer
            neupvm.Ballastierung = .Ballastierung
            neupvm.BallastierungZweiterWert = .BallastierungZweiterWert
            neupvm.PvGeneratorEinheit = .PvGeneratorEinheit

        End With

        Return neupvm

    End Function

    ''' <summary>
    ''' Returns p_Module extended by p_Modul and every module reachable by repeatedly following the
    ''' first left or first right neighbour. A neighbour is followed only if it is a PVModulTRICF,
    ''' its matching StatusAbstand is Normal, it lies exactly in line, and it is not yet in the
    ''' list. Example: for row A-B-C started at B with Nothing, the result is [B, A, C].
    ''' </summary>
    Public Shared Function bildeReiheAusgehendVonModul(p_Modul As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul)) As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        Dim tmpModulLinks As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF
        Dim tmpModulRechts As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF

        ' Passing Nothing starts a new row. Recursive calls always pass the list they were given,
        ' so all modules collect in one instance.
        If p_Module Is Nothing Then p_Module = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        If Not p_Module.Contains(p_Modul) Then p_Module.Add(p_Modul)
        ' Only index 0 of LinkeNachbarn is examined. TryCast gives Nothing for a neighbour of
        ' another type, which stops the walk on this side.
        tmpModulLinks = If(p_Modul.hatLinkenNachbar, TryCast(p_Modul.LinkeNachbarn(0), Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF), Nothing)
        If tmpModulLinks IsNot Nothing Then
            If tmpModulLinks.StatusAbstandLinks = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal Then
                If p_Modul.LiegtLinkerNachbarExakInDerFlucht Then
                    ' This check stops endless recursion, because a left neighbour lists the
                    ' current module as its own right neighbour.
                    If Not p_Module.Contains(tmpModulLinks) Then
                        p_Module = bildeReiheAusgehendVonModul(tmpModulLinks, p_Module)
                    End If
                End If
            End If
        End If
        tmpModulRechts = If(p_Modul.hatRechtenNachbar, TryCast(p_Modul.RechteNachbarn(0), Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF), Nothing)
        If tmpModulRechts IsNot Nothing Then
            If tmpModulRechts.StatusAbstandRechts = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal Then
                If p_Modul.LiegtRechterNachbarExakInDerFlucht Then
                    If Not p_Module.Contains(tmpModulRechts) Then
                        p_Module = bildeReiheAusgehendVonModul(tmpModulRechts, p_Module)
                    End If
                End If
            End If
        End If

        Return p_Module

    End Function

End Class
End Namespace
