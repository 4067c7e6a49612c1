' Picks end and middle clamps for a PV module from the Calnovia clamp database and uses them to
' filter a module list. Both lookups take the same path: the module's Modulrahmen chooses the
' branch, or failing that the instance's TraegerProfilArt does. Within the chosen branch, entries
' are filtered by KlemmenArt, Klemmsystem, Modulhoehe range and Farbe. The first passing entry is
' returned. filtereModule keeps only the modules for which both lookups succeed. The result also
' depends on the instance settings RapidKlemmeVerwenden, Farbe, TraegerProfilArt and mitErdung.
Imports Calnovia.Artikel
Imports Galnelio.Artikel

Namespace PVscout.BaseGestellsystem
Partial Public Class Calnovia
    Inherits WelroNo.Dachzeichnung.BaseGestellsystem

    ''' <summary>
    ''' Returns the first database entry that passes every filter, so database order decides when
    ''' several end clamps would fit; returns Nothing when no entry passes or when no branch
    ''' applies.
    ''' </summary>
    Private Function getEndKlemme(ByVal p_PVModul As PVModul) As Klemme
        Dim EndKlemme As Klemme = Nothing
        Dim gefundeneKlemme As Klemme

        ' Modulrahmen is tested before TraegerProfilArt, so a RAHMEN module never reaches the
        ' laminate branches whatever the profile kind.
        If p_PVModul.Modulrahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
            For Each gefundeneKlemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                ' RapidKlemmeVerwenden only switches the accepted Klemmsystem between RAPID and
                ' ALUMINIUM; both cases still require an ENDKLEMME.
                If Me.RapidKlemmeVerwenden Then
                    If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then Continue For
                    If Not gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.RAPID Then Continue For
                Else
                    If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then Continue For
                    If Not gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.ALUMINIUM Then Continue For
                End If
                ' Both bounds are inclusive: with MinModulhoehe 30 and MaxModulhoehe 40, a
                ' Modulhoehe of 30 or 40 passes, while 41 skips to the next entry.
                If p_PVModul.Modulhoehe > gefundeneKlemme.MaxModulhoehe Then Continue For
                If p_PVModul.Modulhoehe < gefundeneKlemme.MinModulhoehe Then Continue For
                ' Farbe must match exactly, so a clamp that fits in every other way is still
                ' rejected in another colour.
                If Me.Farbe <> gefundeneKlemme.Farbe Then Continue For
                EndKlemme = gefundeneKlemme
                Return EndKlemme
            Next

        ElseIf Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.ECO_05 Then
            For Each gefundeneKlemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then Continue For
                If Not gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO Then Continue For
                If p_PVModul.Modulhoehe > gefundeneKlemme.MaxModulhoehe Then Continue For
                If p_PVModul.Modulhoehe < gefundeneKlemme.MinModulhoehe Then Continue For
                If Me.Farbe <> gefundeneKlemme.Farbe Then Continue For
                EndKlemme = gefundeneKlemme
                Return EndKlemme
            Next

        ElseIf Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.PROFI_05 OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.PROFIPLUS OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05 OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_LIGHT OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_PLUS Then
            For Each gefundeneKlemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then Continue For
                If Not (gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B OrElse
                    gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S) Then Continue For
                If p_PVModul.Modulhoehe > gefundeneKlemme.MaxModulhoehe Then Continue For
                If p_PVModul.Modulhoehe < gefundeneKlemme.MinModulhoehe Then Continue For
                If Me.Farbe <> gefundeneKlemme.Farbe Then Continue For
                EndKlemme = gefundeneKlemme
                Return EndKlemme
            Next
        End If

        ' Reached when the loop found no match or no branch condition held.
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a new list in input order, keeping each module for which both a middle and an end
    ''' clamp exist; an empty input gives an empty list.
    ''' </summary>
    Public Function filtereModule(ByVal p_Module As List(Of PVModul)) As List(Of PVModul)
        Dim ResultList As New List(Of PVModul)
        Dim Modul As PVModul

        For Each Modul In p_Module
            ' AndAlso short-circuits, so getEndKlemme is not called for a module that already
            ' lacks a middle clamp.
            If Not Me.getMittelKlemme(Modul) Is Nothing AndAlso Not Me.getEndKlemme(Modul) Is Nothing Then
                ResultList.Add(Modul)
            End If
        Next

        Return ResultList
    End Function

    ''' <summary>
    ''' Same branch and filter order as getEndKlemme, but for MITTELKLEMME entries, and the RAHMEN
    ''' branch also matches on grounding.
    ''' </summary>
    Private Function getMittelKlemme(ByVal p_PVModul As PVModul) As Klemme
        Dim MittelKlemme As Klemme = Nothing
        Dim gefundeneKlemme As Klemme

        If p_PVModul.Modulrahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
            For Each gefundeneKlemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Me.RapidKlemmeVerwenden Then
                    If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then Continue For
                    If Not gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.RAPID Then Continue For
                Else
                    If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then Continue For
                    If Not gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.ALUMINIUM Then Continue For
                End If
                If p_PVModul.Modulhoehe > gefundeneKlemme.MaxModulhoehe Then Continue For
                If p_PVModul.Modulhoehe < gefundeneKlemme.MinModulhoehe Then Continue For
                If Me.Farbe <> gefundeneKlemme.Farbe Then Continue For
                ' The instance and the clamp must agree on mitErdung. If the instance has it True
                ' and the clamp has it False, neither arm returns and the loop moves on to the
                ' next entry.
                If Me.mitErdung AndAlso gefundeneKlemme.mitErdung Then
                    MittelKlemme = gefundeneKlemme
                    Return MittelKlemme
                ElseIf Not Me.mitErdung AndAlso Not gefundeneKlemme.mitErdung Then
                    MittelKlemme = gefundeneKlemme
                    Return MittelKlemme
                End If
            Next

        ElseIf Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.ECO_05 Then
            ' The laminate branches do not test mitErdung, so grounding settings do not affect the
            ' clamp chosen here.
            For Each gefundeneKlemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then Continue For
                If Not gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO Then Continue For
                If p_PVModul.Modulhoehe > gefundeneKlemme.MaxModulhoehe Then Continue For
                If p_PVModul.Modulhoehe < gefundeneKlemme.MinModulhoehe Then Continue For
                If Me.Farbe <> gefundeneKlemme.Farbe Then Continue For
                MittelKlemme = gefundeneKlemme
                Return MittelKlemme
            Next

        ElseIf Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.PROFI_05 OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.PROFIPLUS OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_05 OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_LIGHT OrElse
            Me.TraegerProfilArt = Global.Calnovia.Typ.TraegerProfilArt.SOLO_PLUS Then
            For Each gefundeneKlemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()
                If Not gefundeneKlemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then Continue For
                If Not (gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B OrElse
                    gefundeneKlemme.Klemmsystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S) Then Continue For
                If p_PVModul.Modulhoehe > gefundeneKlemme.MaxModulhoehe Then Continue For
                If p_PVModul.Modulhoehe < gefundeneKlemme.MinModulhoehe Then Continue For
                If Me.Farbe <> gefundeneKlemme.Farbe Then Continue For
                MittelKlemme = gefundeneKlemme
                Return MittelKlemme
            Next
        End If

        ' Nothing here makes filtereModule drop the module.
        Return Nothing
    End Function

End Class
End Namespace
