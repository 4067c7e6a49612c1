' Fills the IXRATEC mounting-system control's rail and clamp lists from the chosen system type,
' the current roof and the PV module's frame type, and reads a rail span from a rail type's
' statics table. initSchienen uses the selected system and hook to decide which rail types to
' offer, then preselects the first one. initKlemmen chooses the clamp list by module frame.
' getSpannweiteSchienenTyp combines the current roof's height and module inclination with the
' project's snow and wind loads. The clamp selection handler copies the chosen clamp's article
' number into a text box.
Imports Galnelio
Imports PVscout.Gestellsystem

Partial Public Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    ''' <summary>
    ''' Rebuilds the rail list from scratch on each call, so earlier entries and the earlier
    ''' selection are discarded; the combo and its group are re-enabled before filling.
    ''' </summary>
    Private Sub initSchienen()
        ' Zeige mögliche oder bereits zugeordnete Trägerschienen an
        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        datenDachzeichnung = ModPVscout.getAktuellesDach()
        comboSchienen.Items.Clear()
        comboSchienen.Enabled = True
        grpSchienen.Enabled = True
        ' Select Case True runs the first case whose comparison holds; a system type that matches
        ' no case leaves the rail list empty but enabled.
        Select Case True
            Case CType(comboGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_RELAY_EINLAGIG
                comboSchienen.Items.Add(IXRATEC.Typ.Schienentyp.getSchienentyp(""))
                comboSchienen.Items.Add(IXRATEC.Typ.Schienentyp.getSchienentyp(""))
                ' The extra rail type is offered only on roofs that are neither Kalzip nor
                ' Blechfalz, and only when a hook is selected that carries an article number.
                If datenDachzeichnung.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.KALZIPDACH AndAlso datenDachzeichnung.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.BLECHFALZ Then
                    If comboDachhaken.SelectedItem IsNot Nothing AndAlso CType(comboDachhaken.SelectedItem, IXRATEC.Artikel.Haken) IsNot Nothing AndAlso String.Compare(CType(comboDachhaken.SelectedItem, IXRATEC.Artikel.Haken).getArtikelNummer, "") <> 0 Then
                        comboSchienen.Items.Add(IXRATEC.Typ.Schienentyp.getSchienentyp(""))
                    End If
                End If
                comboSchienen.Items.Add(IXRATEC.Typ.Schienentyp.getSchienentyp(""))
                ' Clear resets SelectedIndex to -1, so after refilling, the first added rail type
                ' becomes the default selection.
                If comboSchienen.Items.Count > 0 AndAlso -1 = comboSchienen.SelectedIndex Then
                    comboSchienen.SelectedIndex = 0
                End If
            Case CType(comboGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_REDUCE_EINLAGIG_TRAPEZ
                comboSchienen.Items.Add(IXRATEC.Typ.Schienentyp.getSchienentyp(""))
                If comboSchienen.Items.Count > 0 AndAlso -1 = comboSchienen.SelectedIndex Then
                    comboSchienen.SelectedIndex = 0
                End If
            Case CType(comboGestellsystem.SelectedItem, Gestellsystemtyp) = GestellsystemManager.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ
                comboSchienen.Items.Add(IXRATEC.Typ.Schienentyp.getSchienentyp(""))
                If comboSchienen.Items.Count > 0 AndAlso -1 = comboSchienen.SelectedIndex Then
                    comboSchienen.SelectedIndex = 0
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the clamp list with the clamp systems that suit the module's frame; any previous
    ''' clamp selection is lost.
    ''' </summary>
    Private Sub initKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul)

        ' ################ Klemmtyp ########################

        comboModulKlemmen.Items.Clear()
        Select Case True
            ' With no module, or when the module's frame type is unknown or missing, every clamp
            ' system is offered.
            Case p_PVModul Is Nothing, Galnelio.Typ.PVModulrahmen.UNBEKANNT = p_PVModul.ModulRahmen, p_PVModul.ModulRahmen Is Nothing
                Dim klemmtyp As IXRATEC.Typ.Klemmsystem
                For Each klemmtyp In IXRATEC.Typ.Klemmsystem.getKlemmsysteme
                    comboModulKlemmen.Items.Add(klemmtyp)
                Next
            ' Framed modules get only the clamp systems meant for frames.
            Case Galnelio.Typ.PVModulrahmen.RAHMEN = p_PVModul.ModulRahmen
                Dim klemmtyp As IXRATEC.Typ.Klemmsystem
                For Each klemmtyp In IXRATEC.Typ.Klemmsystem.getKlemmsystemeRahmen
                    comboModulKlemmen.Items.Add(klemmtyp)
                Next
            ' Frameless modules get only the frameless clamp systems; a frame value that matches
            ' none of the cases leaves the clamp list empty.
            Case p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS, p_PVModul.ModulRahmen.ToString = ""
                Dim klemmtyp As IXRATEC.Typ.Klemmsystem
                For Each klemmtyp In IXRATEC.Typ.Klemmsystem.getKlemmsystemeRahmenlos
                    comboModulKlemmen.Items.Add(klemmtyp)
                Next
        End Select

    End Sub

    Private Sub initSchrauben()
    End Sub

    ''' <summary>
    ''' Returns 0 when no rail type or no statics table is given, before any loads are fetched, so 0
    ''' stands for no span available.
    ''' </summary>
    Private Function getSpannweiteSchienenTyp(ByVal p_schienenTyp As IXRATEC.Typ.Schienentyp)
        ' Dachebene die über bleibende oder wegnehmen von Schienen entscheiden
        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        datenDachzeichnung = ModPVscout.getAktuellesDach()

        ' Standort auf Bereich prüfen um Schneelast und Winddruck zu prüfen (zu niedrig lastklasse)
        ' Windlast und Schnelast aus Standort holen, ggf. später aus Ballast holen
        Dim lasten As Tuple(Of Decimal, Decimal)
        Dim windlast_kN_pro_m2 As Decimal
        Dim schneelast_kN_pro_m2 As Decimal
        Dim dachhoehe_m As Double
        Dim modulNeigung_Grad As Double
        If p_schienenTyp Is Nothing OrElse p_schienenTyp.StatikWerteTabelle Is Nothing Then
            Return 0
        End If
        ' Item1 of the tuple is used as wind load and Item2 as snow load, both in kN per m².
        lasten = Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(g_projekt, datenDachzeichnung)
        schneelast_kN_pro_m2 = lasten.Item2
        windlast_kN_pro_m2 = lasten.Item1
        ' Dachhöhe und Modulneigung holen
        dachhoehe_m = datenDachzeichnung.getDachhoehe_m
        modulNeigung_Grad = datenDachzeichnung.getModulNeigung_grad(False)
        ' The table is looked up by inclination, roof height, wind load and snow load, in that
        ' order; the result is divided by 100, so a table value of 150 returns 1.5.
        Return p_schienenTyp.StatikWerteTabelle.getTabellenwert(modulNeigung_Grad, dachhoehe_m, windlast_kN_pro_m2, schneelast_kN_pro_m2) / 100
    End Function

    Private Sub comboModulKlemmen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' With no selection there is nothing to show, so the text box keeps its current state.
        If -1 = comboModulKlemmen.SelectedIndex Then
            Return
        End If
        ' The article number is shown only while the combo is enabled; a disabled combo hides the
        ' text box.
        If comboModulKlemmen.Enabled Then
            Try
                ' Items that are not clamp systems are ignored and leave the text box unchanged.
                If TypeOf comboModulKlemmen.SelectedItem Is IXRATEC.Typ.Klemmsystem Then
                    Dim auswahlKlemme As IXRATEC.Typ.Klemmsystem = DirectCast(comboModulKlemmen.SelectedItem, IXRATEC.Typ.Klemmsystem)
                    txtAuswahlKlemmeGeklemmt.Visible = True
                    txtAuswahlKlemmeGeklemmt.Text = CStr(auswahlKlemme.getArtikelNummer)
                End If
            Catch ex As Exception
                MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                ' Any error while showing the article number hides the text box.
                txtAuswahlKlemmeGeklemmt.Visible = False
            End Try
        Else
            txtAuswahlKlemmeGeklemmt.Visible = False
        End If
    End Sub

End Class
