' Builds a PV module object from the values typed into the form and checks whether a module with
' the same manufacturer and descriptions already exists in m_PVModuleListBenutzer.
' getBenutzerPVModul reads each field and derives nominal power and efficiency from current and
' voltage when those fields are empty or not positive. Temperature coefficients entered in the
' "TK_UNIT" unit are turned into absolute values per kelvin. When no module is being edited, the
' duplicate check runs and a duplicate yields Nothing; that check also updates the status line and
' user interface of the visible parent form.
Imports Galnelio.Artikel
Imports Galnelio.Datentypen
Imports Galnelio.Typ

Partial Public Class FrmPVModule
    Inherits FrmDatabase

#Region "Construction"

    ' Liste der benutzer-erfassten PV-Module
#End Region


#Region "Methods"

    ''' <summary>
    ''' Returns the Impp temperature coefficient in A/K; with unit "TK_UNIT" the entry is read as a
    ''' percentage of Impp, e.g. 0.05 with Impp 8 A gives 0.05 / 100 * 8 = 0.004, otherwise the
    ''' entry is returned unchanged.
    ''' </summary>
    Friend Function getTKMPPStromInAproK_VonGUI() As Decimal
        If Me.TextBoxTkImpp.Unit = "TK_UNIT" Then
            Return Me.TextBoxTkImpp.getValueAsDecimal(0) / 100 * Me.TextBoxImpp.getValueAsDecimal(0)
        Else
            Return Me.TextBoxTkImpp.getValueAsDecimal(0)
        End If
    End Function

    ''' <summary>
    ''' Beziehe ein PV-Modul-Objekt ab aus der Maske
    ''' </summary>
    ''' <returns>PV-Modul-Objekt</returns>
    Private Function getBenutzerPVModul() As PVModul
        Dim neuePVModul As New PVModul
        Dim istAufdachfaehig As Boolean

        neuePVModul.Artikelnummer = Me.TextBoxArtikelnummer.Text.Trim()
        ' Only the German and English descriptions are filled, both trimmed; the four further text
        ' slots get String.Empty.
        neuePVModul.Bezeichnung = New ArtikelText(Me.TextBoxBezeichnungDeutsch.Text.Trim(), Me.TextBoxBezeichnungEnglisch.Text.Trim(), String.Empty, String.Empty, String.Empty, String.Empty)

        neuePVModul.Impp_A = Me.TextBoxImpp.getValueAsDecimal(0)
        neuePVModul.Isc_A = Me.TextBoxIsc.getValueAsDecimal(0)

        ' An empty or non-positive nominal power falls back to Impp * Vmpp, e.g. 8 A * 30 V = 240.
        If String.IsNullOrEmpty(Me.TextBoxPNenn.Text) Then
            neuePVModul.Pmpp = Me.TextBoxImpp.getValueAsDecimal(0) * Me.TextBoxVmpp.getValueAsDecimal(0)
        Else
            If Me.TextBoxPNenn.getValueAsDecimal(0) > 0 Then
                neuePVModul.Pmpp = Me.TextBoxPNenn.getValueAsDecimal(0)
            Else
                neuePVModul.Pmpp = Me.TextBoxImpp.getValueAsDecimal(0) * Me.TextBoxVmpp.getValueAsDecimal(0)
            End If
        End If

        ' Same percentage conversion as getTKMPPStromInAproK_VonGUI, repeated for all four
        ' coefficients, each scaled by its own base value (Impp, Isc, Vmpp, Voc).
        If Me.TextBoxTkImpp.Unit = "TK_UNIT" Then
            neuePVModul.TK_Impp_AproK = Me.TextBoxTkImpp.getValueAsDecimal(0) / 100 * Me.TextBoxImpp.getValueAsDecimal(0)
        Else
            neuePVModul.TK_Impp_AproK = Me.TextBoxTkImpp.getValueAsDecimal(0)
        End If

        If Me.TextBoxTkIsc.Unit = "TK_UNIT" Then
            neuePVModul.TK_Isc_AproK = Me.TextBoxTkIsc.getValueAsDecimal(0) / 100 * Me.TextBoxIsc.getValueAsDecimal(0)
        Else
            neuePVModul.TK_Isc_AproK = Me.TextBoxTkIsc.getValueAsDecimal(0)
        End If

        If Me.TextBoxTkVmpp.Unit = "TK_UNIT" Then
            neuePVModul.TK_Umpp_VproK = Me.TextBoxTkVmpp.getValueAsDecimal(0) / 100 * Me.TextBoxVmpp.getValueAsDecimal(0)
        Else
            neuePVModul.TK_Umpp_VproK = Me.TextBoxTkVmpp.getValueAsDecimal(0)
        End If

        If Me.TextBoxTkVoc.Unit = "TK_UNIT" Then
            neuePVModul.TK_Uoc_VproK = Me.TextBoxTkVoc.getValueAsDecimal(0) / 100 * Me.TextBoxVoc.getValueAsDecimal(0)
        Else
            neuePVModul.TK_Uoc_VproK = Me.TextBoxTkVoc.getValueAsDecimal(0)
        End If

        neuePVModul.Laenge = Me.TextBoxLaenge.getValueAsDecimal(0)
        neuePVModul.Breite = Me.TextBoxBreite.getValueAsDecimal(0)
        neuePVModul.Gewicht = Me.TextBoxGewicht.getValueAsDecimal(0)
        neuePVModul.Dicke_mm = Me.TextBoxHoehe.getValueAsDecimal(0)

        ' An entered efficiency is divided by 100 (18 becomes 0.18). When the field is empty or
        ' not positive, it is computed as Impp * Vmpp over (length / 1000 * width / 1000 * 1000),
        ' e.g. 240 / (1650 / 1000 * 1000 / 1000 * 1000) = 240 / 1650 ≈ 0.145. A zero length or
        ' width leaves Wirkungsgrad unset, which also avoids dividing by zero.
        If String.IsNullOrEmpty(Me.TextBoxWirkungsgrad.Text) Then
            If Me.TextBoxLaenge.getValueAsDecimal(0) <> 0 AndAlso Me.TextBoxBreite.getValueAsDecimal(0) <> 0 Then
                neuePVModul.Wirkungsgrad = (Me.TextBoxImpp.getValueAsDecimal(0) * Me.TextBoxVmpp.getValueAsDecimal(0)) / (Me.TextBoxLaenge.getValueAsDecimal(0) / 1000 * Me.TextBoxBreite.getValueAsDecimal(0) / 1000 * 1000)
            End If
        Else
            If Me.TextBoxWirkungsgrad.getValueAsDecimal(0) > 0 Then
                neuePVModul.Wirkungsgrad = Me.TextBoxWirkungsgrad.getValueAsDecimal(0) / 100
            ElseIf Me.TextBoxLaenge.getValueAsDecimal(0) <> 0 AndAlso Me.TextBoxBreite.getValueAsDecimal(0) <> 0 Then
                neuePVModul.Wirkungsgrad = (Me.TextBoxImpp.getValueAsDecimal(0) * Me.TextBoxVmpp.getValueAsDecimal(0)) / (Me.TextBoxLaenge.getValueAsDecimal(0) / 1000 * Me.TextBoxBreite.getValueAsDecimal(0) / 1000 * 1000)
            End If
        End If

        neuePVModul.Umpp_V = Me.TextBoxVmpp.getValueAsDecimal(0)
        neuePVModul.Uoc_V = Me.TextBoxVoc.getValueAsDecimal(0)
        neuePVModul.UmaxSystem_V = Me.TextBoxMaxSystemspannung.getValueAsDecimal(0)
        neuePVModul.Hersteller = Me.getHersteller()
        neuePVModul.Zellenmaterial = DirectCast(Me.ComboBoxZellenmaterial.SelectedItem, Zellenmaterial)
        neuePVModul.Technologie = DirectCast(Me.ComboBoxZellen.SelectedItem, Zellen)
        neuePVModul.Rahmentyp = DirectCast(Me.ComboBox_Rahmentyp.SelectedItem, PVModulrahmen)
        neuePVModul.Einheit = Unit.STUECK
        ' The creation date is stamped with the local time of each call, so repeated calls give
        ' different dates.
        neuePVModul.Erstellungsdatum = Now

        istAufdachfaehig = False
        ' Only the selection Entscheidung.JA makes the module roof-mountable; any other selection,
        ' or none, gives False.
        If Object.Equals(Me.aufdachfaelig_Entscheidungsbox_Textbox.SelectedItem, Entscheidung.JA) Then
            istAufdachfaehig = True
        End If
        neuePVModul.Aufdachfaehig = istAufdachfaehig
        neuePVModul.Laenderfreigabe = m_Freigabe

        ' The duplicate check runs only for a new module; while an existing module is edited, the
        ' built object is returned without checking.
        If m_aktuelzuEditierendesPvModul Is Nothing Then
            If Me.testeObPVModuleSchonVorhandenIst(neuePVModul) Then
                Return Nothing
            End If
            Return neuePVModul
        End If

        Return neuePVModul
    End Function

    'Checkt ob, das gerade einzupflegende PV-Modul schon vorhanden ist.
    Private Function testeObPVModuleArtikelnummerSchonVorhandenIst(ByVal p_BenutzerModul As PVModul) As Boolean
        ' An empty article number counts as already present, so such a module is treated as a
        ' clash; a null or empty list gives False.
        If String.IsNullOrEmpty(p_BenutzerModul.Artikelnummer) Then
            Return True
        End If

        If Not m_PVModuleListBenutzer Is Nothing Then
            If m_PVModuleListBenutzer.Count > 0 Then
                Return m_PVModuleListBenutzer.Any(Function(p_PvMod) p_PvMod.ArtikelNummer = p_BenutzerModul.ArtikelNummer)
            End If
            Return False
        End If

        Return False
    End Function

    ''' <summary>
    ''' A module counts as a duplicate when the manufacturer is equal and both the English and
    ''' German descriptions match exactly and case-sensitively; the article number is not compared,
    ''' and the loop always scans the whole list.
    ''' </summary>
    Private Function testeObPVModuleSchonVorhandenIst(ByVal p_NeuesPvModul As PVModul) As Boolean
        Dim istschonvorhanden As Boolean

        If Not m_PVModuleListBenutzer Is Nothing Then
            If m_PVModuleListBenutzer.Count > 0 Then
                istschonvorhanden = False

                For Each l_PVModul As PVModul In m_PVModuleListBenutzer
                    If l_PVModul.Hersteller = p_NeuesPvModul.Hersteller Then
                        If String.Equals(l_PVModul.Bezeichnung.Beschreibung_en_GB, p_NeuesPvModul.Bezeichnung.Beschreibung_en_GB) Then
                            If String.Equals(l_PVModul.Bezeichnung.Beschreibung_de_DE, p_NeuesPvModul.Bezeichnung.Beschreibung_de_DE) Then
                                istschonvorhanden = True
                            End If
                        End If
                    End If
                Next

                ' Status changes happen only while a parent form exists and is visible: a
                ' duplicate shows the warning text and releases the user interface lock, a new
                ' module resets the status and refreshes the interface. A null or empty list
                ' returns False without touching the status.
                If istschonvorhanden Then
                    If Me.ParentForm IsNot Nothing AndAlso Me.ParentForm.Visible Then
                        Me.setStatus(Me.m_toString("modulschonvorhanden.warning"))
                        Me.releaseLockOnUserInterface()
                    End If
                Else
                    If Me.ParentForm IsNot Nothing AndAlso Me.ParentForm.Visible Then
                        Me.resetStatus()
                        Me.refreshUserInterface()
                    End If
                End If

                Return istschonvorhanden
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#End Region

End Class
