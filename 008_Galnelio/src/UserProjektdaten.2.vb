Partial Class UserProjektdaten
  Inherits Galnelio.UserControl
  Implements Galnelio.Navigation.IControlUserMainFrame
  Implements Galnelio.Controls.IReloadable


#Region "private"
  ''' <summary>
  ''' Gibt die Projektdaten für Titelseite zurück
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function getProjektdaten() As Galnelio.Kontakt.Projektdaten

    Dim projektdatum As Date
    If Date.TryParse(Me.tbDatumDesProjektes.Text, projektdatum) = False Then
      ' Nothing assigns the default Date (01.01.0001), which the validity flags later test
      ' against; a parsed date equal to that default is also flagged invalid.
      projektdatum = Nothing
    End If

    Dim druckerstelldatum As Date
    If Date.TryParse(Me.tbDruckdatum.Text, druckerstelldatum) = False Then
      druckerstelldatum = Nothing
    End If

    '' Ansprechpartner erneut laden falls nötig
    If Me.m_Ansprechpartner Is Nothing AndAlso String.IsNullOrEmpty(Me.tbAnsprechpartner.Text) Then
      ' No contact loaded and an empty text box give an empty contact.
      Me.m_Ansprechpartner = New Galnelio.Kontakt.Ansprechpartner()
    ElseIf Me.m_Ansprechpartner Is Nothing OrElse Not String.Equals(Trim(Me.tbAnsprechpartner.Text), Me.m_Ansprechpartner.getName()) Then
      ' Otherwise a changed text is the contact "first name surname" (as getName builds it): what
      ' stands before the last space is the first name; the other fields stay empty.
      Dim ansprechpartner As String = Trim(Me.tbAnsprechpartner.Text)
      Dim leerzeichen As Integer = ansprechpartner.LastIndexOf(" "c)
      Me.m_Ansprechpartner = New Galnelio.Kontakt.Ansprechpartner(If(leerzeichen < 0, String.Empty, ansprechpartner.Substring(0, leerzeichen)), ansprechpartner.Substring(leerzeichen + 1), String.Empty, String.Empty, String.Empty)
    End If

    ' The creation date the screen shows; without a readable one the project keeps its own.
    Dim erstelldatum As String = Me.labErstellDatum.Text
    If Not Date.TryParse(erstelldatum, Nothing) AndAlso ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.g_projekt.ProjektDaten IsNot Nothing Then
      erstelldatum = ModPVscout.g_projekt.ProjektDaten.DatumErstellung.ToString()
    End If

    Dim risiko As Double = 0

    '' Projekttitel
    Dim projekttitel As String
    ' With no project loaded, the title stays empty.
    If ModPVscout.g_projekt IsNot Nothing Then
      projekttitel = ModPVscout.g_projekt.Projekttitel
    Else
      projekttitel = String.Empty
    End If

    ' The two validity flags tell receivers whether each date parsed.
    Dim ProjektdatenNeu As New Galnelio.Kontakt.Projektdaten(
      Me.tbVorname.Text, '' VorName
      Me.tbNachname.Text, '' LastName
      Me.txtOrt.Text, '' City
      Me.txtPlz.Text, '' Postcode
      Me.txtLand.Text, '' Country
      Me.txtEmail.Text,  '' Email
      Me.tbFax.Text, '' Fax
      String.Empty, '' Authoritativefireoffice
      Me.tbHandy.Text, '' Handy
      Me.labLandValue.Text, '' CountryISO
      Me.txtStrasse.Text, '' Street
      Me.txtTelefon.Text, '' Phone
      Me.Projektnummer, '' ProjectID
      Me.Projektname, '' ProjectName
      String.Empty, '' ProjectType
      Me.labProjektname.Text, '' Projektname
      projekttitel, '' Projekttitel
      m_Ansprechpartner, '' Ansprechpartner
      Me.tbEntfernung.Value, '' Entfernung
      Me.tbGrundBezeichnung.Text,  '' Grundbezeichnung
      Me.tbZuschlag.Value, '' Zuschlag
      erstelldatum, ' Erstell Datum
      druckerstelldatum, ' Druckerstell Datum
      projektdatum, ' ProjektDatum
      Me.dtpBenutzerdefiniertesDatum.Value, ' BenutzerDatum
      Not projektdatum = Nothing, ' ProjektDatum validieren
      Not druckerstelldatum = Nothing, ' Druckerstelldatum validieren
      risiko ' Risiko
      )
    ' The lightning protection as schreibeWerteAufGui shows it: Typ 2 is the type button with
    ' protection and the surge box without.
    ProjektdatenNeu.Blitzschutz = Me.getBlitzschutz()
    ProjektdatenNeu.BlitzschutzTyp2 = CBool(If(ProjektdatenNeu.Blitzschutz, Me.getBlitzschutzTyp2(), Me.getUessTyp2()))

    Return ProjektdatenNeu

  End Function

  ''' <summary>
  ''' Gibt Projektnummer Formatiert zurück
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function getProjektnummer() As String

    Dim projektnummerText As String = Me.labProjektnummer.Text
    ' The result ends with a space, e.g. "<number>" + translation of "für" + " ".
    projektnummerText = projektnummerText & Galnelio.Language.Translation.Language("für") & " " & String.Empty

    Return projektnummerText

  End Function

  ''' <summary>
  ''' Kopiert alle Änderungen in die Kundendaten Zusätzlich wird hier Das Datum Validiert. Wichtig für die Titelseite im Dokument.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub buCopyToKundenDaten_Click(sender As System.Object, e As System.EventArgs)

    RaiseEvent ProjektDatenZuKundenDaten(Me, Me.getProjektdaten())

  End Sub

  ''' <summary>
  ''' Übernimmt Ansprechpartnerdaten, wird ausgeführt wenn Button in NS geklickt wurde
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Private Sub buImportAnsprechpartner_Click(sender As System.Object, e As System.EventArgs)

    RaiseEvent AnsprechpartnerHolen(Me, m_Ansprechpartner)

    ' If the contact is still Nothing after the event, the text box keeps its current text.
    If m_Ansprechpartner Is Nothing Then Exit Sub

    Me.tbAnsprechpartner.Text = m_Ansprechpartner.getName()

  End Sub

#End Region

#Region "protected"
#Region "Lademechanismus"
  ''' <summary>
  ''' Setzt das heutige Datum, wenn kein gültiges Datum eingetragen ist
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub UserProjektdaten_LanguageChanged()

    '' Projektdatum
    Dim datum As Date
    ' Text that does not parse under the current culture, including empty text, becomes today's
    ' date in that culture's short format.
    If Date.TryParse(Me.tbDatumDesProjektes.Text, datum) = False Then
      ''set first datum
      Me.tbDatumDesProjektes.Text = Today.ToShortDateString
    End If

    '' Druckdatum
    Dim druckdatum As Date
    If Date.TryParse(Me.tbDruckdatum.Text, druckdatum) = False Then
      ''set first datum
      Me.tbDruckdatum.Text = Today.ToShortDateString
    End If

  End Sub
#End Region
#Region "Module Handling"


#End Region
#Region "Eigenschaften"


#End Region
#Region "UI Elements"

  Private Sub labProjektname_TextChanged(sender As System.Object, e As System.EventArgs)
  End Sub

#End Region
#Region "Me"


#End Region
#End Region

End Class
