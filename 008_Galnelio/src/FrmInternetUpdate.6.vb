' Gathers article lists for the databases that were just updated, and reads text over HTTPS for
' the database update. Both collector functions walk the shared path list m_lstLastUpdatedDBs.
' Each path is matched first by a supplier or pvscout marker anywhere in the path, then by its
' file name, and the matching loader's articles are appended. One collector uses the per-supplier
' database modules; the other uses the ERP export functions. The path list must be filled before
' either collector runs, because a Nothing list makes the For Each throw.
Imports Galnelio.Lizenz
Imports Galnelio.Helper
Imports System.IO

Partial Public Class FrmInternetUpdate
    Inherits FrmBase

#Region "Felder"

    ''' <summary>
    ''' Full paths of the databases from the last update, read by both collectors. A path listed
    ''' twice runs its loader twice, so its articles appear twice in the result.
    ''' </summary>
    Private m_lstLastUpdatedDBs As List(Of String)

#End Region

#Region "private Methoden"
    ''' <summary>
    ''' Returns one flat list in the order of the paths. An empty path list gives an empty list. A
    ''' path whose marker matches but whose file name is not listed in that branch adds nothing. For
    ''' example, "...\RALLATIX\Stuetzen.sqlite" loads getDatabaseStuetzenRALLATIX, while
    ''' "...\MiveTro\Stuetzen.sqlite" adds nothing because the MiveTro branch has no Stuetzen case.
    ''' </summary>
    Private Function GetUpdatedArtikelDBs() As List(Of Galnelio.Artikel.Artikel)
        Dim lst As New List(Of Galnelio.Artikel.Artikel)

        ' Contains is case-sensitive, so the supplier markers must match the path exactly
        ' ("lanvotra" lower case, "RALLATIX" upper case). The first marker found wins, so the
        ' order of the ElseIf branches matters if a path could contain two markers.
        For Each s As String In m_lstLastUpdatedDBs
            If s.Contains("MiveTro") Then
                ' Path.GetFileName keeps only the text after the last directory separator. The
                ' marker may therefore sit in a folder name, while the file name alone picks the
                ' table.
                Dim str As String = Path.GetFileName(s)
                If str = "Haken.sqlite" Then
                    lst.AddRange(ModDatenbankMiveTro.getDatabaseHakenMiveTro())
                ElseIf str = "Klemmen.sqlite" Then
                    lst.AddRange(ModDatenbankMiveTro.getDatabaseKlemmenMiveTro())
                ElseIf str = "Schiene.sqlite" Then
                    lst.AddRange(ModDatenbankMiveTro.getDatabaseSchieneMiveTro())
                ElseIf str = "Schrauben.sqlite" Then
                    lst.AddRange(ModDatenbankMiveTro.getDatabaseSchraubenMiveTro())
                ElseIf str = "Unterkonstruktion.sqlite" Then
                    lst.AddRange(ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro())
                End If
            ElseIf s.Contains("RALLATIX") Then
                Dim str As String = Path.GetFileName(s)
                If str = "Haken.sqlite" Then
                    lst.AddRange(ModDatenbankRALLATIX.getDatabaseHakenRALLATIX())
                ElseIf str = "Klemmen.sqlite" Then
                    lst.AddRange(ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX())
                ElseIf str = "Schiene.sqlite" Then
                    lst.AddRange(ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX())
                ElseIf str = "Schrauben.sqlite" Then
                    lst.AddRange(ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX())
                ElseIf str = "Stuetzen.sqlite" Then
                    lst.AddRange(ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX())
                ElseIf str = "Unterkonstruktion.sqlite" Then
                    lst.AddRange(ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX())
                End If
            ElseIf s.Contains("Calnovia") Then
                Dim str As String = Path.GetFileName(s)
                If str = "Artikel.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseArtikelCalnovia())
                ElseIf str = "Artikel_DK.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia())
                ElseIf str = "Haken.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseHakenCalnovia())
                ElseIf str = "Klemmen.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseKlemmenCalnovia())
                ElseIf str = "Schiene.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseSchieneCalnovia())
                ElseIf str = "Schrauben.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseSchraubenCalnovia())
                ElseIf str = "Stuetzen.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseStuetzenCalnovia())
                ElseIf str = "Unterkonstruktion.sqlite" Then
                    lst.AddRange(ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia())
                End If
            ElseIf s.Contains("GarleRen") Then
                Dim str As String = Path.GetFileName(s)
                If str = "Artikel.sqlite" Then
                    ' Unlike the other suppliers, the GarleRen branch knows the file names
                    ' Artikel, Bleche, Buegel and Profile, and loads them through the
                    ' Welvotia-named functions of ModDatenbankGarleRen.
                    lst.AddRange(ModDatenbankGarleRen.getDatabaseSonstigeArtikelWelvotia())
                ElseIf str = "Bleche.sqlite" Then
                    lst.AddRange(ModDatenbankGarleRen.getDatabaseBlecheWelvotia())
                ElseIf str = "Buegel.sqlite" Then
                    lst.AddRange(ModDatenbankGarleRen.getDatabaseBuegelWelvotia())
                ElseIf str = "Profile.sqlite" Then
                    lst.AddRange(ModDatenbankGarleRen.getDatabaseProfileWelvotia())
                End If
            ElseIf s.Contains("lanvotra") Then
                Dim str As String = Path.GetFileName(s)
                If str = "Haken.sqlite" Then
                    lst.AddRange(ModDatenbankLanvotra.getDatabaseHakenLanvotra())
                ElseIf str = "Klemmen.sqlite" Then
                    lst.AddRange(ModDatenbankLanvotra.getDatabaseKlemmenLanvotra())
                ElseIf str = "Schiene.sqlite" Then
                    lst.AddRange(ModDatenbankLanvotra.getDatabaseSchieneLanvotra())
                ElseIf str = "Schrauben.sqlite" Then
                    lst.AddRange(ModDatenbankLanvotra.getDatabaseSchraubenLanvotra())
                ElseIf str = "Unterkonstruktion.sqlite" Then
                    lst.AddRange(ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra())
                End If
            ElseIf s.Contains("pvscout_pvdatabase") Then
                ' The pvscout branches ignore the file name and load the whole module, inverter or
                ' battery database whenever the marker occurs in the path. They are tested last,
                ' so a path that also contains a supplier marker goes to that supplier's branch
                ' instead.
                lst.AddRange(ModPVscout.getPVModulDatabase())
            ElseIf s.Contains("pvscout_wrdatabase") Then
                lst.AddRange(ModPVscout.getWechselrichterDatabase())
            ElseIf s.Contains("pvscout_akkudatabase") Then
                lst.AddRange(ModPVscout.getAkkuDatabase())

            End If
        Next

        ' The caller gets a new list on every call; nothing is cached between calls.
        Return lst

    End Function

    ''' <summary>
    ''' Same collection as GetUpdatedArtikelDBs, but in the ERP export format. Only Calnovia and
    ''' pvscout databases are handled here. Updates for MiveTro, RALLATIX, GarleRen or lanvotra add
    ''' nothing to the result.
    ''' </summary>
    Private Function GetUpdatedArtikelDBs_Quavitec() As List(Of Galnelio.Artikel.Artikel)
        Dim lst As New List(Of Galnelio.Artikel.Artikel)

        ' Uses the same marker-then-file-name matching as GetUpdatedArtikelDBs, so the same path
        ' yields the same category here, only in export form.
        For Each s As String In m_lstLastUpdatedDBs
            If s.Contains("Calnovia") Then
                Dim str As String = Path.GetFileName(s)
                If str = "Artikel.sqlite" Then
                    ' Every export call in this function receives the same argument, False. The
                    ' file name Schiene.sqlite maps to the Schienen export and Stuetzen.sqlite to
                    ' the Stuetze export, so the file and function names do not match exactly.
                    lst.AddRange(Galnelio.ERP.Export.exportArtikelCalnoviaArtikelInQuavitecDatenbankformat(False))
                ElseIf str = "Artikel_DK.sqlite" Then
                    lst.AddRange(Galnelio.ERP.Export.exportDKArtikelCalnoviaArtikelInQuavitecDatenbankformat(False))
                ElseIf str = "Haken.sqlite" Then
                    lst.AddRange(Galnelio.ERP.Export.exportHakenCalnoviaArtikelInQuavitecDatenbankformat(False))
                ElseIf str = "Klemmen.sqlite" Then
                    lst.AddRange(Galnelio.ERP.Export.exportKlemmenCalnoviaArtikelInQuavitecDatenbankformat(False))
                ElseIf str = "Schiene.sqlite" Then
                    lst.AddRange(Galnelio.ERP.Export.exportSchienenCalnoviaArtikelInQuavitecDatenbankformat(False))
                ElseIf str = "Schrauben.sqlite" Then
                    lst.AddRange(Galnelio.ERP.Export.exportSchraubenCalnoviaArtikelInQuavitecDatenbankformat(False))
                ElseIf str = "Stuetzen.sqlite" Then
                    lst.AddRange(Galnelio.ERP.Export.exportStuetzeCalnoviaArtikelInQuavitecDatenbankformat(False))
                ElseIf str = "Unterkonstruktion.sqlite" Then
                    lst.AddRange(Galnelio.ERP.Export.exportUKArtikelCalnoviaArtikelInQuavitecDatenbankformat(False))

                End If
            ElseIf s.Contains("pvscout_pvdatabase") Then
                ' As in the other collector, the three pvscout markers select a whole export
                ' regardless of file name, and they are only reached when no Calnovia marker is
                ' found first.
                lst.AddRange(Galnelio.ERP.Export.exportPVMInQuavitecDatenbankformat(False))
            ElseIf s.Contains("pvscout_wrdatabase") Then
                lst.AddRange(Galnelio.ERP.Export.exportWRInQuavitecDatenbankformat(False))
            ElseIf s.Contains("pvscout_akkudatabase") Then
                lst.AddRange(Galnelio.ERP.Export.exportPVSpeicherInQuavitecDatenbankformat(False))

            End If
        Next
        Return lst

    End Function

#End Region


#Region "public Methoden"

    ''' <summary>
    ''' Shared and Friend, so code can read the update check file without a form instance. It
    ''' returns the complete text from the fixed address and passes the same second argument that
    ''' getDatenbankupdateDatenbankdatei passes.
    ''' </summary>
    Friend Shared Function getDatenbankupdateCheckdatei() As String
        Return getHTTPScompletteString("https://dl.package.solar/updater/dblvllist.txt", "<PARAMETER>")
    End Function


    ''' <summary>
    ''' p_name goes into the same position where the check method passes a full https address, so
    ''' callers give a complete address rather than a bare file name.
    ''' </summary>
    Private Function getDatenbankupdateDatenbankdatei(p_name As String) As String
        Return getHTTPScompletteString(p_name, "<PARAMETER>")
    End Function

#End Region

#Region "private Methoden"
#Region "Update-Methoden"
#End Region

#Region "Checkupdate (Startup)"
#End Region
#End Region

End Class
