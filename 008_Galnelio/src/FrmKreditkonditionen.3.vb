' Moves credit conditions between a list of Kreditkondition objects and the form's controls.
' schreibeWerteAufGui loads the list if needed, makes sure it has at least one entry, and copies
' the entry at m_SelectedConditionIndex into the combos, checkboxes and numeric fields.
' SaveKreditKonditionen copies the controls back into that same entry and rebuilds its variants
' from the rows in m_VariantenControls. CheckKonditionen validates the inputs and reports the
' first failure in a message box. When loading and saving, combo indexes are mapped to values, and
' these mappings depend on the item order the InitCombo methods set up.
#Region "Imports"

Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition
Imports Galnelio.Wirtschaftlichkeit.Konverter.Typ
Imports Galnelio.Controls

#End Region ' Imports

Partial Public Class FrmKreditkonditionen
    Inherits FrmBase

#Region "Felder"

#End Region ' Felder

#Region "Öffentliche Methoden"

    ''' <summary>
    ''' Schreibt die Werte der ausgewählten Kreditkondition auf die Gui.
    ''' </summary>
    ''' <param name="obj"></param>
    Public Sub schreibeWerteAufGui(ByVal sender As System.Object, ByRef obj As Projekt)

        m_Projekt = obj

        'eventHandler stilllegen
        m_ByInit = True

        ' The list is loaded only when it is still Nothing; later calls reuse the list already
        ' held in m_listeKonditionen.
        If m_listeKonditionen Is Nothing Then LadeKreditKonditionen()

        ' An empty list gets one default entry, so the indexed reads below find an element at
        ' position 0.
        If m_listeKonditionen.Count <= 0 Then
            'neue Kreditkondition anhängen
            m_listeKonditionen.Add(New Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition())
        End If

        'Kreditkonditionenliste anzeigen
        InitComboKonditionen()

        ' InitComboKonditionen has just selected index 0, and this line restores the remembered
        ' selection. Combo items are added in list order, so this same index also picks the entry
        ' of m_listeKonditionen read below.
        Me.cboKonditionen.SelectedIndex = m_SelectedConditionIndex

        tbBindungsdauer.Value = m_listeKonditionen(m_SelectedConditionIndex).Bindungsdauer

        'annuitätsdarlehen
        If m_listeKonditionen(m_SelectedConditionIndex).Tilgungsart = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsart.Annuitaet Then
            ' Index 0 stands for the annuity loan in both directions: SaveKreditKonditionen maps
            ' index 0 back to Annuitaet and any other index to Rate.
            Me.cboTypKredit.SelectedIndex = 0
        Else
            Me.cboTypKredit.SelectedIndex = 1
        End If

        ' The enum's numeric value is divided by 12 and compared with fractions of a year. For
        ' example, an underlying value of 3 gives 3 / 12 = 0.25, which matches the second case and
        ' selects index 1. Values of 1, 6 and 12 select indexes 0, 2 and 3. Any other value leaves
        ' the combo's previous selection unchanged.
        Dim wertMonate As Double = CDbl(m_listeKonditionen(m_SelectedConditionIndex).Tilgungsfrequenz) / 12

        'Tilgungsfrequenz setzen
        Select Case wertMonate
            Case 1 / 12
                Me.cboTilgungsfrequenz.SelectedIndex = 0
            Case 3 / 12
                Me.cboTilgungsfrequenz.SelectedIndex = 1
            Case 0.5
                Me.cboTilgungsfrequenz.SelectedIndex = 2
            Case 1
                Me.cboTilgungsfrequenz.SelectedIndex = 3
        End Select

        'flag für tilgungstabelle
        If m_listeKonditionen(m_SelectedConditionIndex).TilgungstabelleAnzeigen Then
            CheckBoxTilgungstabelle.Checked = True
        Else
            CheckBoxTilgungstabelle.Checked = False
        End If

        nudTilgungsfreieMonate.Value = m_listeKonditionen(m_SelectedConditionIndex).TilgungsfreieMonate

        CheckBoxTilgungsFreiePeriode.Checked = m_listeKonditionen(m_SelectedConditionIndex).TilgungsfreiePeriode

        InitializeComponent1(m_Projekt)

        'eventHandler wieder aktivieren
        m_ByInit = False

    End Sub


#End Region '  Öffentliche Methoden

