' Part of a user control that shows a project's financing credits. It holds public name strings
' for per-credit controls and has setup routines that either refresh the combo boxes of credits
' already loaded or build credit forms from the project's credit list, disposing old controls
' first. InitComboBoxCredit fills one credit combo with the available credit conditions and writes
' the selected condition back to the credit.
Imports Galnelio.Controls
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Wirtschaftlichkeit.Konverter


Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Private WithEvents labUmsatzsteuerZzgl_ProzentEinheit As System.Windows.Forms.Label

    'Für jede Komponente ein Eventhandler
    'welche Informationen sollen wir speichern / zurückschreiben?
    'Für jede Komponente ein Eventhandler

    Public Shared c_NameLabAuszahlungsbetrag As String = "labVMAuszahlungsbetrag"
    ''' <summary>
    ''' Declared Public Shared rather than Const, so any code can reassign these names at run time.
    ''' </summary>
    Public Shared c_NameComboAuszahlung As String = "ComboVarianteAuszahlung"
    Public Shared c_NameNumericUpDownFinanzierungsanteil As String = "NumericUpDownVMFinanzierungsanteil"
    Public Shared c_NameComboVariante As String = "ComboVarianteFinanzierung"
    Public Shared c_NameComboKredit As String = "ComboKreditFinanzierung"
    Public Shared c_NameButtonHelp As String = "ButtonHelpVMCredit"
    Public Shared c_NameButtonDelete As String = "ButtonDeleteVMCRedit"


    Private Sub InitializeComponent2(ByRef p_Projekt As Projekt)
        If Me.ComboBoxAbschreibungsdauer.Items Is Nothing OrElse Me.ComboBoxAbschreibungsdauer.Items.Count - 1 <= 0 Then
            Me.InitKreditliste()
            Me.InitComboAbschreibungsdauer(-1)
            Me.SetComponentText()
            Me.LabelAbschreibungsdauer.Visible = False
            Me.labAbschreibungsdauerEinheit.Visible = False
        End If
        m_Projekt = p_Projekt
    End Sub

    Private Sub InitializeComponent1(ByRef p_Projekt As Projekt)
        m_Projekt = p_Projekt
        If m_KreditControls Is Nothing Then
            m_KreditControls = New List(Of List(Of Control))
        ElseIf m_Credits Is Nothing OrElse m_Credits.Count = 0 Then
            For i As Integer = 0 To m_KreditControls.Count - 1
                For j As Integer = 0 To m_KreditControls(i).Count - 1
                    m_KreditControls(i)(j).Dispose()
                Next
            Next
        End If
        If m_Credits Is Nothing Then
            m_Credits = New List(Of Galnelio.Wirtschaftlichkeit.Konverter.Kredit)
        End If
        If m_ZuentfernendenControls Is Nothing Then
            m_ZuentfernendenControls = New List(Of Control)
        Else
            For i As Integer = 0 To m_ZuentfernendenControls.Count - 1
                m_ZuentfernendenControls(i).Dispose()
            Next
        End If
        If m_Credits.Count > 0 OrElse CType(p_Projekt.Wirtschaftlichkeit.Finanzierung, Galnelio.Wirtschaftlichkeit.Konverter.Finanzierung).KreditListe Is Nothing Then
            For l_iKredit As Integer = 0 To m_Credits.Count - 1
                Me.InitComboBoxCredit(l_iKredit, CType(m_KreditControls(l_iKredit)(0), Galnelio.Controls.ComboBox))
                Me.InitComboBoxVariant(l_iKredit, CType(m_KreditControls(l_iKredit)(1), Galnelio.Controls.ComboBox))
            Next
        Else
            For l_iKreditControl As Integer = 0 To CType(p_Projekt.Wirtschaftlichkeit.Finanzierung, Galnelio.Wirtschaftlichkeit.Konverter.Finanzierung).KreditListe.Count - 1
                ShowCreditForm(l_iKreditControl)
            Next
            m_AnzahlKredite = CType(p_Projekt.Wirtschaftlichkeit.Finanzierung, Galnelio.Wirtschaftlichkeit.Konverter.Finanzierung).KreditListe.Count
        End If
    End Sub

    Private Sub InitComboBoxCredit(ByVal creditIndex As Integer, ByRef comboBox As Galnelio.Controls.ComboBox)

        Dim selectedIndex As Integer
        Dim l_Kredit As Galnelio.Wirtschaftlichkeit.Konverter.Kredit
        ' Matched by the ShowControls call at the end of the method.
        Me.HideControls()

        ' creditIndex must be a valid index into m_Credits, otherwise the List indexer throws.
        l_Kredit = m_Credits(creditIndex)
        If Not l_Kredit Is Nothing Then
            If Not m_Kreditliste Is Nothing Then
                comboBox.Items.Clear()
                For i As Integer = 0 To m_Kreditliste.Count - 1
                    ' Because the items were cleared first, Add returns i, so combo positions
                    ' match m_Kreditliste positions.
                    selectedIndex = comboBox.Items.Add(m_Kreditliste.Item(i).Text)
                    If Not l_Kredit Is Nothing Then
                        If m_Kreditliste.Item(i).Equals(l_Kredit.Kreditkondition) Then
                            Try
                                comboBox.SelectedIndex = selectedIndex
                            Catch ex As Exception
                                ' Any failure while selecting is swallowed and the loop continues.
                                Dim l_mes As String = ex.Message
                            End Try
                        End If
                    End If
                Next

                ' With no matching condition, the first entry is selected: for example, with three
                ' conditions and no match, index 0 is chosen.
                If Not comboBox.SelectedIndex >= 0 Then
                    If comboBox.Items.Count > 0 Then
                        comboBox.SelectedIndex = 0
                    End If
                End If
                If Not comboBox.SelectedIndex = -1 Then
                    ' Writes the chosen condition back, so the credit's condition can change to
                    ' the first entry when it had no match.
                    l_Kredit.Kreditkondition = m_Kreditliste.Item(comboBox.SelectedIndex)
                End If
            End If
        End If
        Me.ShowControls()

    End Sub

End Class
End Namespace
