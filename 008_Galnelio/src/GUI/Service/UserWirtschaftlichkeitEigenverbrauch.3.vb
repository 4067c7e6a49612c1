' Moves self-consumption economics settings between a project model and the form's controls, and
' resizes the control when direct consumption is switched. SchreibeWerte fills the controls from a
' project, and LeseWerte builds a new Eigenstromnutzung from them. The grid purchase cost is
' scaled by 100 between model and text box. The checkbox handler switches between the full size
' m_Groesse and the collapsed height m_Klein, and Groessenunterschied gives the height difference.
' SetErtragreduziertEigenschaften and DeaktiviereEigenverbrauch force and lock the checkbox.
Imports Galnelio.Controls
Imports Galnelio.Sprache
Imports Galnelio.Typ

Namespace GUI.Service
    Partial Public Class UserWirtschaftlichkeitEigenverbrauch
        Inherits System.Windows.Forms.UserControl
        Implements IControlMultiLanguage

        Public Sub SchreibeWerte(p_Projekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            chkDirektverbrauch.Checked = p_Projekt.WirtEigenstromnutzung.Direktverbrauch
            ' The year combo is filled from the commissioning year and usage period before the
            ' stored year is looked up in its items.
            SetzeComboStartJahr(p_Projekt.WirtProjektdaten.InbetriebnahmeJahr, p_Projekt.WirtProjektdaten.Nutzungsdauer)
            ' The stored start year is selected when it lies in that range.
            If comboDirektverbrauchStartJahr.Items.Contains(p_Projekt.WirtEigenstromnutzung.DirektverbrauchJahr) Then comboDirektverbrauchStartJahr.SelectedItem = p_Projekt.WirtEigenstromnutzung.DirektverbrauchJahr
            If p_Projekt.WirtEigenstromnutzung.Personenidentitaet = Galnelio.Wirtschaftlichkeit.Konverter.Typ.JaNeinTyp.Ja Then
                SetzeComboPersonenidentitaet(True)
            Else
                SetzeComboPersonenidentitaet(False)
            End If
            txtEinmaligeKosten.Text = CStr(p_Projekt.WirtEigenstromnutzung.EinmaligeKosten)
            txtRegelmaessigeKosten.Text = CStr(p_Projekt.WirtEigenstromnutzung.RegelmaessigeKosten)
            ' The model holds this cost at 1/100 of the displayed figure, so 0.28 is shown as 28,
            ' and LeseWerte divides it back.
            txtKostenNetzbezugsstrom.Text = CStr(p_Projekt.WirtEigenstromnutzung.KostenNetzbezugsstrom * 100D)
            nudDirektverbrauchsquote.Value = p_Projekt.WirtEigenstromnutzung.DirektverbrauchsQuote
            txtEEGUmlage.Text = CStr(p_Projekt.WirtEigenstromnutzung.EEGUmlage_CtProkWh)
            nudPreissteigerungNetzbezugsstrom.Value = p_Projekt.WirtEigenstromnutzung.PreissteigerungNetzbezugsstrom
        End Sub

        Public Function LeseWerte() As Galnelio.Wirtschaftlichkeit.Konverter.Eigenstromnutzung
            Dim e = New Galnelio.Wirtschaftlichkeit.Konverter.Eigenstromnutzung
            e.Direktverbrauch = chkDirektverbrauch.Checked
            ' If no year is selected, CInt of Nothing yields 0.
            e.DirektverbrauchJahr = CInt(comboDirektverbrauchStartJahr.SelectedItem)
            ' When direct consumption is off, the quota is stored as 0 whatever the spinner shows.
            e.DirektverbrauchsQuote = CDec(IIf(e.Direktverbrauch, nudDirektverbrauchsquote.Value, 0))
            e.EinmaligeKosten = ToDecimal(txtEinmaligeKosten.Text)
            e.RegelmaessigeKosten = ToDecimal(txtRegelmaessigeKosten.Text)
            e.KostenNetzbezugsstrom = ToDecimal(txtKostenNetzbezugsstrom.Text) / 100D
            e.PreissteigerungNetzbezugsstrom = nudPreissteigerungNetzbezugsstrom.Value
            ' Any selection other than JA is stored as Nein.
            If CType(comboPersonenidentitaet.SelectedItem, Galnelio.Typ.Base) = Entscheidung.JA Then
                e.Personenidentitaet = Galnelio.Wirtschaftlichkeit.Konverter.Typ.JaNeinTyp.Ja
            Else
                e.Personenidentitaet = Galnelio.Wirtschaftlichkeit.Konverter.Typ.JaNeinTyp.Nein
            End If
            e.EEGUmlage_CtProkWh = ToDecimal(txtEEGUmlage.Text)
            Return e
        End Function

        ''' <summary>
        ''' A text that does not parse with the current culture, such as "abc", gives 0 instead of
        ''' an error.
        ''' </summary>
        Private Shared Function ToDecimal(p_String As Object) As Decimal
            Dim value = New Decimal()
            Decimal.TryParse(p_String, value)
            Return value
        End Function

        Private Sub chkDirektverbrauch_CheckedChanged(sender As Object, e As EventArgs)
            If chkDirektverbrauch.Checked Then
                ' Unchecking collapses the control to height m_Klein and keeps its width. The
                ' event is raised after resizing, so listeners already see the new size.
                Me.Size = m_Groesse
            Else
                Me.Size = New Size(m_Groesse.Width, m_Klein)
            End If

            RaiseEvent Direktverbrauch_CheckedChanged(sender, e)
        End Sub

        Public ReadOnly Property Direktverbrauch As Boolean
            Get
                Return chkDirektverbrauch.Checked
            End Get
        End Property

        Public ReadOnly Property Groessenunterschied As Integer
            Get
                ' For example, a full height of 300 and m_Klein of 120 give 180.
                Return m_Groesse.Height - m_Klein
            End Get
        End Property

        Private Sub lblHeadline_Click(sender As Object, e As EventArgs)
            ' Clicking the headline toggles only while the checkbox is enabled, so a lock set
            ' elsewhere is not bypassed.
            If Not chkDirektverbrauch.Enabled Then Return
            chkDirektverbrauch.Checked = Not chkDirektverbrauch.Checked
        End Sub

        Public Sub SetErtragreduziertEigenschaften(p_Reduziert As Boolean, p_Reduziereung As Double)
            ' A reduced yield forces the box on and locks it. Otherwise the current check state is
            ' kept and the box is re-enabled.
            chkDirektverbrauch.Checked = p_Reduziert OrElse chkDirektverbrauch.Checked
            chkDirektverbrauch.Enabled = Not p_Reduziert

            ' Minimum is raised before Value is set, so the quota cannot be set below the
            ' reduction, and NumericUpDown does not reject a new value under the old minimum.
            nudDirektverbrauchsquote.Minimum = CDec(p_Reduziereung)
            nudDirektverbrauchsquote.Value = CDec(p_Reduziereung)
        End Sub

        Public Sub DeaktiviereEigenverbrauch(p_Aktiv As Boolean)
            ' The check state and the enabled state both follow p_Aktiv, so False unchecks the box
            ' and locks it.
            chkDirektverbrauch.Checked = p_Aktiv
            chkDirektverbrauch.Enabled = p_Aktiv
        End Sub

        Private Sub buQuicktipNetzbezugsstrom_Click(sender As Object, e As EventArgs)
            Dim m_Status As StatusMonitor.Objekt = Nothing

            ' Three localized text lines are written before the price-increase info status is
            ' shown.
            SetStatusZeile(Sprachmodul.GetText(506))
            SetStatusZeile(Sprachmodul.GetText(507))
            SetStatusZeile(Sprachmodul.GetText(508))

            m_Status = New StatusMonitor.Objekt(StatusMonitor.Message.TOOLTIP_WS_PREISSTEIGERUNG_INFO, StatusMonitor.Farbe.STANDARD, StatusMonitor.Show.NOTALWAYS)
            SetStatus(m_Status)
        End Sub

    End Class
End Namespace
