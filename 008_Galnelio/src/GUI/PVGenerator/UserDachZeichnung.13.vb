' Refreshes status-monitor warnings for the roof drawing, tests whether short-side clamping needs
' a warning, and reads the rack's rail orientation and calculation mode. Each warning routine
' takes a DatenDachzeichnung, builds an Objekt for a message with a colour and NOTALWAYS display,
' and passes it to getFromMainFrame.zeigeWarning or entferneWarning depending on a check. Because
' most checks also remove their message when they pass, calling the routines again after the
' drawing changes updates the warnings. The Obrotor routine also reads the module list of
' Me.Zeichnung and the global project ModPVscout.g_projekt.
Option Explicit On
Option Strict On

Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Obrotor
Imports PVscout.Gestellsystem.Lanvotra

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl

#Region "Warnungen Obrotor"
    ''' <summary>
    ''' Warnung intern
    ''' </summary>
    Private Sub WarnungenIxraTecAusgeben(ByVal p_dz As DatenDachzeichnung)
        ' Holds the one warning shared by the five IxraTec types listed below.
        Dim v_statusmonitorIxraTec As Objekt

        ' With no rack set, nothing is shown or removed, so a warning from an earlier call stays
        ' as it was.
        If Not p_dz.Gestell Is Nothing Then
            ' The type is looked up again for each comparison. A type outside these five leaves
            ' the warning untouched instead of removing it.
            If GestellsystemManager.getGestellsystemTyp(p_dz.BaseGestellsystem) = GestellsystemManager.IXRATEC_REDUCE_EINLAGIG_TRAPEZ OrElse
                GestellsystemManager.getGestellsystemTyp(p_dz.BaseGestellsystem) = GestellsystemManager.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ OrElse
                GestellsystemManager.getGestellsystemTyp(p_dz.BaseGestellsystem) = GestellsystemManager.IXRATEC_REJECTBA_AUFSTAENDERUNG OrElse
                GestellsystemManager.getGestellsystemTyp(p_dz.BaseGestellsystem) = GestellsystemManager.IXRATEC_RELAY_EINLAGIG OrElse
                GestellsystemManager.getGestellsystemTyp(p_dz.BaseGestellsystem) = GestellsystemManager.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST Then

                v_statusmonitorIxraTec = New Objekt(Message.WARNUNG_IXRATEC_KEINESTATIK_BERECHNUNG_MOEGLICH,
                                                   Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                ' A standing-seam (BLECHFALZ) or Kalzip covering shows the warning. Any other
                ' covering removes it.
                If p_dz.Dacheindeckung = Dacheindeckung.BLECHFALZ Or
                    p_dz.Dacheindeckung = Dacheindeckung.KALZIPDACH Then
                    getFromMainFrame.zeigeWarning(v_statusmonitorIxraTec)
                Else
                    getFromMainFrame.entferneWarning(v_statusmonitorIxraTec)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' On a Obrotor flat roof this sums ballast and free area and checks pitch and module
    ''' approval. On any other Obrotor roof it checks the pitch, rail and fastener proofs. The
    ''' frame approval at the end runs for every system.
    ''' </summary>
    Private Sub WarnungenObrotorAusgeben(ByVal p_dz As DatenDachzeichnung)
        'Warnung Obrotor
        Dim v_summeAuflast As Double
        ' Each module's free area is rounded before it is added, and the total is rounded once
        ' more after the loop.
        Dim v_summeFreiflaeche As Double
        Dim v_modul As PVModul
        Dim snowWarning As Boolean
        Dim v_summeAuflastObrotor As Objekt
        Dim v_warnmessageDachneigung As Objekt
        Dim v_warnmessageNachweisNeigung As Objekt
        Dim v_warnmessageNachweisBefestiger As Objekt
        Dim v_warnmessageNachweisSchiene As Objekt

        ' TypeOf on Nothing gives False, so with no rack neither branch runs and only the frame
        ' approval at the end is checked.
        If Not p_dz.Gestell Is Nothing AndAlso
            TypeOf (p_dz.Gestell) Is BasisGestellObrotor AndAlso
            p_dz.Dachart = Dachart.FLACHDACH Then

            v_summeFreiflaeche = 0
            v_summeAuflast = 0
            ' The cast expects Zeichnung.RoofElemente to be a RoofElemente. Modules without an
            ' Auflast add nothing to either sum.
            For Each v_modul In CType(Me.Zeichnung.RoofElemente, RoofElemente).ListePVModule
                If Not v_modul.Auflast Is Nothing Then
                    v_summeFreiflaeche += Math.Round(v_modul.Auflast.Freiflaeche)
                    ' Only positive side loads count, and each is rounded first. For example, top
                    ' 12.4, bottom 7.6 and left -3 give 12 + 8 = 20.
                    If v_modul.Auflast.AuflastOben > 0 Then
                        v_summeAuflast += Math.Round(v_modul.Auflast.AuflastOben)
                    End If
                    If v_modul.Auflast.AuflastUnten > 0 Then
                        v_summeAuflast += Math.Round(v_modul.Auflast.AuflastUnten)
                    End If
                    If v_modul.Auflast.AuflastLinks > 0 Then
                        v_summeAuflast += Math.Round(v_modul.Auflast.AuflastLinks)
                    End If
                    If v_modul.Auflast.AuflastRechts > 0 Then
                        v_summeAuflast += Math.Round(v_modul.Auflast.AuflastRechts)
                    End If
                End If
            Next
            v_summeFreiflaeche = Math.Round(v_summeFreiflaeche)

            ' The load-and-area text is used when the system has a maximum load and the summed
            ' load is positive. Otherwise the area-only text is used if the area is positive. If
            ' neither holds, no message is shown or removed.
            If TryCast(p_dz.BaseGestellsystem, PVscout.BaseGestellsystem.Obrotor).MaxAuflast > 0 AndAlso v_summeAuflast > 0 Then
                getFromMainFrame.zeigeWarning(New Objekt(String.Format(getText(""), v_summeAuflast, v_summeFreiflaeche),
                                                         Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
            ElseIf v_summeFreiflaeche > 0 Then
                getFromMainFrame.zeigeWarning(New Objekt(getText("") & "" & CStr(v_summeFreiflaeche) & "",
                                                         Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
            End If

            ' An exception in any check below is caught and ignored, so the checks after the
            ' failing one in this block are skipped for this call.
            Try
                Dim v_warnmessageNeigung As New Objekt(Message.WARNUNG_OBROTOR_DACHNEIGUNG, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                ' The roof-type test repeats the outer condition, so only the tilt decides here. A
                ' tilt from -5 to 5 inclusive removes the warning: 5 removes it, while 5.1 or -5.1
                ' shows it.
                If p_dz.Dachart = Dachart.FLACHDACH AndAlso
                    (getMaxNeigung(p_dz) > 5 OrElse getMaxNeigung(p_dz) < -5) Then
                    getFromMainFrame.zeigeWarning(v_warnmessageNeigung)
                Else
                    getFromMainFrame.entferneWarning(v_warnmessageNeigung)
                End If

                ' The thickness and dimension messages are shared objects on PVModulzulassung, so
                ' the same instance is shown or removed.
                If Global.Obrotor.Modul.PVModulzulassung.ist_PVModul_Zugelassen_Dicke(p_dz) Then
                    getFromMainFrame.entferneWarning(Global.Obrotor.Modul.PVModulzulassung.moduldicke_msg)
                Else
                    getFromMainFrame.zeigeWarning(Global.Obrotor.Modul.PVModulzulassung.moduldicke_msg)
                End If

                If Global.Obrotor.Modul.PVModulzulassung.ist_PVModul_Zugelassen_Abmessung(p_dz) Then
                    getFromMainFrame.entferneWarning(Global.Obrotor.Modul.PVModulzulassung.modulabmessungen_msg)
                Else
                    getFromMainFrame.zeigeWarning(Global.Obrotor.Modul.PVModulzulassung.modulabmessungen_msg)
                End If

                v_summeAuflastObrotor = New Objekt(Message.WARNUNG_OBROTOR_MAXIMALBELLASTUNGMODULUEBERSCHRITTEN, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                snowWarning = False
                If snowWarning Then
                    getFromMainFrame.zeigeWarning(v_summeAuflastObrotor)
                Else
                    getFromMainFrame.entferneWarning(v_summeAuflastObrotor)
                End If
            Catch ex As Exception
            End Try

        ElseIf TypeOf (p_dz.Gestell) Is BasisGestellObrotor AndAlso
            p_dz.Dachart <> Dachart.FLACHDACH Then

            ' This proof message uses the OK colour. It is removed at a maximum tilt of 5 or more
            ' and shown below 5, unlike the symmetric ±5 band on flat roofs.
            v_warnmessageNachweisNeigung = New Objekt(Message.WARNUNG_OBROTOR_NACHWEIS_NEIGUNG, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            If getMaxNeigung(p_dz) >= 5 Then
                getFromMainFrame.entferneWarning(v_warnmessageNachweisNeigung)
            Else
                getFromMainFrame.zeigeWarning(v_warnmessageNachweisNeigung)
            End If

            'Nachweis Schiene
            v_warnmessageNachweisSchiene = New Objekt(Message.WARNUNG_OBROTOR_NACHWEIS_SCHIENE, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' The rail proof comes from the global project instead of from this control.
            If ModPVscout.g_projekt.SchieneNachgewiesen(p_dz) Then
                getFromMainFrame.entferneWarning(v_warnmessageNachweisSchiene)
            Else
                getFromMainFrame.zeigeWarning(v_warnmessageNachweisSchiene)
            End If

            v_warnmessageNachweisBefestiger = New Objekt(Message.WARNUNG_OBROTOR_NACHWEIS_BEFESTIGER, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            If BefestigerNachgewiesen(p_dz) Then
                getFromMainFrame.entferneWarning(v_warnmessageNachweisBefestiger)
            Else
                getFromMainFrame.zeigeWarning(v_warnmessageNachweisBefestiger)
            End If

            v_warnmessageDachneigung = New Objekt(Message.WARNUNG_OBROTOR_DACHNEIGUNG, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' The tilt warning applies only to these two rack subtypes. Every other Obrotor rack
            ' on a pitched roof removes it, whatever the tilt.
            If (TypeOf (p_dz.Gestell) Is Mach1SuedAufstaenderung OrElse
                TypeOf (p_dz.Gestell) Is Mach1FastWestAufstaenderungOstWest) AndAlso
                (getMaxNeigung(p_dz) > 5 OrElse getMaxNeigung(p_dz) < -5) Then
                getFromMainFrame.zeigeWarning(v_warnmessageDachneigung)
            Else
                getFromMainFrame.entferneWarning(v_warnmessageDachneigung)
            End If
        End If

        ' Runs after either branch and also for non-Obrotor racks or no rack, because it sits
        ' outside the If block.
        If Global.Obrotor.Modul.PVModulzulassung.ist_PVModul_Zugelassen(p_dz) Then
            getFromMainFrame.entferneWarning(Global.Obrotor.Modul.PVModulzulassung.modulrahmen_msg)
        Else
            getFromMainFrame.zeigeWarning(Global.Obrotor.Modul.PVModulzulassung.modulrahmen_msg)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns True when the first module's edge state and the first rail's head-in-width state
    ''' agree, meaning both are true or both are false. Only the first module and the first rail are
    ''' examined. Either list being Nothing gives False, but r itself must not be Nothing once dz
    ''' and its rack are set.
    ''' </summary>
    Private Function warnung_erforderlich_wenn_an_der_kurzen_Seite_geklemmt(ByVal dz As DatenDachzeichnung, ByVal r As RoofElemente) As Boolean
        If Not dz Is Nothing AndAlso Not dz.Gestell Is Nothing AndAlso dz.Gestell.KlemmungKurzeSeite AndAlso
            Not r.ListePVModule Is Nothing AndAlso r.ListePVModule.Count > 1 AndAlso
            Not r.ListeSchienen Is Nothing AndAlso r.ListeSchienen.Count > 1 Then

            ' For example, a module at the edge with the rail head in the width gives True, while
            ' a module at the edge with the head outside gives False.
            If PVModuleAmRand(r.ListePVModule(0)) AndAlso Me.schienenkopf_liegt_in_der_Breite(r.ListeSchienen(0)) Then
                Return True
            ElseIf Not PVModuleAmRand(r.ListePVModule(0)) AndAlso Not Me.schienenkopf_liegt_in_der_Breite(r.ListeSchienen(0)) Then
                Return True
            Else
                Return False
            End If
        ElseIf Not dz Is Nothing AndAlso Not dz.Gestell Is Nothing AndAlso
            TypeOf (dz.Gestell) Is PlanKlemmsystem AndAlso
            Not r.ListePVModule Is Nothing AndAlso r.ListePVModule.Count > 1 AndAlso
            Not r.ListeSchienen Is Nothing AndAlso r.ListeSchienen.Count > 1 Then

            ' Repeats the same agreement test for a PlanKlemmsystem whose rack does not set
            ' KlemmungKurzeSeite, since the first branch already took racks with that flag.
            If PVModuleAmRand(r.ListePVModule(0)) AndAlso Me.schienenkopf_liegt_in_der_Breite(r.ListeSchienen(0)) Then
                Return True
            ElseIf Not PVModuleAmRand(r.ListePVModule(0)) AndAlso Not Me.schienenkopf_liegt_in_der_Breite(r.ListeSchienen(0)) Then
                Return True
            Else
                Return False
            End If
        End If
        ' Also reached when there are zero or one modules or rails, or when dz or its rack is
        ' Nothing.
        Return False
    End Function

    ''' <summary>
    ''' Counts as upright only when the vertical module spacing strictly exceeds the standard
    ''' dimension. For example, 40 against 40 gives False.
    ''' </summary>
    Private Function ist_Schiene_hochkant(ByVal rail As Rail) As Boolean
        Return rail.Modulabstand_Vertikal > rail.Standarddimension
    End Function

    ''' <summary>
    ''' The mode is read from the type object that GestellsystemManager finds for the base rack
    ''' system.
    ''' </summary>
    Private Function getBerechnungsmodus(p_dz As DatenDachzeichnung) As BerechnungsModus
        Return GestellsystemManager.getGestellsystemTyp(p_dz.BaseGestellsystem).BerechnungsModus
    End Function

#Region "Gestell"
    Private Sub setzeGestellVelterex()
    End Sub
#End Region

End Class
End Namespace
