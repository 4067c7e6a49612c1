Imports Galnelio.Helper.XML
Imports Galnelio.Kontakt

Partial Public Class FrmAnsprechpartner

    ' Used by FrmAnsprechpartner.2/.3: the names under which getBenutzerAnsprechpartnerVonGUI
    ' reads phone, mobile and e-mail (set to those fields in initSteuerelemente), the designation
    ' schreibeWerte writes and nothing reads, and the search box.
    Friend WithEvents tbFirma As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAbteilung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbPosition As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbBezeichnung As New Galnelio.Controls.TextBoxDescValueUnitLanguage()
    Friend WithEvents tbSuche As New Galnelio.Controls.TextBoxDescValueUnitLanguage()

    ' Used by checkValues: the back colour of an empty required field, the
    ' error colour of the program's text boxes (as the customer page marks its name fields).
    Private color_pflichtfeld As Color = Style.Color.Textbox.getTextBoxErrorBackColor()

    ' The planning mode the buttons switch off.
    Private m_Vorausplanung As Boolean

    Private Sub setVorausplanung(ByVal p_Vorausplanung As Boolean)
        m_Vorausplanung = p_Vorausplanung
    End Sub

    ' Used by schreibeWerte: a contact in the mask can be saved.
    Private Sub setDaten()
        buSave.Enabled = True
    End Sub

    ' Used by buExport/buImport: the default exchange file of the contacts in
    ' the user's data folder ...
    Private Function GetXMLFile() As String
        Return IO.Path.Combine(ModPfadangaben.getPfadAnwenderDaten(), "Ansprechpartner.xml")
    End Function

    ' ... which is created as an empty contact list when it does not exist.
    Private Sub erstelleXMLFile(ByVal p_Datei As String)
        Serialisation(Of List(Of Ansprechpartner)).startSerialize(p_Datei, New List(Of Ansprechpartner), enumSerialisationType.XML, False)
    End Sub

    ' Used by buNew2Close: the dialog closes without saving.
    Private Sub closeWithoutSaving()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