#Region "Combobox initialisieren"

    ''' <summary>
    ''' Combobox mit der Kreditkonditionenliste initialisieren.
    ''' </summary>
    Private Sub InitComboKonditionen()

        ' Clearing first keeps the combo in step with the list, so item i shows the Bezeichnung of
        ' list entry i and one index can address both.
        Me.cboKonditionen.Items.Clear()

        For i As Integer = 0 To m_listeKonditionen.Count - 1
            Me.cboKonditionen.Items.Add(m_listeKonditionen(i).Bezeichnung)
        Next

        'Den Index der Kreditkondition setzen, die angezeigt werden soll.
        If cboKonditionen.Items.Count > 0 Then
            ' Index 0 is only a default; schreibeWerteAufGui overrides it right afterwards with
            ' m_SelectedConditionIndex.
            Me.cboKonditionen.SelectedIndex = 0
        End If
    End Sub

#End Region 'Combobox initialisieren

#Region "Combobox 'Art des Kredits'"

    ''' <summary>
    ''' Combo 'Art des Kredits'.
    ''' </summary>
    Private Sub InitComboTilgungsart()

        ' The item order matters: schreibeWerteAufGui, SaveKreditKonditionen and CheckKonditionen
        ' all treat index 0 as the annuity loan.
        Me.cboTypKredit.Items.Clear()
        Me.cboTypKredit.Items.Add(Galnelio.Interface.Ressources.Kredit.vollfinanzierung)
        Me.cboTypKredit.Items.Add(Galnelio.Interface.Ressources.Kredit.EntfernungNeuw)
        Me.cboTypKredit.SelectedIndex = 0

    End Sub

#End Region 'Combobox 'Art des Kredits'

#Region "Comboxobox 'Tilgungsfrequenz'"

    Private Sub InitComboTilgunsfrequenz()

        ' These four items must stay in this order, because loading and saving translate indexes 0
        ' to 3 into monthly, quarterly, half-yearly and yearly repayment.
        Me.cboTilgungsfrequenz.Items.Clear()
        Me.cboTilgungsfrequenz.Items.Add(Galnelio.Interface.Ressources.Kredit.monatlich)
        Me.cboTilgungsfrequenz.Items.Add(Galnelio.Interface.Ressources.Kredit.VierteljaehrlichentsMonat)
        Me.cboTilgungsfrequenz.Items.Add(Galnelio.Interface.Ressources.Kredit.halbjaehrlich)
        Me.cboTilgungsfrequenz.Items.Add(Galnelio.Interface.Ressources.Kredit.Jaehrlich)
        Me.cboTilgungsfrequenz.SelectedIndex = 0

    End Sub

#End Region 'Comboxobox 'Tilgungsfrequenz'

