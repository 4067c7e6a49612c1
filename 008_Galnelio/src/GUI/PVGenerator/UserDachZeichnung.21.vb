' Checks the rails and hooks of one roof element against the chosen mounting system, as part of
' the roof-drawing user control. Several systems are accepted at once. For the rest, status
' messages are gathered in a local list while the cross-manufacturer rail-span check and at most
' one system-specific hooks-per-square-metre check run. The collected messages are passed to the
' shared status monitor only at the end, and the result is whatever pruefungOk holds after the
' helpers have run.
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper
Imports Galnelio.Translation
Imports Galnelio.Typ
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem

Namespace GUI.PVGenerator
    Partial Public Class UserDachZeichnung
        Inherits Galnelio.UserControl

#Region "Schiene Gestell Haken Abstand"

        ''' <summary>
        ''' Prüft die Schienen und Haken des Dachelements für das gewählte Gestellsystem
        ''' </summary>
        Private Function checkSpannweiten(p_re As RoofElemente) As Boolean

            ' Result flag. It starts as True and is handed to each helper, so the final return
            ' reflects whatever state those calls leave it in.
            Dim pruefungOk As Boolean
            Dim listMessages As List(Of StatusMonitor.Objekt)
            Dim sRafterCount As Integer
            Dim msg_tmp As StatusMonitor.Message
            Dim objRafterCount As StatusMonitor.Objekt

            'Gestellsysteme ohne Pruefung
            If TypeOf DatenDachzeichnung.Gestellsystem Is PVscout.BaseGestellsystem.Velterex Then
                ' Velterex is matched by type, the other systems by their catalogue type (GestellsystemManager.getGestellsystemTyp).
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.CALNOVIA_SINGLEFIX Then
                ' Each of these accepted systems returns True before ResetFehlermeldung runs, so
                ' messages 550 and 551 from an earlier check stay as they were.
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.LANVOTRA_PLAN Then
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.IXRATEC_REDUCE_EINLAGIG_TRAPEZ Then
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ Then
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.OBROTOR_TRAPEZ_HF Then
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.OBROTOR_TRAPEZ_QF Then
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ Then
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ Then
                Return True
            ElseIf GestellsystemManager.getGestellsystemTyp(DatenDachzeichnung.BaseGestellsystem) = GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS Then
                Return True
            End If

            pruefungOk = True
            ' Messages 550 and 551 are cleared before the new check, so stale entries never linger
            ' beside fresh results; 551 is the number carried by the rafter-count message built
            ' below.
            ResetFehlermeldung(550)
            ResetFehlermeldung(551)
            ' Messages are collected here instead of being posted one by one, so nothing reaches
            ' the status monitor on the early-return paths below.
            listMessages = New List(Of StatusMonitor.Objekt)

            ' A missing element, a missing rail list or an empty rail list ends the check as
            ' passed, after the two messages have already been cleared.
            If p_re Is Nothing Then Return pruefungOk
            If p_re.ListeSchienen Is Nothing Then Return pruefungOk
            If p_re.ListeSchienen.Count = 0 Then Return pruefungOk

            'Anzahl der Rafterpunkte des Elements
            If p_re.RafterPoints IsNot Nothing AndAlso p_re.RafterPoints.Count > 0 Then
                ' Only active rafter points are counted. For example, five points with three
                ' active give sRafterCount = 3.
                sRafterCount = 0
                For Each punkt As RafterPoint In p_re.RafterPoints
                    If punkt.IsActive Then
                        sRafterCount += 1
                    End If
                Next

                ' The count sits between two translated text parts and is tagged with number 551.
                msg_tmp = New StatusMonitor.Message(Galnelio.Language.getTranslation(213686), sRafterCount, Galnelio.Language.getTranslation(1120), True, 551)
                objRafterCount = New StatusMonitor.Objekt(msg_tmp, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS)

                ' The message is built even when the count is 0, but it is only queued when at
                ' least one active point exists.
                If sRafterCount > 0 Then
                    listMessages.Add(objRafterCount)
                End If
            End If

            'Keine Spannweitenpruefung fuer diese Systeme
            If TypeOf p_re.parentRoof.Data.Gestellsystem Is PVscout.Gestellsystem.EinlagigMelvaTo _
                OrElse TypeOf p_re.parentRoof.Data.Gestellsystem Is PVscout.Gestellsystem.AufstaenderungMelvaTo _
                OrElse TypeOf p_re.parentRoof.Data.Gestellsystem Is PVscout.Gestellsystem.Calnovia.Aufstaenderung _
                OrElse TypeOf p_re.parentRoof.Data.Gestellsystem Is PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem _
                OrElse TypeOf p_re.parentRoof.Data.Gestellsystem Is PVscout.Gestellsystem.MiveTro.ZweilagigesKlemmsystem _
                OrElse TypeOf p_re.parentRoof.Data.Gestellsystem Is PVscout.Gestellsystem.Welvotia.Garleren Then
                ' These systems are detected from the element's parent roof data, not from the
                ' DatenDachzeichnung checked above. They return False before the loop below, so
                ' the queued rafter-count message is never shown.
                Return False
            End If

            'Die Schienenspannweiten werden Herstelleruebergreifend geprueft
            SchienenspannweitenHerstellerUebergreifendPruefen(pruefungOk, listMessages, p_re)

            'Haken pro Quadratmeter pruefen
            If TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix Then
                ' Only the first matching branch runs, so at most one hooks-per-square-metre check
                ' is made. Systems matching no branch get only the rail-span check. Since List(Of
                ' T) is a reference type, any helper can add to the same listMessages.
                HakenProQmPruefenRALLATIX(pruefungOk, listMessages)
            ElseIf TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig _
                OrElse TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem _
                OrElse TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.FixZ Then
                HakenProQmPruefenCalnovia(pruefungOk, listMessages)
            ElseIf TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem _
                OrElse TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem Then
                HakenProQmPruefenLanvotra(pruefungOk, listMessages)
            ElseIf TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.IXRATEC.ReLayEinlagig Then
                HakenProQmPruefenIxratec(pruefungOk, listMessages)
            ElseIf TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Zenlalio.Einlagig _
                OrElse TypeOf Me.DatenDachzeichnung.Gestellsystem Is PVscout.Gestellsystem.Zenlalio.Zweilagig Then
                HakenProQmPruefenZenlalio(pruefungOk, listMessages)
            End If

            'Eurocode-Hinweis fuer IXRATEC, ausser bei Blechfalz und Kalzip
            If TryCast(p_re.parentRoof.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem.Hersteller = Hersteller.IXRATEC _
                AndAlso TryCast(p_re.parentRoof.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Dacheindeckung <> Dacheindeckung.BLECHFALZ _
                AndAlso TryCast(p_re.parentRoof.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Dacheindeckung <> Dacheindeckung.KALZIPDACH Then
                ' The hint is shown ALWAYS, unlike the rafter count (NOTALWAYS). It is added only
                ' when the base system's manufacturer is IXRATEC and the roof covering is neither
                ' of the two excluded kinds.
                Dim objEurocode As New StatusMonitor.Objekt(StatusMonitor.Message.WARNUNG_RECTEC_EUROCODE, StatusMonitor.Farbe.OK, StatusMonitor.Show.ALWAYS)
                listMessages.Add(objEurocode)
            End If

            ' Messages reach the monitor in the order they were queued: rafter count, then span
            ' and hook results, then the Eurocode hint.
            For Each msg As StatusMonitor.Objekt In listMessages
                StatusMonitor.Instanz.AddObjekt(msg)
            Next

            Return pruefungOk

        End Function
#End Region

    End Class
End Namespace
