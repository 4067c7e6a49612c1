' Builds one editable loan-variant row at runtime on the credit-conditions form. A click handler
' creates ten controls, lays them out on a 28-pixel row grid inside Panel1 and wires the row's
' delete button to VariantDelete. The row's controls are kept together as one entry in
' m_VariantenControls. A fresh Variante goes both into m_Varianten and into the variant list of
' the condition at m_SelectedConditionIndex. m_AnzahlVariante is the shared state here: it fixes
' the new row's vertical position and its name suffix, and it is advanced only after the row is
' complete.
Imports Galnelio.Controls
Imports Galnelio.Globals
Imports Galnelio.Helper
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Wirtschaftlichkeit.Report

Partial Public Class FrmKreditkonditionen
    Inherits FrmBase

#Region "Varianten"

    ''' <summary>
    ''' Adds one loan variant as a new row of ten controls in Panel1 and stores a new Variante
    ''' under the currently selected condition. m_SelectedConditionIndex must be a valid index into
    ''' m_listeKonditionen.
    ''' </summary>
    Private Sub buVariantNeu_Click(sender As Object, e As EventArgs)
        ' je Zeile bzw. Variante:
        Dim lButton As ButtonLanguage
        Dim lLabel0 As LabelLanguage
        Dim lTextBox0 As TextBoxDescValueUnitLanguage
        Dim lTB0 As Galnelio.Controls.TextBox
        Dim lLabel3 As LabelLanguage
        Dim lLabel1 As LabelLanguage
        Dim lTextBox1 As TextBoxDescValueUnitLanguage
        Dim lLabel2 As LabelLanguage
        Dim lTextBox2 As TextBoxDescValueUnitLanguage
        Dim nudLaufzeit As Galnelio.Controls.NumericUpDown
        Dim iStart As Integer
        Dim lVariante As Variante
        ' die Liste, die die Controls einer Zeile enthält:
        Dim lVariantenControlRow As List(Of Control)

        ' beinhaltet alle Controls (eine Liste) einer Zeile:
        If m_VariantenControls Is Nothing Then
            m_VariantenControls = New List(Of List(Of Control))
        End If
        If m_ZuentfernendenControls Is Nothing Then
            m_ZuentfernendenControls = New List(Of Control)
        End If
        If m_Varianten Is Nothing Then
            m_Varianten = New List(Of Variante)
        End If

        lLabel2 = New LabelLanguage
        lTextBox2 = New TextBoxDescValueUnitLanguage
        lLabel1 = New LabelLanguage
        lTextBox1 = New TextBoxDescValueUnitLanguage
        lLabel0 = New LabelLanguage
        lTextBox0 = New TextBoxDescValueUnitLanguage
        nudLaufzeit = New Galnelio.Controls.NumericUpDown
        lLabel3 = New LabelLanguage
        lButton = New ButtonLanguage
        lTB0 = New Galnelio.Controls.TextBox

        ' Each row's Y is iStart + m_AnzahlVariante * 28, using the count as it stands before the
        ' increment at the end. With two rows present, the new row sits at Y = 56 and its controls
        ' get the name suffix 3.
        iStart = 0

        ' Beschreibung
        lTB0.Location = New Point(4, iStart + (m_AnzahlVariante * 28))
        lTB0.TabIndex = 192

        lLabel2.BackColor = Color.Transparent
        lLabel2.ForeColor = Color.Black
        lLabel2.Location = New Point(498, iStart + (m_AnzahlVariante * 28))
        lLabel2.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151870) & (m_AnzahlVariante + 1)
        lLabel2.Size = New Size(42, 23)
        lLabel2.TabIndex = 201
        lLabel2.TextLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151928)
        lLabel2.ToolTipLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151942)

        ' Description and unit parts are collapsed to zero width, so only the 100-pixel value box
        ' shows. The label placed just to its right carries the text instead, and the three labels
        ' next to the value boxes all use the same text and tooltip resources.
        lTextBox2.DescriptionWidth = 0
        lTextBox2.TextBoxHeight = 23
        lTextBox2.Location = New Point(396, iStart + (m_AnzahlVariante * 28))
        lTextBox2.Spacing = 5
        lTextBox2.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151974) & (m_AnzahlVariante + 1)
        lTextBox2.Size = New Size(100, 23)
        lTextBox2.TabIndex = 200
        lTextBox2.DescriptionLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(148928)
        lTextBox2.DescriptionText = ""
        lTextBox2.UnitText = ""
        lTextBox2.UnitWidth = 0
        lTextBox2.DecimalPlaces = 2
        ' The nominal rate keeps two decimals (4.30 %); a whole-number mask rounded it.
        lTextBox2.Maske = Enums.Maske.ZahlNachStellen2
        lTextBox2.Increment = 100

        lLabel1.BackColor = Color.Transparent
        lLabel1.ForeColor = Color.Black
        lLabel1.Location = New Point(357, iStart + (m_AnzahlVariante * 28))
        lLabel1.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(152028) & (m_AnzahlVariante + 1)
        lLabel1.Size = New Size(42, 23)
        lLabel1.TabIndex = 198
        lLabel1.TextLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151928)
        lLabel1.ToolTipLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151942)

        lTextBox1.DescriptionWidth = 0
        lTextBox1.TextBoxHeight = 23
        lTextBox1.Location = New Point(254, iStart + (m_AnzahlVariante * 28))
        lTextBox1.Spacing = 5
        lTextBox1.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(152078) & (m_AnzahlVariante + 1)
        lTextBox1.Size = New Size(100, 23)
        lTextBox1.TabIndex = 197
        lTextBox1.DescriptionLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(148928)
        lTextBox1.DescriptionText = ""
        lTextBox1.UnitText = ""
        lTextBox1.UnitWidth = 0
        lTextBox1.DecimalPlaces = 0
        lTextBox1.Maske = Enums.Maske.ZahlOhneNachkommaStellen
        ' Only the payout box gets an explicit lower bound of zero here. The amount box and the
        ' rate box keep whatever minimum the control has by default.
        lTextBox1.Minimum = 0D
        lTextBox1.Increment = 100

        lLabel0.BackColor = Color.Transparent
        lLabel0.ForeColor = Color.Black
        lLabel0.Location = New Point(216, iStart + (m_AnzahlVariante * 28))
        lLabel0.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(152124) & (m_AnzahlVariante + 1)
        lLabel0.Size = New Size(42, 23)
        lLabel0.TabIndex = 195
        lLabel0.TextLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151928)
        lLabel0.ToolTipLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(151942)

        lTextBox0.DescriptionWidth = 0
        lTextBox0.TextBoxHeight = 23
        lTextBox0.Location = New Point(115, iStart + (m_AnzahlVariante * 28))
        lTextBox0.Spacing = 5
        lTextBox0.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(152164) & (m_AnzahlVariante + 1)
        lTextBox0.Size = New Size(100, 23)
        lTextBox0.TabIndex = 194
        lTextBox0.DescriptionLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(148928)
        lTextBox0.DescriptionText = ""
        lTextBox0.UnitText = ""
        lTextBox0.UnitWidth = 0
        lTextBox0.DecimalPlaces = 0
        lTextBox0.Maske = Enums.Maske.ZahlOhneNachkommaStellen
        lTextBox0.Increment = 100

        ' Laufzeit:
        nudLaufzeit.Location = New Point(544, iStart + (m_AnzahlVariante * 28))
        nudLaufzeit.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(152200) & (m_AnzahlVariante + 1)
        nudLaufzeit.Size = New Size(100, 21)
        nudLaufzeit.TabIndex = 203
        nudLaufzeit.TextAlign = HorizontalAlignment.Right
        ' The term steps in halves and shows two decimals, so a value such as 7.50 can be entered
        ' directly. A 20-pixel label follows it at X 644.
        nudLaufzeit.DecimalPlaces = 2
        nudLaufzeit.Increment = 0.5D

        lLabel3.BackColor = Color.Transparent
        lLabel3.ForeColor = Color.Black
        lLabel3.Location = New Point(644, iStart + (m_AnzahlVariante * 28))
        lLabel3.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(152260) & (m_AnzahlVariante + 1)
        lLabel3.Size = New Size(20, 23)
        lLabel3.TabIndex = 204
        lLabel3.TextLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(56634)
        lLabel3.ToolTipLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(56634)

        ' löschen
        lButton.BackColor = Color.FromArgb(243, 243, 230)
        lButton.ForeColor = Color.FromArgb(0, 0, 0)
        lButton.Location = New Point(665, iStart + (m_AnzahlVariante * 28))
        lButton.Name = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(152304) & (m_AnzahlVariante + 1)
        lButton.Size = New Size(60, 20)
        lButton.TabIndex = 204
        lButton.TextLanguageText = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(96504)

        ' The controls go into Panel1 rather than the form, so their coordinates are relative to
        ' the panel's client area.
        Me.Panel1.Controls.Add(lTB0)
        Me.Panel1.Controls.Add(lLabel2)
        Me.Panel1.Controls.Add(lTextBox2)
        Me.Panel1.Controls.Add(lLabel1)
        Me.Panel1.Controls.Add(lTextBox1)
        Me.Panel1.Controls.Add(lLabel0)
        Me.Panel1.Controls.Add(lTextBox0)
        Me.Panel1.Controls.Add(nudLaufzeit)
        Me.Panel1.Controls.Add(lLabel3)
        Me.Panel1.Controls.Add(lButton)

        ' The row list holds the same ten controls in the same order they were added to the panel:
        ' description, rate label and box, payout label and box, amount label and box, term, term
        ' label, delete button. A control's position within the list is therefore the same in
        ' every row.
        lVariantenControlRow = New List(Of Control)
        lVariantenControlRow.Add(lTB0)
        lVariantenControlRow.Add(lLabel2)
        lVariantenControlRow.Add(lTextBox2)
        lVariantenControlRow.Add(lLabel1)
        lVariantenControlRow.Add(lTextBox1)
        lVariantenControlRow.Add(lLabel0)
        lVariantenControlRow.Add(lTextBox0)
        lVariantenControlRow.Add(nudLaufzeit)
        lVariantenControlRow.Add(lLabel3)
        lVariantenControlRow.Add(lButton)

        m_VariantenControls.Add(lVariantenControlRow)
        ' The Click handler is attached only after the row has been registered in
        ' m_VariantenControls.
        AddHandler lButton.Click, AddressOf VariantDelete

        ' nun zur Variante:
        lVariante = New Variante
        m_Varianten.Add(lVariante)

        lTB0.Text = lVariante.Name
        lTextBox0.ValueText = CStr(lVariante.Darlehenssumme)
        lTextBox1.ValueText = CStr(lVariante.Auszahlung)
        lTextBox2.ValueText = CStr(lVariante.Nominalzins)
        nudLaufzeit.Value = lVariante.Laufzeit

        ' The same new Variante that went into m_Varianten is also appended to the selected
        ' condition's VariantenListe.
        m_listeKonditionen(m_SelectedConditionIndex).VariantenListe.Add(lVariante)
        ' The count is incremented last, so every position and name above used the old count. The
        ' next row lands 28 pixels lower.
        m_AnzahlVariante += 1
    End Sub
#End Region

End Class
