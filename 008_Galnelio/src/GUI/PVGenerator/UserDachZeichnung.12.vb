' Keeps the status monitor's warnings for a roof drawing in step with the chosen mounting system:
' one method covers the Welvotia Garleren system and the other covers the Calnovia families. Each
' check builds an SM.Objekt (message, colour, show mode) and either adds it to the shared
' SM.Instanz or removes it. Both methods read the passed drawing data as well as control state
' such as DatenDachzeichnung, Zeichnung and StatikModulfelder. Their results therefore depend on
' those members reflecting the current layout when called.
Imports PVscout
Imports SM = Galnelio.Controls.StatusMonitor

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl

#Region " Warnungen / Statusmonitor "

    ''' <summary>
    ''' Updates the Garleren status warnings for this drawing. Every check ends in either Add or
    ''' Remove, so warnings left from an earlier call are cleared once their condition no longer
    ''' holds. p_MsgBoxAnzeigen only controls the extra message box for the structural engineer
    ''' check.
    ''' </summary>
    Private Sub WarnungenWelvotiaAusgeben(ByVal p_dz As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_MsgBoxAnzeigen As Boolean)
        ' Warnungen für Welvotia Gestellsystem
        Dim MsgWelvotiaAsymetrisch As SM.Objekt
        Dim MsgWelvotiaParamPasst As SM.Objekt
        Dim MsgWelvotiaParamPasstDach As SM.Objekt
        Dim MsgWelvotiaStatiker As SM.Objekt
        Dim MsgWelvotiaDachlatte As SM.Objekt
        Dim doppelreihig As Boolean
        Dim asym As Boolean

        ' Without a mounting system the method returns before any Add or Remove, so warnings from
        ' an earlier call stay as they were.
        If p_dz.Gestellsystem Is Nothing Then Exit Sub
        ' For any other mounting system, no Garleren warning is added or removed here.
        If Not (p_dz.BasisGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.WELVOTIA_GARLEREN) Then Exit Sub

        ' Any single asymmetric field sets the flag, and an empty StatikModulfelder leaves it
        ' False. Each element is converted to StatischesModulfeldGarleren, so the loop relies on
        ' the collection holding that type.
        asym = False
        For Each modFeld As Global.Welvotia.Modulfeld.StatischesModulfeldGarleren In StatikModulfelder
            If modFeld.Asymmetrisch Then
                asym = True
                Exit For
            End If
        Next

        ' Same scan as above, for double-row fields; only the structural engineer check below uses
        ' this flag.
        doppelreihig = False
        For Each modFeld As Global.Welvotia.Modulfeld.StatischesModulfeldGarleren In StatikModulfelder
            If modFeld.Doppelreihig Then
                doppelreihig = True
                Exit For
            End If
        Next

        'Module dürfen nicht waagrecht und senkrecht innerhalb einer Dachfläche gemischt werden.
        MsgWelvotiaAsymetrisch = New SM.Objekt(SM.Message.WELVOTIA_GARLEREN_MODULFELD_ASYMETRISCH, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
        ' Both conditions are needed: an asymmetric field without roof hook mounting removes the
        ' warning.
        If asym AndAlso CType(p_dz.BasisGestellsystem, PVscout.BaseGestellsystem.Welvotia).Dachhakenmontage Then
            SM.Instanz.AddObjekt(MsgWelvotiaAsymetrisch)
        Else
            SM.Instanz.Remove(MsgWelvotiaAsymetrisch)
        End If

#Region "Garleren parameter"

        'Parameter passen nicht zu diesem Gestell.
        MsgWelvotiaParamPasst = New SM.Objekt(SM.Message.WELVOTIA_GARLEREN_PARAMETER_PASST_NICHT_ZU_GESTELL, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
        MsgWelvotiaParamPasstDach = New SM.Objekt(SM.Message.WELVOTIA_GARLEREN_PARAMETER_PASST_NICHT_ZU_GESTELL_DACHFALSCH, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)

        ' This warning needs a mismatch and at least one placed PV module. With an empty roof and
        ' unsuitable parameters, only the DACHFALSCH message below is added.
        If Not TryCast(Me.DatenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Welvotia.Garleren).PasstZuDach(Me.Zeichnung.Dachneigung, Me.DatenDachzeichnung.Dacheindeckung, Me.Zeichnung.Lattenabstand) AndAlso Me.Zeichnung.RoofElemente.ListePVModule.Count > 0 Then
            SM.Instanz.AddObjekt(MsgWelvotiaParamPasst)
        Else
            SM.Instanz.Remove(MsgWelvotiaParamPasst)
        End If

        ' Same PasstZuDach check as above, but independent of the module count.
        If TryCast(Me.DatenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Welvotia.Garleren).PasstZuDach(Me.Zeichnung.Dachneigung, Me.DatenDachzeichnung.Dacheindeckung, Me.Zeichnung.Lattenabstand) Then
            SM.Instanz.Remove(MsgWelvotiaParamPasstDach)
        Else
            SM.Instanz.AddObjekt(MsgWelvotiaParamPasstDach)
        End If
#End Region

        ' Das Layout muss von einem Statiker geprüft werden.
        MsgWelvotiaStatiker = New SM.Objekt(SM.Message.WELVOTIA_GARLEREN_LASTBERECHNUNG_DURCH_STATIKER_PRUEFEN, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
        ' For example, a project with three roof areas triggers this even without double-row
        ' fields. Two areas and no double-row field remove it.
        If ModPVscout.g_projekt.Dachflaechen.Count >= 3 OrElse doppelreihig Then
            SM.Instanz.AddObjekt(MsgWelvotiaStatiker)
            ' The message box appears only on the add path, and on every call while the condition
            ' holds and p_MsgBoxAnzeigen is True.
            If p_MsgBoxAnzeigen Then
                MessageBox.Show(Galnelio.Sprache.Sprache.getText(""), "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Else
            SM.Instanz.Remove(MsgWelvotiaStatiker)
        End If

        'Zusätzliche Dachlatte notwendig
        MsgWelvotiaDachlatte = New SM.Objekt(SM.Message.WELVOTIA_GARLEREN_ZUSAETZLICHE_DACHLATTE, SM.Farbe.OK, SM.Show.NOTALWAYS)
        ' The limit includes its boundary: a spacing of exactly 2.4 already adds the message. It
        ' uses Farbe.OK, unlike the other Garleren warnings.
        If TryCast(Me.DatenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Welvotia.Garleren).Teleskoprohrabstand >= 2.4 Then
            SM.Instanz.AddObjekt(MsgWelvotiaDachlatte)
        Else
            SM.Instanz.Remove(MsgWelvotiaDachlatte)
        End If

    End Sub

    ''' <summary>
    ''' Updates the Calnovia status warnings. Each product family has its own block, and a block
    ''' only runs for its system type.
    ''' </summary>
    Private Sub WarnungenCalnoviaAusgeben(ByVal p_dz As PVscout.Dachzeichnung.DatenDachzeichnung)
        ' The blocks below are independent checks. A system type listed in one block matches none
        ' of the others, so at most one block adds or removes anything per call.
        Dim MsgSingleFixH As SM.Objekt
        Dim MsgLongrailNurEinModulfeld As SM.Objekt
        Dim MsgLuecke As SM.Objekt
        Dim MsgModuleImRandbereich As SM.Objekt
        Dim MsgCalnoviaRahmenlose As SM.Objekt
        Dim SpaltMax As Double
        Dim MsgSchnelllast As SM.Objekt
        Dim lueckeZuGross As Boolean
        Dim moduleImRandbereich As Boolean
        Dim MsgAluGrid100NurEinModulfeld As SM.Objekt

        ' SingleFix
        If p_dz.Gestellsystem IsNot Nothing AndAlso p_dz.BasisGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
            MsgSingleFixH = New SM.Objekt(SM.Message.DACHZEICHNUNG_MODULE_MIT_SINGLEFIXH_NICHT_MOEGLICH, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
            ' Triggers for a SingleFix H variant combined with a module whose Rahmen is anything
            ' other than RAHMEN.
            If p_dz.Gestellsystem IsNot Nothing AndAlso CType(p_dz.Gestellsystem, PVscout.Gestellsystem.Calnovia.SingleFix).SingleFixArt.IstH AndAlso CType(p_dz.PVModul, Galnelio.Artikel.PVModul).Rahmen <> Galnelio.Typ.PVModulrahmen.RAHMEN Then
                SM.Instanz.AddObjekt(MsgSingleFixH)
            Else
                SM.Instanz.Remove(MsgSingleFixH)
            End If
        End If

        ' AluGrid / AluGridPlus
        If p_dz.BasisGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID OrElse
            p_dz.BasisGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS Then

            lueckeZuGross = False
            moduleImRandbereich = False
            ' Both AluGrid variants are read through the AluGrid type for the maximum gap size.
            SpaltMax = CType(p_dz.Gestellsystem, PVscout.Gestellsystem.Calnovia.AluGrid).maximaleGroesseLuecke_m

            ' The system type decides which field class the elements are converted to; the two
            ' loops are otherwise identical.
            If p_dz.BasisGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS Then
                For Each aluModulFeld As PVscout.Gestellsystem.Calnovia.StatischesModulfeldAluGridPlus In Me.StatikModulfelder
                    For Each rec As System.Drawing.RectangleF In aluModulFeld.Luecken
                        ' Once a gap is too large, the remaining gaps are still iterated but no
                        ' longer compared.
                        If Not lueckeZuGross Then
                            ' The maximum is scaled by 1000 before comparing with the gap
                            ' rectangle. A maximum of 0.3 gives a limit of 300: a gap 300 wide
                            ' passes, while one 301 wide or high sets the flag.
                            If rec.Width > SpaltMax * 1000 OrElse rec.Height > SpaltMax * 1000 Then
                                lueckeZuGross = True
                            End If
                        End If
                    Next

                    ' A field with at least one module in the edge zone sets the flag, and it
                    ' stays set for the rest of the scan.
                    If Not moduleImRandbereich AndAlso aluModulFeld.AnzahlModuleInRandbereich > 0 Then moduleImRandbereich = True
                Next
            Else
                For Each aluModulFeld As PVscout.Gestellsystem.Calnovia.StatischesModulfeldAluGrid In Me.StatikModulfelder
                    For Each rec As System.Drawing.RectangleF In aluModulFeld.Luecken
                        If Not lueckeZuGross Then
                            If rec.Width > SpaltMax * 1000 OrElse rec.Height > SpaltMax * 1000 Then
                                lueckeZuGross = True
                            End If
                        End If
                    Next

                    If Not moduleImRandbereich AndAlso aluModulFeld.AnzahlModuleInRandbereich > 0 Then moduleImRandbereich = True
                Next
            End If

            'Lücke zu groß: kein normales Layout möglich
            MsgLuecke = New SM.Objekt(SM.Message.DACHZEICHNUNG_ALUGRID_LUECKE_ZU_GROSS, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
            If lueckeZuGross Then
                SM.Instanz.AddObjekt(MsgLuecke)
            Else
                SM.Instanz.Remove(MsgLuecke)
            End If

            MsgLongrailNurEinModulfeld = New SM.Objekt(SM.Message.DACHZEICHNUNG_ALUGRID_NUR_EIN_MODULFELD, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
            ' Zero or one static module field removes the warning; two or more add it.
            If StatikModulfelder.Count > 1 Then
                SM.Instanz.AddObjekt(MsgLongrailNurEinModulfeld)
            Else
                SM.Instanz.Remove(MsgLongrailNurEinModulfeld)
            End If

            'Module im Randbereich: kein normales Layout möglich
            MsgModuleImRandbereich = New SM.Objekt(SM.Message.DACHZEICHNUNG_ALUGRID_MODULE_IM_RANDBEREICH, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
            If moduleImRandbereich Then
                SM.Instanz.AddObjekt(MsgModuleImRandbereich)
            Else
                SM.Instanz.Remove(MsgModuleImRandbereich)
            End If

            'Dachflächen nur mit gerahmten Modulen möglich
            MsgCalnoviaRahmenlose = New SM.Objekt(SM.Message.DACHZEICHNUNG_ALUGRID_RAHMENLOSE_NICHT_MOEGLICH, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
            ' Only a module with Rahmen RAHMEN clears this warning; every other frame value adds
            ' it.
            If CType(p_dz.PVModul, Galnelio.Artikel.PVModul).Rahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                SM.Instanz.Remove(MsgCalnoviaRahmenlose)
            Else
                SM.Instanz.AddObjekt(MsgCalnoviaRahmenlose)
            End If

            MsgSchnelllast = New SM.Objekt(SM.Message.USERDACHZEICHNUNG_WARNUNG_ALUGRID_SCHNELLAST_ZU_GROSS, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
            ' The boundary is allowed here: a span of exactly 2.4 removes the warning, while 2.41
            ' adds it.
            If CType(Me.DatenDachzeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Spannweite <= 2.4 Then
                SM.Instanz.Remove(MsgSchnelllast)
            Else
                SM.Instanz.AddObjekt(MsgSchnelllast)
            End If
        End If

        ' AluGrid100 / AluGrid100Plus
        If p_dz.BasisGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100 OrElse
            p_dz.BasisGestellsystem.Gestellsystemtyp = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100_PLUS Then

            ' The AluGrid100 variants only get the field-count check, using their own message.
            MsgAluGrid100NurEinModulfeld = New SM.Objekt(SM.Message.DACHZEICHNUNG_ALUGRID100_NUR_EIN_MODULFELD, SM.Farbe.NOTOK, SM.Show.NOTALWAYS)
            ' As for AluGrid, a count of 0 or 1 removes the message.
            If StatikModulfelder.Count > 1 Then
                SM.Instanz.AddObjekt(MsgAluGrid100NurEinModulfeld)
            Else
                SM.Instanz.Remove(MsgAluGrid100NurEinModulfeld)
            End If
        End If

    End Sub

#End Region

End Class
End Namespace
