' Fills the selection controls of a financing view from the loaded project (m_Projekt) and the
' per-credit entries in m_Credits. The variant and start-year boxes are rebuilt from a credit's
' condition and the project term, and each restores the credit's stored choice where it fits.
' SetAmount turns a typed loan amount into a percentage of the investment base, capped by the
' condition's maximum share, and writes it to the numeric field. The depreciation and tax boxes
' are rebuilt with fixed entries. The year, amount and duration methods read
' m_Projekt.Wirtschaftlichkeit, so a project must be loaded first.
Imports Galnelio
Imports Galnelio.Sprache
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Lizenz
Imports Galnelio.Berechnung
Imports Galnelio.Controls
Imports Galnelio.Interface
Imports Galnelio.Navigation
Imports Galnelio.Interface.Modul.Auslegung
Imports Galnelio.Web

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame
    Implements IReloadable


    ''' <summary>
    ''' Lists only the named variants of the credit's condition; nothing changes when the credit or
    ''' its condition is Nothing.
    ''' </summary>
    Private Sub InitComboBoxVariant(creditIndex As Integer, ByRef comboBox As Galnelio.Controls.ComboBox)
        If m_Credits(creditIndex) IsNot Nothing Then
            If m_Credits(creditIndex).Kreditkondition IsNot Nothing Then
                comboBox.Items.Clear()
                For i As Integer = 0 To DirectCast(m_Credits(creditIndex).Kreditkondition, Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition).VariantenListe.Count - 1
                    Dim index As Integer
                    If String.IsNullOrEmpty(DirectCast(m_Credits(creditIndex).Kreditkondition, Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition).VariantenListe(i).Bezeichnung) Then
                        ' An unnamed variant adds no item, and index 0 stands in so a stored
                        ' choice pointing at it selects the first item.
                        index = 0
                    Else
                        index = comboBox.Items.Add(DirectCast(m_Credits(creditIndex).Kreditkondition, Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition).VariantenListe(i).Bezeichnung)
                    End If
                    Try
                        If m_Credits(creditIndex) IsNot Nothing Then
                            ' Variante is compared with the position in VariantenListe, while
                            ' index is the position of the item in the combo box.
                            If i = m_Credits(creditIndex).Variante Then
                                comboBox.SelectedIndex = index
                            End If
                        End If
                    Catch ex As System.Exception
                        MessageBox.Show(ex.Message & "" & ex.StackTrace)
                    End Try
                Next
                ' If no stored variant matched, the first listed variant is chosen so the box
                ' never stays unselected while it has items.
                If comboBox.SelectedIndex < 0 Then
                    If comboBox.Items.Count > 0 Then
                        comboBox.SelectedIndex = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Offers years 1 to Laufzeit, and Startjahr is used as a zero-based index into that list.
    ''' </summary>
    Private Sub InitComboBoxYear(creditIndex As Integer, ByRef comboBox As Galnelio.Controls.ComboBox)
        comboBox.Items.Clear()
        Dim projekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt = m_Projekt.Wirtschaftlichkeit
        For i As Integer = 0 To CInt(projekt.Laufzeit) - 1
            comboBox.Items.Add(i + 1)
        Next
        ' A start year beyond the term is clamped to the last year. For example, Laufzeit 10 and
        ' Startjahr 12 select index 9, which shows year 10.
        If m_Credits(creditIndex).Startjahr < CInt(projekt.Laufzeit) Then
            If m_Credits(creditIndex).Startjahr >= 0 Then
                comboBox.SelectedIndex = m_Credits(creditIndex).Startjahr
            ElseIf comboBox.SelectedIndex < 0 Then
                comboBox.SelectedIndex = 0
            End If
        Else
            comboBox.SelectedIndex = CInt(projekt.Laufzeit) - 1
        End If
        ' Marks the control as changed even when the selection came only from stored data.
        Me.SetChanged(True)
    End Sub

    ''' <summary>
    ''' ResumeLayout sits in Finally so a failing conversion cannot leave the layout suspended.
    ''' </summary>
    Private Sub SetAmount(creditIndex As Integer, ByRef numericUpDown As Galnelio.Controls.NumericUpDown, ByRef textBox As Galnelio.Controls.TextBoxDescValueUnitLanguage)
        Me.SuspendLayout()
        Try
        Dim betrag As Decimal = 0
        If textBox.Text <> "" Then
            betrag = CDec(textBox.Text)
        End If
        Dim anteil As Decimal = 0
        Dim basis As Object = CDec(m_Projekt.Wirtschaftlichkeit.Steuer.Investitionskosten)
        If m_Projekt.Wirtschaftlichkeit.Steuer.MitMehrwertsteuer Then
            ' With tax included, 100000 investment at 19 percent gives a base of 119000, and an
            ' amount of 59500 then gives a share of 50.
            basis = (1 + m_Projekt.Wirtschaftlichkeit.Steuer.Mehrwertsteuersatz / 100) * CDec(m_Projekt.Wirtschaftlichkeit.Steuer.Investitionskosten)
        End If
        If m_Credits(creditIndex) IsNot Nothing Then
            If m_Credits(creditIndex).Kreditgeber IsNot Nothing Then
                If basis <> 0 Then
                    anteil = CDec(betrag * 100 / basis)
                    ' With a maximum share of 40, that share becomes 40 and the text box is
                    ' rewritten to 47600. Negative shares are set to 0. Without a lender the share
                    ' stays 0.
                    If anteil > m_Credits(creditIndex).Kreditkondition.MaximalerAnteil Then
                        anteil = m_Credits(creditIndex).Kreditkondition.MaximalerAnteil
                        textBox.Text = Trim(Format((anteil * (basis / 100)).ToString(), Uebersetzung.GetText("")))
                    ElseIf anteil < 0 Then
                        anteil = 0
                    End If
                End If
            End If
        End If
        numericUpDown.Value = anteil
        Finally
        Me.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the method box with two entries and preselects the second.
    ''' </summary>
    Public Sub InitComboAbschreibungsmethode()
        ComboBoxAbschreibungsmethode.Clear()
        ComboBoxAbschreibungsmethode.Add("")
        ComboBoxAbschreibungsmethode.Add("")
        ComboBoxAbschreibungsmethode.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Lists durations from MinDeprDuration up to the given limit, or up to the project term when
    ''' the value is -1. For example, minimum 5 and term 20 give 5 to 20. A minimum at or above the
    ''' limit leaves only the minimum, and the first entry is always selected.
    ''' </summary>
    Public Sub InitComboAbschreibungsdauer(Optional dauer As Integer = -1)
        ComboBoxAbschreibungsdauer.Items.Clear()
        If dauer = -1 Then
            If MinDeprDuration >= CInt(m_Projekt.Wirtschaftlichkeit.Laufzeit) Then
                ComboBoxAbschreibungsdauer.Items.Add(MinDeprDuration)
            Else
                For i As Integer = MinDeprDuration To CInt(m_Projekt.Wirtschaftlichkeit.Laufzeit)
                    ComboBoxAbschreibungsdauer.Items.Add(i)
                Next
            End If
        Else
            If MinDeprDuration >= dauer Then
                ComboBoxAbschreibungsdauer.Items.Add(MinDeprDuration)
            Else
                For i As Integer = MinDeprDuration To dauer
                    ComboBoxAbschreibungsdauer.Items.Add(i)
                Next
            End If
        End If
        ComboBoxAbschreibungsdauer.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the tax box with two entries and preselects the first.
    ''' </summary>
    Public Sub InitComboEinkommensKoerperschaftssteuer()
        ComboBoxEinkommensKoerperschaftssteuer.Clear()
        ComboBoxEinkommensKoerperschaftssteuer.Add("")
        ComboBoxEinkommensKoerperschaftssteuer.Add("")
        ComboBoxEinkommensKoerperschaftssteuer.SelectedIndex = 0
    End Sub

End Class
End Namespace
