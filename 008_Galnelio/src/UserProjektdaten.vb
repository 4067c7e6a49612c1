' Loads a project-data record into this user control's fields and exposes the lightning-protection
' choices of the embedded UserBlitzschutz1 control. schreibeWerteAufGui is the main path: given
' Nothing it blanks the text fields; otherwise it copies each property across and shows a
' placeholder text for unset dates. For lightning protection it runs three steps in order: reset,
' apply the defaults from Einstellungen.Blitzschutzvorgabe, then let the project's own flags
' override them when Einstellungen.BlitzschutzAusProjekt is set. The get functions read the
' resulting check states back, and m_Ansprechpartner keeps the last contact object that was
' loaded.
Imports Galnelio
Imports Galnelio.Kontakt

Partial Class UserProjektdaten
    Inherits Galnelio.UserControl

#Region " - ereignisse -"

    Public Event ProjektDatenSchreiben As ProjektDatenSchreibenEventHandler
    Public Event ProjektDatenHolen As ProjektDatenHolenEventHandler

#End Region

    ''' <summary>
    ''' Sets a three-position "nnn" mask on the fitter-hours box and limits the contact text box to
    ''' 20 characters.
    ''' </summary>
    Private Sub initQuavitec()
        Me.txtMonteurstunden.Mask = "nnn"
        Me.txtAnsprechpartner.MaxLength = 20
    End Sub

    ''' <summary>
    ''' FormattingEnabled is off, so each RegionInfo item is displayed through its ToString. The
    ''' list is rebuilt from scratch each time this runs.
    ''' </summary>
    Private Sub initComboLand()
        Me.cmbLand.FormattingEnabled = False
        Me.cmbLand.Items.Clear()
        Me.cmbLand.Items.Add(New System.Globalization.RegionInfo("DE"))
        Me.cmbLand.Items.Add(New System.Globalization.RegionInfo("AT"))
        Me.cmbLand.Items.Add(New System.Globalization.RegionInfo("Text4"))
    End Sub

    ''' <summary>
    ''' Reports only whether the "with protection" radio button is checked, not which type is
    ''' chosen.
    ''' </summary>
    Public Function getBlitzschutz() As Boolean
        Return Me.UserBlitzschutz1.rbBlitzschutz.Checked

    End Function


    ''' <summary>
    ''' Returns a Boolean boxed as Object, so callers have to convert it; getUessTyp2 below does the
    ''' same.
    ''' </summary>
    Public Function getBlitzschutzTyp2() As Object
        Return Me.UserBlitzschutz1.rbTyp2.Checked
    End Function

    Public Function getUessTyp2() As Object
        Return Me.UserBlitzschutz1.chkUessTyp2.Checked
    End Function


    Private Sub schreibeWerteAufGui(ByVal p_Projekdaten As Galnelio.Kontakt.Projektdaten)

        ' The Nothing branch clears only the text-style fields. Labels, date boxes, the language
        ' combo, the Blitzschutz controls and m_Ansprechpartner keep their previous values.
        If p_Projekdaten Is Nothing Then
            Me.txtAnsprechpartner.Value = String.Empty
            Me.txtBaustelle.Value = String.Empty
            Me.txtProjektnummer.Text = String.Empty
            Me.txtProjektverantwortlicher.Text = String.Empty
            Me.txtSpracheAngebot.Text = String.Empty
            Me.txtVornameAnsprechpartner.Text = String.Empty
            Me.txtNachnameAnsprechpartner.Value = String.Empty
            Me.txtStrasse.Text = String.Empty
            Me.txtPlz.Value = String.Empty
            Me.txtOrt.Value = String.Empty
            Me.txtLand.Value = String.Empty
            Me.txtTelefon.Value = String.Empty
            Me.txtEmail.Value = String.Empty
            Me.txtBreitengrad.Value = String.Empty
            Me.txtLaengengrad.Value = String.Empty
            Me.txtBemerkung.Value = String.Empty
            Me.txtMonteurstundenSumme.Value = String.Empty
        Else
            ' m_Ansprechpartner is only replaced when a contact is present, so loading a project
            ' without one leaves the earlier contact in the field.
            If p_Projekdaten.Ansprechpartner Is Nothing Then
                Me.txtAnsprechpartner.Value = String.Empty
            Else
                Me.txtAnsprechpartner.Value = p_Projekdaten.Ansprechpartner.Name
                Me.m_Ansprechpartner = p_Projekdaten.Ansprechpartner
            End If

            Me.txtBaustelle.Value = p_Projekdaten.Baustelle
            Me.txtProjektnummer.Text = p_Projekdaten.Projektnummer
            Me.txtProjektverantwortlicher.Text = p_Projekdaten.Projektverantwortlicher
            Me.txtSpracheAngebot.Text = p_Projekdaten.SpracheAngebot
            Me.txtVornameAnsprechpartner.Text = p_Projekdaten.MontageplanungVornameAnsprechpartner
            Me.txtNachnameAnsprechpartner.Value = p_Projekdaten.MontageplanungNahmeAnsprechpartner
            Me.txtStrasse.Text = p_Projekdaten.Strasse
            Me.txtPlz.Value = p_Projekdaten.Plz
            Me.txtOrt.Value = p_Projekdaten.Ort
            Me.txtLand.Value = p_Projekdaten.Land
            Me.txtTelefon.Value = p_Projekdaten.Telefon
            Me.txtEmail.Value = p_Projekdaten.Email
            Me.txtBreitengrad.Value = p_Projekdaten.Breitengrad
            Me.txtLaengengrad.Value = p_Projekdaten.Laengengrad
            Me.txtBemerkung.Value = p_Projekdaten.Bemerkung
            ' The project's own fields that getProjektdaten reads back.
            Me.labProjektname.Text = p_Projekdaten.Projektname
            Me.tbZuschlag.Value = p_Projekdaten.Zuschlag
            Me.tbVorname.Text = p_Projekdaten.VorName
            Me.tbNachname.Text = p_Projekdaten.Name
            Me.tbFax.Text = p_Projekdaten.Fax
            Me.tbHandy.Text = p_Projekdaten.Mobil
            Me.tbEntfernung.Value = p_Projekdaten.EntfernungZumElekrischenStandort
            Me.tbGrundBezeichnung.Text = p_Projekdaten.GrundstueckBezeichnung
            Me.labLandValue.Text = p_Projekdaten.LandISO
            ' tbAnsprechpartner uses getName(), while txtAnsprechpartner above uses the Name
            ' property. Both fall back to an empty string when there is no contact.
            Me.tbAnsprechpartner.Text = If(p_Projekdaten.Ansprechpartner Is Nothing, String.Empty, p_Projekdaten.Ansprechpartner.getName())

            ' Unlike the two dates below, this one has no year-1 check, so an unset date appears
            ' as the short form of Date's default value.
            Me.lblDatumErsteKontaktaufnahme.Text = p_Projekdaten.DatumErsteKontaktaufnahme.ToShortDateString
            Me.txtMonteurstundenSumme.Value = CStr(p_Projekdaten.Monteurstunden)

            ' Year 1 means the Date still holds its default (unset) value, so a localized
            ' placeholder from Sprache is shown instead of a date.
            If p_Projekdaten.DatumLetzteKontaktaufnahme.Year <> 1 Then
                Me.txtDatumLetzteKontaktaufnahme.Text = p_Projekdaten.DatumLetzteKontaktaufnahme.ToShortDateString
                Me.txtDatumLetzteKontaktaufnahme.ToolTipText = ""
            Else
                Me.txtDatumLetzteKontaktaufnahme.Text = Galnelio.Sprache.Sprache.getText("Text1")
                Me.txtDatumLetzteKontaktaufnahme.ToolTipText = Galnelio.Sprache.Sprache.getText("Text2")
            End If

            If p_Projekdaten.DatumAbnahme.Year <> 1 Then
                Me.txtDatumAbnahme.Text = p_Projekdaten.DatumAbnahme.ToShortDateString
                Me.txtDatumLetzteKontaktaufnahme.ToolTipText = ""
            Else
                Me.txtDatumAbnahme.Text = Galnelio.Sprache.Sprache.getText("Text1")
                Me.txtDatumLetzteKontaktaufnahme.ToolTipText = Galnelio.Sprache.Sprache.getText("Text3")
            End If

            ' Selection depends on the combo's ValueMember matching the type of Sprache; a value
            ' that is not found selects nothing.
            Me.cmbSprache.SelectedValue = p_Projekdaten.Sprache

            ' Starts from a fixed baseline, no protection and nothing ticked, so the steps below
            ' only change what they need.
            Me.UserBlitzschutz1.rbKeinBlitzschutz.Checked = True
            Me.UserBlitzschutz1.rbBlitzschutz.Checked = False
            Me.UserBlitzschutz1.rbTyp1.Checked = False
            Me.UserBlitzschutz1.rbTyp2.Checked = False
            Me.UserBlitzschutz1.chkUessTyp2.Checked = False

            ' Example: a default with Blitzschutz=True and BlitzschutzTyp2=False checks
            ' rbBlitzschutz and rbTyp1. Blitzschutz=False with BlitzschutzTyp2=True keeps "none"
            ' checked, ticks chkUessTyp2 and disables both type buttons. With both flags False the
            ' baseline stays.
            If Einstellungen.Blitzschutzvorgabe IsNot Nothing Then
                If Einstellungen.Blitzschutzvorgabe.Blitzschutz OrElse Einstellungen.Blitzschutzvorgabe.BlitzschutzTyp2 Then
                    If Einstellungen.Blitzschutzvorgabe.Blitzschutz Then
                        Me.UserBlitzschutz1.rbTyp1.Enabled = True
                        Me.UserBlitzschutz1.rbTyp2.Enabled = True
                        Me.UserBlitzschutz1.rbKeinBlitzschutz.Checked = False
                        Me.UserBlitzschutz1.rbBlitzschutz.Checked = True
                        Me.UserBlitzschutz1.rbTyp1.Checked = Not Einstellungen.Blitzschutzvorgabe.BlitzschutzTyp2
                        Me.UserBlitzschutz1.rbTyp2.Checked = Einstellungen.Blitzschutzvorgabe.BlitzschutzTyp2
                    Else
                        Me.UserBlitzschutz1.chkUessTyp2.Checked = True
                        Me.UserBlitzschutz1.rbTyp1.Enabled = False
                        Me.UserBlitzschutz1.rbTyp2.Enabled = False
                    End If
                End If
            End If

            ' Runs after the defaults, so the project's values win where it sets them. In the Else
            ' branch only chkUessTyp2 and the enabled state of the type buttons change; the radio
            ' selection made by the default step remains.
            If Einstellungen.BlitzschutzAusProjekt Then
                If p_Projekdaten.Blitzschutz Then
                    Me.UserBlitzschutz1.rbTyp1.Enabled = True
                    Me.UserBlitzschutz1.rbTyp2.Enabled = True
                    Me.UserBlitzschutz1.rbKeinBlitzschutz.Checked = False
                    Me.UserBlitzschutz1.rbBlitzschutz.Checked = True
                    Me.UserBlitzschutz1.rbTyp1.Checked = Not p_Projekdaten.BlitzschutzTyp2
                    Me.UserBlitzschutz1.rbTyp2.Checked = p_Projekdaten.BlitzschutzTyp2
                Else
                    If p_Projekdaten.BlitzschutzTyp2 Then
                        Me.UserBlitzschutz1.chkUessTyp2.Checked = True
                    Else
                        Me.UserBlitzschutz1.chkUessTyp2.Checked = False
                    End If
                    Me.UserBlitzschutz1.rbTyp1.Enabled = False
                    Me.UserBlitzschutz1.rbTyp2.Enabled = False
                End If
            End If

            ' The discount field is reset to "0" on every load of a non-empty project; it is never
            ' read from the project data.
            Me.txtNachlass.Text = CStr(0)
        End If

    End Sub


    ''' <summary>
    ''' Declared here for the rest of the partial class to raise; nothing in this part raises them.
    ''' </summary>
    Public Event ProjektDatenZuKundenDaten As ProjektDatenZuKundenDatenEventHandler
    Public Event AnsprechpartnerHolen As AnsprechpartnerHolenEventHandler

    ''' <summary>
    ''' Holds the full contact object behind the name shown in txtAnsprechpartner.
    ''' </summary>
    Private m_Ansprechpartner As Galnelio.Kontakt.Ansprechpartner

End Class
