Partial Public Class UserGestellsystemLanvotra

    ''' <summary>
    ''' Holzschrauben-Auswahl wie setHolzSchraubenSichtbarUndOderAktiv() (.3), mit der Eindeckung und der
    ''' Kennung isDiv, die comboGestellsystemTyp_SelectedIndexChanged schon bestimmt hat (True nur beim Plan-System).
    ''' </summary>
    Private Sub setHolzSchraubenSichtbarUndOderAktiv(ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_isDiv As Boolean)
        If p_Eindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
            cbHolzschraube.Enabled = False
            cbHolzschraube.Checked = True
            cbHolzschraube.Visible = p_isDiv
            comboHolzschraube.Visible = p_isDiv
        ElseIf p_Eindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ OrElse p_Eindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH OrElse p_Eindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT OrElse p_Eindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then
            cbHolzschraube.Visible = False
            cbHolzschraube.Checked = False
            comboHolzschraube.Visible = False
        Else
            cbHolzschraube.Visible = True
            cbHolzschraube.Enabled = True
            comboHolzschraube.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Schaltet die Hakenauswahl: auf dem Flachdach gibt es keine Haken (wie GestellsystemAufGUISchreiben in .2
    ''' die Haken-Auswahl schaltet).
    ''' </summary>
    Private Sub toggleDachhaken()
        Dim istFlachdach As Boolean = TypeOf Me.ParentForm Is FrmGestellsystem AndAlso DirectCast(Me.ParentForm, FrmGestellsystem).Dachart = Galnelio.Typ.Dachart.FLACHDACH
        comboDachhaken.Enabled = Not istFlachdach
    End Sub

    ''' <summary>
    ''' Prüft den gewählten Haken gegen die Eindeckung des Dachs: ein Haken, der geeignete Eindeckungen nennt und
    ''' diese nicht, bleibt nicht gewählt (setHolzSchraubenSichtbarUndOderAktiv behandelt danach "kein Haken").
    ''' </summary>
    Private Sub controlDachhaken()
        Dim haken As Lanvotra.Artikel.Haken = TryCast(comboDachhaken.SelectedItem, Lanvotra.Artikel.Haken)
        If haken Is Nothing OrElse haken.GeeigneteDacheindeckungstypen Is Nothing OrElse haken.GeeigneteDacheindeckungstypen.Count = 0 Then Exit Sub
        If Not haken.GeeigneteDacheindeckungstypen.Contains(ModPVscout.getAktuellesDach().Dacheindeckung) Then
            comboDachhaken.SelectedIndex = -1
        End If
    End Sub

End Class
