Imports PVscout.Sprache

''' <summary>
''' Die Form FrmFilterAnlegen stellt Formulareinheiten
''' bereit, um sie fuer die Hauptanwendung nutzen zu
''' koennen. Mit diesem Formular wird das Anlegen neuer Filter
''' realisiert.
'''
''' Der Benutzer kann bestimmte Operationen mit einem
''' Filter ausfuehren.
''' </summary>
Public Partial Class FrmFilterAnlegen
    ''' <summary>
    ''' CTOR
    ''' Erstellt den Filtermanager
    ''' </summary>
    ''' <param name="p_arrStrings">Vorhandende Filternamen</param>
    ''' <param name="p_selectedStrings">Zuletzt ausgewählter Filtername.</param>
    Public Sub New(ByVal p_arrStrings As List(Of String), _
                   ByVal p_selectedStrings As String)
        ' Konstruktor laden.
        Me.New()

        Me.cmbFilterWaehlen.Items.Clear()
        ' Vorhandende Filter auflisten oder neuen anlegen.
        If Not p_arrStrings Is Nothing Then
            ' An empty list disables the existing-filter option, so only a new name can be
            ' entered.
            If p_arrStrings.Count > 0 Then
                ' Vorhandene Filter in die Combobox auflisten.
                Me.cmbFilterWaehlen.Items.AddRange(p_arrStrings.ToArray())
                ' Vorhandenen Filter anlegen.
                Me.radioVorhandenerFilter.Enabled = True
            Else
                ' Keinen Filter vorhanden, nur neuen anlegen.
                Me.radioVorhandenerFilter.Enabled = False
            End If
        Else
            ' Keinen Filter vorhanden, nur neuen anlegen.
            Me.radioVorhandenerFilter.Enabled = False
        End If
        ' Neuen Filter anlegen.
        Me.radioNeuerFilter.Checked = True
        ' Filter, der zuletzt ausgewählt war hinzufügen.
        Dim index As Int32 = _
            Me.cmbFilterWaehlen.Items.IndexOf(p_selectedStrings)
        ' IndexOf returns -1 when no filter was last selected or the name is not listed. Because
        ' the combo box is sorted, index 0 is then the alphabetically first name. With an empty
        ' list nothing is selected.
        If index = -1 Then
            ' Kein vorhandener Filter ist der Letzte gewesen,
            ' deswegen den ersten selektieren.
            If (Me.cmbFilterWaehlen.Items.Count > 0) Then
                Me.cmbFilterWaehlen.SelectedIndex = 0
            End If
        Else
            ' Das letzte Selektierte
            ' selektieren.
            Me.cmbFilterWaehlen.SelectedIndex = index
        End If
    End Sub

    Private Sub buFrmBaseOk_Click(ByVal sender As Object, _
                                  ByVal e As EventArgs) _
                                  Handles buFrmBaseOk.Click
        ' Kontrolle des Buttons einer Basis
        ' Formulareinheit.
        If (Me.cmbFilterWaehlen.Items.Contains(Me.txtNeuerFilterName.Text)) Then
            ' Any typed name that already appears in the list asks for confirmation, whichever
            ' radio button is checked. The comparison is an exact, case-sensitive string match.
            If Not (ModMsgBox.MsgBox(Sprache.getText("sollfilterueberschriebenwerden"), _
                                     MsgBoxStyle.YesNo, _
                                     Sprache.getText("achtung"), 0UI, 0US, 0) = MsgBoxResult.Yes) Then
                ' Answering No leaves the dialog open with DialogResult unchanged, so the user can
                ' enter another name.
                Exit Sub
            End If
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.OK
        End If
        Me.Close()
    End Sub

    Private Sub buFrmBaseClose_Click(ByVal sender As Object, _
                                     ByVal e As EventArgs) Handles buFrmBaseClose.Click
        ' Kontrolle des Buttons einer Basis Formulareinheit.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Exactly one input stays enabled: the name box for a new filter, the combo box for an
    ''' existing one.
    ''' </summary>
    Private Sub setEnableDisable()
        ' Aktivieren bzw. Deaktivieren der Steuerelemente.
        Me.labFilterNameWaehlen.Enabled = Not Me.radioNeuerFilter.Checked
        Me.cmbFilterWaehlen.Enabled = Not Me.radioNeuerFilter.Checked
        Me.txtNeuerFilterName.Enabled = Me.radioNeuerFilter.Checked
    End Sub
    ''' <summary>
    ''' Switching options raises this handler and the one below, and both give the same result.
    ''' </summary>
    Private Sub radioVorhandenerFilter_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles radioVorhandenerFilter.CheckedChanged
        setEnableDisable()
    End Sub

    Private Sub radioNeuerFilter_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles radioNeuerFilter.CheckedChanged
        setEnableDisable()
    End Sub
End Class