#Region "Speichern der Eingaben"

    ''' <summary>
    ''' Writes the controls into the entry at m_SelectedConditionIndex only; other entries in the
    ''' list are left as they are. The combo's text becomes the entry's name, so a name typed into
    ''' the combo is stored here.
    ''' </summary>
    Private Sub SaveKreditKonditionen()

        'Name der Kreditkondition
        Me.m_listeKonditionen(m_SelectedConditionIndex).Bezeichnung = cboKonditionen.Text

        'aus gui nehmen
        Me.m_listeKonditionen(m_SelectedConditionIndex).Bindungsdauer = tbBindungsdauer.Value

        'Typ des Kredits
        If cboTypKredit.SelectedIndex <> 0 Then
            ' Any index other than 0 is stored as Rate, including -1 for no selection.
            Me.m_listeKonditionen(m_SelectedConditionIndex).Tilgungsart = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsart.Rate
        Else
            'annuitätsdarlehen
            Me.m_listeKonditionen(m_SelectedConditionIndex).Tilgungsart = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsart.Annuitaet
        End If

        'Tilgungsfrequenz
        Select Case Me.cboTilgungsfrequenz.SelectedIndex
            Case 0
                Me.m_listeKonditionen(m_SelectedConditionIndex).Tilgungsfrequenz = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsfrequenz.Monatlich
            Case 1
                Me.m_listeKonditionen(m_SelectedConditionIndex).Tilgungsfrequenz = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsfrequenz.Vierteljaehrlich
            Case 2
                Me.m_listeKonditionen(m_SelectedConditionIndex).Tilgungsfrequenz = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsfrequenz.Halbjaehrlich
            Case 3
                Me.m_listeKonditionen(m_SelectedConditionIndex).Tilgungsfrequenz = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Tilgungsfrequenz.Jaehrlich
            ' With no frequency selected, the entry keeps its previous Tilgungsfrequenz.
            Case Else
                ' nichts ausgelesen
        End Select

        'flag für tilgungstabelle
        If CheckBoxTilgungstabelle.Checked Then
            Me.m_listeKonditionen(m_SelectedConditionIndex).TilgungstabelleAnzeigen = True
        Else
            Me.m_listeKonditionen(m_SelectedConditionIndex).TilgungstabelleAnzeigen = False
        End If

        Me.m_listeKonditionen(m_SelectedConditionIndex).TilgungsfreieMonate = nudTilgungsfreieMonate.Value

        Me.m_listeKonditionen(m_SelectedConditionIndex).TilgungsfreiePeriode = CheckBoxTilgungsFreiePeriode.Checked

        'entfernen der alten rueckgabewerte
        Me.m_listeKonditionen(m_SelectedConditionIndex).VariantenListe.Clear()

        ' Each row of m_VariantenControls is a list of controls accessed by position: 0 holds the
        ' name, 2 the nominal interest, 4 the payout, 6 the loan amount and 7 the term. Changing
        ' the row layout means changing these positions here and in CheckKonditionen.
        For i As Integer = 0 To m_VariantenControls.Count - 1

            'eingabefelder als variante speichern, wenn ein name angegeben ist
            If Not String.IsNullOrEmpty(DirectCast(m_VariantenControls(i)(0), Galnelio.Controls.TextBox).Text) Then

                Dim neueVariante As New Variante

                neueVariante.Name = DirectCast(m_VariantenControls(i)(0), Galnelio.Controls.TextBox).Text
                ' Values are read here with ParseNumber, while CheckKonditionen tests the loan
                ' amount with Galnelio.Text.Parse.TextZuFloat.
                neueVariante.Nominalzins = ParseNumber(DirectCast(m_VariantenControls(i)(2), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text)
                neueVariante.Auszahlung = ParseNumber(DirectCast(m_VariantenControls(i)(4), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text)
                neueVariante.Darlehenssumme = ParseNumber(DirectCast(m_VariantenControls(i)(6), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text)
                neueVariante.Laufzeit = DirectCast(m_VariantenControls(i)(7), NumericUpDown).Value

                'neuenKredit eintragen
                m_listeKonditionen(m_SelectedConditionIndex).VariantenListe.Add(neueVariante)

            End If
        Next

        'mindestens eine Variante anlegen
        If m_listeKonditionen(m_SelectedConditionIndex).VariantenListe.Count <= 0 Then
            ' If every row had an empty name, the entry still gets one default Variante, so
            ' VariantenListe is not left empty after saving.
            m_listeKonditionen(m_SelectedConditionIndex).VariantenListe.Add(New Variante)
        End If

        Me.Cursor = Cursors.Default
    End Sub

#End Region 'Speichern der Eingaben

#Region "Input"

    ''' <summary>
    ''' Prüft auf gültigen Input.
    ''' </summary>
    Private Function CheckKonditionen() As Boolean
        'wurde alles eingegeben und sinnvoll ?

        'gibt es überhaupt varianten ?
        For i As Integer = 0 To m_VariantenControls.Count - 1

            'gibt es einen namen für die variante?
            If (String.IsNullOrEmpty((DirectCast(m_VariantenControls(i)(0), Galnelio.Controls.TextBox).Text))) Then
                ' The checks stop at the first failure, and every failure shows the same message.
                ' Rows without a name are rejected here, whereas SaveKreditKonditionen skips them.
                ModMsgBox.MsgBox(Galnelio.Interface.Ressources.Kredit.msgAllEntriesCorrectTypes, MsgBoxStyle.Exclamation)
                Return False
            End If

            'wurden sinnvolle darlehenssummen eingegeben?
            If (Galnelio.Text.Parse.TextZuFloat((DirectCast(m_VariantenControls(i)(6), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text)) <= 0) Then
                ' A loan amount that TextZuFloat turns into zero or less rejects the whole input.
                ModMsgBox.MsgBox(Galnelio.Interface.Ressources.Kredit.msgAllEntriesCorrectTypes, MsgBoxStyle.Exclamation)
                Return False
            End If
        Next

        ' This list check runs after the row loop; an empty m_VariantenControls passes that loop
        ' without any message.
        If m_listeKonditionen.Count = 0 Then
            ModMsgBox.MsgBox(Galnelio.Interface.Ressources.Kredit.msgAllEntriesCorrectTypes, MsgBoxStyle.Exclamation)
            Return False
        End If

        ' Bindungsdauer is checked through the control's text, not through the Value used by the
        ' load and save methods. Only a parsed value of exactly zero is rejected here.
        If Galnelio.Text.Parse.TextZuFloat(Me.tbBindungsdauer.Text) = 0 Then
            ModMsgBox.MsgBox(Galnelio.Interface.Ressources.Kredit.msgAllEntriesCorrectTypes, MsgBoxStyle.Exclamation)
            Return False
        End If

        'wurde die tilgung schon angegeben? beim annuitätendarlehen sowieso nicht zwingend
        If Me.cboTypKredit.SelectedIndex <> 0 Then
            ' For non-annuity loans a repayment frequency must be selected.
            If Me.cboTilgungsfrequenz.SelectedIndex < 0 Then
                ' SelectedIndex is -1 when nothing is chosen, and that is the only value this
                ' check rejects.
                ModMsgBox.MsgBox(Galnelio.Interface.Ressources.Kredit.msgAllEntriesCorrectTypes, MsgBoxStyle.Exclamation)
                Return False
            End If
        End If


        ' Reached only when every check above has passed.
        Return True

    End Function

#End Region 'Input

End Class
