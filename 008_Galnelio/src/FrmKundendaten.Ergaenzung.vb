Imports Galnelio.Kontakt

Partial Public Class FrmKundendaten

    ' Used by buSave/buReset: a customer is opened in the mask for editing;
    ' Nothing opens an empty mask for a new customer.
    Private Sub file_open(ByVal p_Kundendaten As Kundendaten)
        m_aktuellZuEditierenderKontakt = p_Kundendaten
        schreibeWerte(p_Kundendaten)
    End Sub

    ' Used by p_Overview: whether the mask edits an existing customer.
    Private m_Bearbeitungsmodus As Boolean

    Private Sub setBearbeitungsModus(ByVal p_Bearbeitungsmodus As Boolean)
        m_Bearbeitungsmodus = p_Bearbeitungsmodus
    End Sub

    ' Used by buNew2Close: the dialog closes without taking a customer.
    Private Sub schliesseNeuenKunden()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ' A double click in the overview edits that customer, as the Edit button does.
    Private Sub overview_DoubleClick(ByVal p_ListView As Galnelio.Controls.ListView, ByVal e As EventArgs)
        buEdit_Click(p_ListView, e)
    End Sub

End Class

' Used by FrmKundendaten.4.vb buImport_Click: the folder of the customer data
' files, in the user's data folder and named after itself.
Public NotInheritable Class csiGlobalsShared
    Public Shared ReadOnly Property KundendatenPfad As String
        Get
            Return System.IO.Path.Combine(ModPfadangaben.getPfadAnwenderDaten(), "Kundendaten")
        End Get
    End Property
End Class
