' Handles a roof drawing's request to calculate its mounting structure. The handler first warns
' when the structure is not MiveTro or Velterex, or when load calculation is enabled without a
' positive load. It then dispatches on the calculation mode returned by getBerechnungsModus and
' refreshes the display. The inWork flag and eventWaitingStatusChanged bracket the whole run, and
' the status monitor is updated last.
Imports Galnelio.Interface

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' The Boolean is raised False before any warning dialog, True just before the calculation, and
    ''' False again when the handler ends.
    ''' </summary>
    Public Event eventWaitingStatusChanged As eventWaitingStatusChangedEventHandler

    Private Sub Roof1_eventGestellsystemBerechnen(p_sender As Object) Handles Roof1.eventGestellsystemBerechnen

        ' inWork stays True for the whole run and is reset at the end even when Data is not a
        ' DatenDachzeichnung.
        inWork = True

        If TypeOf Roof1.Data Is PVscout.Dachzeichnung.DatenDachzeichnung Then

            Dim editDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = CType(Roof1.Data, PVscout.Dachzeichnung.DatenDachzeichnung)

            RaiseEvent eventWaitingStatusChanged(False)

            Dim bKeinExternesGestellsystem As Boolean = True
            Dim bKeineAuflast As Boolean = False

            ' Only MiveTro and Velterex count as external structures. Any other structure takes the
            ' warning path.
            If TypeOf editDachzeichnung.Gestellsystem Is PVscout.BaseGestellsystem.MiveTro OrElse TypeOf editDachzeichnung.Gestellsystem Is PVscout.BaseGestellsystem.Velterex Then
                bKeinExternesGestellsystem = False
            End If

            ' For example, AuflastBerechnen on with Auflast_kN_pro_m2 = 0 counts as missing load;
            ' with AuflastBerechnen off, any value passes.
            If g_projekt.AuflastBerechnen AndAlso g_projekt.Auflast_kN_pro_m2 <= 0D Then
                bKeineAuflast = True
            End If

            If bKeinExternesGestellsystem OrElse bKeineAuflast Then

                Dim pDefWarnmeldung As String = String.Empty

                If bKeineAuflast Then
                    pDefWarnmeldung = S("")
                End If

                ' With roof outlines present, a dialog appears only for negative wind load or
                ' missing load. A non-external structure alone shows no message on this path, for
                ' example when the wind load is 0.5.
                If g_projekt.UmrisseDachflaechen IsNot Nothing AndAlso g_projekt.UmrisseDachflaechen.Count > 0 Then

                    ' Item1 of the returned pair is the ground snow load and Item2 is the wind
                    ' load, both in kN/m².
                    Dim g = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, editDachzeichnung)

                    Dim windLastAmBoden_kN_pro_m2 As Decimal = g.Item2

                    Dim schneeLastAmBoden_kN_pro_m2 As Decimal = g.Item1

                    If windLastAmBoden_kN_pro_m2 < 0D OrElse bKeineAuflast Then
                        If windLastAmBoden_kN_pro_m2 < 0D Then
                            pDefWarnmeldung = pDefWarnmeldung & "" & S("")
                        End If

                        ModMsgBox.MsgBox(pDefWarnmeldung, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "", 0UI, 0US, 0)
                    End If

                Else
                    If bKeinExternesGestellsystem Then
                        pDefWarnmeldung = pDefWarnmeldung & "" & S("")
                    End If

                    ' Without outlines, the dialog is always shown once any warning condition
                    ' holds, carrying the load text, the structure text or both.
                    ModMsgBox.MsgBox(pDefWarnmeldung, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "", 0UI, 0US, 0)
                End If

            End If

            RaiseEvent eventWaitingStatusChanged(True)

            Dim modus As PVscout.Gestellsystem.BerechnungsModus = getBerechnungsModus(editDachzeichnung)
            ' A mode with no matching case computes nothing, but the warnings are still output.
            Select Case modus
                Case PVscout.Gestellsystem.BerechnungsModus.GalnelioGestellsystemDll
                    Dim BGSystem1 As PVscout.Dachzeichnung.BaseGestellsystem = New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll()
                    BGSystem1 = CType(editDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)

                    ' The lower structure is cleared from the current data and written back before
                    ' recalculation, so old results are not mixed in.
                    Roof1.setDaten(Roof1.clearUnteresGestell(Roof1.Data, False, True))

                    ' An existing Platzbereich is kept; only a missing one is taken from the
                    ' structure system.
                    If Roof1.Data.Platzbereich Is Nothing Then
                        Roof1.Data.setPlatzbereich(BGSystem1.getPlatzbereich())
                    End If

                    berechneGestellsystem(BGSystem1)
                    aktualisiereDarstellung()

                Case PVscout.Gestellsystem.BerechnungsModus.StatischesModulfeld
                    GestellsystemeMitIModulfeldBerechnen()
                    aktualisiereDarstellung()

                ' Unlike the other branches, this one does not call aktualisiereDarstellung here.
                Case PVscout.Gestellsystem.BerechnungsModus.ExterneDLLVelterex
                    berechneGestellsystemVelterex()

                Case PVscout.Gestellsystem.BerechnungsModus.AufstaenderungBerechnenAlt
                    Dim BGSystem2 As PVscout.Dachzeichnung.BaseGestellsystem = New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll()
                    BGSystem2 = CType(editDachzeichnung.BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)

                    Roof1.setDaten(Roof1.clearUnteresGestell(Roof1.Data, False, True))

                    If Roof1.Data.Platzbereich Is Nothing Then
                        Roof1.Data.setPlatzbereich(BGSystem2.getPlatzbereich())
                    End If

                    setAufstaenderungenVonPVGenerator(Roof1.Data)
                    aktualisiereDarstellung()

            End Select

            ' Das Ergebnis der Statik (markierte Module, Meldungen der Hersteller) in den Statusmonitor.
            WarnungenAusgeben()

        End If

        RaiseEvent eventWaitingStatusChanged(False)

        inWork = False
        ' The statics result is pushed to the status monitor after inWork is cleared, including
        ' runs where no calculation happened.
        StatikBerechnungErgebnisFuerStatusMonitor()
    End Sub

End Class
End Namespace
