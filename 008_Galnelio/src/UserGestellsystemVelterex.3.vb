' Fills the Velterex rack-system control from the current project: login fields, location map,
' topology list, mounting dropdowns and an optional refinement row for ground category or
' snow-load zone. initGestellsystem drives the whole setup. It reads the current roof drawing,
' runs the dropdown initializers, sets which sections are visible, fills location, topology and
' login, clears the changed flag and switches between the flat-roof and other layouts. The two
' refinement functions share LabelVerfeinerung and ComboBoxVerfeinerung and read the country from
' ModPVscout.g_projekt.Standort. They show the row only for a matching country and category or
' zone, and otherwise hide it.
Partial Public Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Private Methods"

    ''' <summary>
    ''' Casts VelterexLogin to VelterexLogindaten and copies user name and password into the text
    ''' boxes; when it is Nothing the boxes keep whatever text they already had.
    ''' </summary>
    Private Sub initLogin()
        Dim logindaten As Galnelio.Kontakt.VelterexLogindaten = Nothing
        logindaten = CType(Me.VelterexLogin, Galnelio.Kontakt.VelterexLogindaten)
        If logindaten IsNot Nothing Then
            Me.TextBoxLogin.Text = logindaten.Username
            Me.TextBoxPasswort.Text = logindaten.Passwort
        End If
    End Sub

    ''' <summary>
    ''' The map dropdown is always filled, but the overview map is only built when the control is
    ''' not in edit mode (m_edit False).
    ''' </summary>
    Private Sub initStandort()
        Me.initMapDropdown()

        If Me.m_edit = False Then
            Me.initMapOverview()
        End If
    End Sub


    ''' <summary>
    ''' Clears the list first so repeated calls never duplicate entries; without a project location
    ''' it stays empty with nothing selected.
    ''' </summary>
    Private Sub initTopologien()
        Me.ComboBoxTopologie.Items.Clear()

        ' Prüfen
        If ModPVscout.g_projekt.Standort Is Nothing Then
            Return
        End If

        ' m_Euro chooses the Eurocode coefficient set, otherwise the set for the project's country
        ' is loaded.
        If ModPVscout.m_Euro = True Then
            Me.ComboBoxTopologie.Items.AddRange(Galnelio.Standort.Typ.Topologie.getEUROCODEBeiwerte())
        Else
            Me.ComboBoxTopologie.Items.AddRange(Galnelio.Standort.Typ.Topologie.getAlleBeiwerte(ModPVscout.g_projekt.Standort.Land))
        End If

        If Me.ComboBoxTopologie.Items.Count > 0 Then
            Me.ComboBoxTopologie.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Zeigt oder verbirgt die Zeile der Geländekategorie-Verfeinerung (Beschriftung und Auswahl).
    ''' </summary>
    Private Sub setVerfeinerungSichtbar(ByVal p_Sichtbar As Boolean)
        Me.LabelVerfeinerung.Visible = p_Sichtbar
        Me.ComboBoxVerfeinerung.Visible = p_Sichtbar
    End Sub

    ''' <summary>
    ''' Fills the refinement row for the ground category when the country is "Land_GK" and the
    ''' category text is "1", "2" or "3". Each case loads its profile list and preselects the
    ''' matching mixed-profile entry, e.g. Kategorie 2 loads getGelaendekategorieienDE_Profil_2 and
    ''' selects GELAENDEKATEGORIE_MISCHPROFIL_DE_2. Every other country or category hides the row
    ''' again and leaves the combo empty.
    ''' </summary>
    Private Function setGKVerfeinerung() As Boolean
        Dim count As Integer
        Dim valVerfeinerung As String
        Dim valPrüfung As Boolean

        valPrüfung = True
        Me.setVerfeinerungSichtbar(True)
        Me.ComboBoxVerfeinerung.Items.Clear()
        Dim projVerfeinerung As String = String.Empty
        valVerfeinerung = String.Empty
        Dim neueVerfeinerung As String = String.Empty

        ' Verfeinerung holen
        valVerfeinerung = CStr(ModPVscout.g_projekt.GK.Kategorie)

        Select Case ModPVscout.g_projekt.Standort.Land
            Case "Land_GK"
                Select Case valVerfeinerung
                    Case CStr(1)
                        Me.LabelVerfeinerung.Text = "Text_GK"
                        projVerfeinerung = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_PROFIL_1.ToString()
                        Me.ComboBoxVerfeinerung.Items.AddRange(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getGelaendekategorieienDE_Profil_1())
                        Me.ComboBoxVerfeinerung.SelectedItem = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_1
                    Case CStr(2)
                        Me.LabelVerfeinerung.Text = "Text_GK"
                        projVerfeinerung = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_PROFIL_2.ToString()
                        Me.ComboBoxVerfeinerung.Items.AddRange(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getGelaendekategorieienDE_Profil_2())
                        Me.ComboBoxVerfeinerung.SelectedItem = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_2
                    Case CStr(3)
                        Me.LabelVerfeinerung.Text = "Text_GK"
                        projVerfeinerung = String.Empty
                        Me.ComboBoxVerfeinerung.Items.AddRange(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getGelaendekategorieienDE_Profil_3())
                        Me.ComboBoxVerfeinerung.SelectedItem = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_3
                    Case Else
                        Me.setVerfeinerungSichtbar(False)
                        valPrüfung = False
                End Select
            Case Else
                Me.setVerfeinerungSichtbar(False)
                valPrüfung = False
        End Select

        ' With an empty combo, Exit Function returns the Boolean default False.
        count = Me.ComboBoxVerfeinerung.Items.Count
        If count <= 0 Then
            Exit Function
        End If

        ' A non-numeric or already refined category gives the localized refinement text. A numeric
        ' value below 3 is raised by one, e.g. "2" gives "3". Otherwise it is lowered by one, e.g.
        ' "3" gives "2".
        If Not IsNumeric(valVerfeinerung) OrElse ModPVscout.g_projekt.GK.isVerfeinert Then
            neueVerfeinerung = ModPVscout.getText("Text_Verfeinerung")
        ElseIf CDbl(valVerfeinerung) < 3.0 Then
            ' Projekt hat alte Berechnung
            neueVerfeinerung = CStr(CDbl(valVerfeinerung) + 1.0)
        Else
            neueVerfeinerung = CStr(CDbl(valVerfeinerung) - 1.0)
        End If

        ' The combo can only be non-empty after cases 1 to 3, which leave valPrüfung True, so this
        ' returns True.
        Return valPrüfung
    End Function

    ''' <summary>
    ''' Same pattern for the snow-load zone: country "Land_SAT" with "Zone_A" to "Zone_D" loads
    ''' profiles 1 to 4. Zone_A preselects the 2STERN entry, and Zone_C, for example, loads
    ''' getSzAT_Profil_3 and selects SCHNEELASTZONE_MISCHPROFIL_AT_3. Any other zone or country
    ''' hides the row.
    ''' </summary>
    Private Function setSzAtVerfeinerung() As Boolean
        Dim count As Integer
        Dim projVerfeinerung As String
        Dim valPrüfung As Boolean

        valPrüfung = True
        Me.setVerfeinerungSichtbar(True)
        Me.ComboBoxVerfeinerung.Items.Clear()
        projVerfeinerung = String.Empty
        Dim valrg As String = String.Empty

        ' Verfeinerung holen
        projVerfeinerung = CStr(ModPVscout.g_projekt.Schneelastzone.Zone)

        Select Case ModPVscout.g_projekt.Standort.Land
            Case "Land_SAT"
                Select Case projVerfeinerung
                    Case "Zone_A"
                        Me.LabelVerfeinerung.Text = "Text_SAT"
                        Me.ComboBoxVerfeinerung.Items.AddRange(Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_1())
                        Me.ComboBoxVerfeinerung.SelectedItem = Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.SCHNEELASTZONE_MISCHPROFIL_AT_2STERN
                    Case "Zone_B"
                        Me.LabelVerfeinerung.Text = "Text_SAT"
                        Me.ComboBoxVerfeinerung.Items.AddRange(Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_2())
                        Me.ComboBoxVerfeinerung.SelectedItem = Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.SCHNEELASTZONE_MISCHPROFIL_AT_2
                    Case "Zone_C"
                        Me.LabelVerfeinerung.Text = "Text_SAT"
                        Me.ComboBoxVerfeinerung.Items.AddRange(Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_3())
                        Me.ComboBoxVerfeinerung.SelectedItem = Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.SCHNEELASTZONE_MISCHPROFIL_AT_3
                    Case "Zone_D"
                        Me.LabelVerfeinerung.Text = "Text_SAT"
                        Me.ComboBoxVerfeinerung.Items.AddRange(Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.getSzAT_Profil_4())
                        Me.ComboBoxVerfeinerung.SelectedItem = Galnelio.Standort.Typ.SchneelastzoneVerfeinerung.SCHNEELASTZONE_MISCHPROFIL_AT_4
                    Case Else
                        Me.setVerfeinerungSichtbar(False)
                        valPrüfung = False
                End Select
            Case Else
                Me.setVerfeinerungSichtbar(False)
                valPrüfung = False
        End Select

        count = Me.ComboBoxVerfeinerung.Items.Count
        ' An empty combo ends the function with the default False.
        If count <= 0 Then
            Exit Function
        End If

        ' For zone names such as "Zone_A" IsNumeric is False, so valrg takes the localized
        ' refinement text.
        If Not IsNumeric(projVerfeinerung) OrElse ModPVscout.g_projekt.Schneelastzone.isVerfeinert Then
            valrg = ModPVscout.getText("Text_Verfeinerung")
        ElseIf CDbl(projVerfeinerung) < 3 Then
            valrg = CStr(CDbl(projVerfeinerung) + 1.0)
        Else
            valrg = CStr(CDbl(projVerfeinerung) - 1.0)
        End If

        Return valPrüfung
    End Function


    ''' <summary>
    ''' Entry point for filling the whole control. It takes the roof drawing returned by
    ''' getAktuellesDach and records whether it has any roof surfaces.
    ''' </summary>
    Private Sub initGestellsystem()
        Dim datenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = Nothing

        datenDachzeichnung = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        ' Throws NullReferenceException if getAktuellesDach returns Nothing.
        Me.DachzeichnungVorhanden = Not datenDachzeichnung.Dachflaechen.IsEmpty

        ' The four dropdown initializers run before the visibility flags below are set.
        Me.initDropDownBodenbefestigung()
        Me.initDropDownNeigungswinkel()
        Call Me.initDropDownModulbefestigung()
        Call Me.initSchneefaengerErgaenzung()

        ' Ground fixing and tilt angle are shown when there is no rack or the rack is not a
        ' flat-roof type; module fixing is always shown and the snow guard is hidden.
        Me.BodenbefestigungSichtbar = IsNothing(Me.Gestell) OrElse Not Me.Gestell.istFlachdach
        Me.ModulbefestigungSichtbar = True
        Me.NeigungswinkelSichtbar = IsNothing(Me.Gestell) OrElse Not Me.Gestell.istFlachdach
        Me.SchneefaengerSichtbar = False

        Me.initStandort()
        Me.initTopologien()
        Me.initLogin()

        ' Geaendert is cleared only after all fields above are filled, so the state the
        ' initializers leave counts as unchanged.
        Me.Geaendert = False
        Me.initLabeltext()
        Me.ButtonWeiter.Enabled = True

        ' Dachtyp
        If datenDachzeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            ' Schneelast setzen
            Call Me.showFlachdach()
        Else
            ' GUL setzen
            Call Me.hideFlachdach()
        End If

        ' The refinement setup runs last, after the flat-roof or non-flat-roof layout has been
        ' applied.
        Me.initVerfeinerung()
    End Sub

    ''' <summary>
    ''' Message priority: a set rack gives "Text_Gestell", otherwise a valid, non-null module gives
    ''' "Text_Modul", otherwise the label is emptied.
    ''' </summary>
    Private Sub initLabeltext()
        If Not IsNothing(Me.Gestell) Then
            Me.LabelVariatioMessagetext.setStrLabeltext(ModPVscout.getText("Text_Gestell"))
        ElseIf ModPVscout.istModulGueltig(Me.Modul) AndAlso Not IsNothing(Me.Modul) Then
            Me.LabelVariatioMessagetext.setStrLabeltext(ModPVscout.getText("Text_Modul"))
        Else
            Me.LabelVariatioMessagetext.setStrLabeltext(String.Empty)
        End If
    End Sub

#End Region

End Class
