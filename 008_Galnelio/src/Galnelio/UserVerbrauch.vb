' The control moves consumption settings between the global project and its form fields.
' schreibeWerteAufGUI fills the fields from g_projekt, and SaveInProject writes them back. Both
' exchange the data year and the load profile as combo texts: returnJahresIndex turns the stored
' year back into a list index, and Enum.Parse turns the stored profile back into a Profil value.
' m_Lastgang carries the project's load curve between loading and saving, and resetImportLastgang
' clears it. A quick-tip handler builds help text from the selected profile and data year.
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Controls
Imports Galnelio.Navigation
Imports Galnelio.Typ

Namespace Galnelio
Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

#Region "Class Variables"
    ''' <summary>
    ''' Filled from the project in schreibeWerteAufGUI and handed back unchanged by SaveInProject.
    ''' Once resetImportLastgang sets it to Nothing, the next save stores Nothing as the project's
    ''' load curve.
    ''' </summary>
    Private m_Lastgang As Lastprofil_Data

    ''' <summary>
    ''' Set only at the end of schreibeWerteAufGUI, after every combo selection and the status check
    ''' have run.
    ''' </summary>
    Private _lastSelectedLastgangProfil As Integer
    Private _lastSelectedLastgangTyp As Integer
    Private _lastValueConsumption As Double

#End Region

#Region "QuickTip"
    ''' <summary>
    ''' Returns without showing anything while either combo has no selection, because both the
    ''' profile and the data year are needed to look up the profile description.
    ''' </summary>
    Private Sub set_Lastgang_Standard_QuickTip(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strText As String

        If Me.cbo_Lastprofil.SelectedItem Is Nothing Then Return
        If Me.cbo_Datenjahr.SelectedItem Is Nothing Then Return

        strText = ModSprache.getText(ModLastprofil.getLastprofil(CType(Me.cbo_Lastprofil.SelectedItem, Lastprofil.Profil), CStr(Me.cbo_Datenjahr.SelectedItem)).getInfo().Beschreibung.Trim()) & ModSprache.getText("@4663")

        ' Each branch appends one profile-specific text to the translated description. A profile
        ' not listed here adds nothing. SelectedItem is an Object, so these comparisons are
        ' late-bound against the enum values.
        If Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Datenmodell_Jahr Then
            strText &= ModSprache.getText("@4428")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Alternativ_Datenmodell_Jahr Then
            strText &= ModSprache.getText("@4664")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Datei Then
            strText &= ModSprache.getText("@4449")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Alternativ_Datei Then
            strText &= ModSprache.getText("@4444")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Datenmodell_Einkommenschwache Then
            strText &= ModSprache.getText("@4448")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Haushalt_ermittelt Then
            strText &= ModSprache.getText("@4450")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Gewerbe Then
            strText &= ModSprache.getText("@4451")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Gewerbe_TypUnbestimmt Then
            strText &= ModSprache.getText("@4457")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Manuell Then
            strText &= ModSprache.getText("@4427")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Benutzerdefiniert Then
            strText &= ModSprache.getText("@4452")
        ElseIf Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Unbestimmt Then
            strText &= ModSprache.getText("@4668")
        End If

        ' Controls are matched by Name. The profile label toggles its tip, and every other sender
        ' shows the tip.
        If sender.Name = Me.lbl_Lastprofil.Name Then
            Quicktip.EventHandling.toogleSub(sender, e, strText, False, False)
        Else
            Quicktip.EventHandling.showSub(sender, e, strText)
        End If
    End Sub
#End Region

#Region "private Methods"

    Private Sub resetImportLastgang()
        Me.lb_LastgangBeispiel.Text = String.Empty
        ' The remove button stays enabled only while the selected load-curve type is
        ' EigenverbrauchzuVerbrauchkorrigiert; the comparison relies on ComboBoxItemLanguage's =
        ' operator.
        If Not (New ComboBoxItemLanguage(ModAllgemein.LastgangTyp.EigenverbrauchzuVerbrauchkorrigiert.ToString()) = CType(Me.cbo_Lastgangtyp.SelectedItem, ComboBoxItemLanguage)) Then
            Me.btn_LastgangEntfernen.Enabled = False
        End If
        Me.m_Lastgang = Nothing
    End Sub

    Private Sub schreibeWerteAufGUI()
        Dim iJahresIndex As Integer

        ' With no project, nothing is loaded and the three snapshot fields keep their earlier
        ' values.
        If g_projekt Is Nothing Then Return

        'Lastgang wird für das Identifikationsformular geladen
        m_Lastgang = CType(g_projekt.getLastgang(), Lastprofil_Data)
        Me.lb_LastgangBeispiel.Text = g_projekt.getLastgangDatei()

        'Einlesen des Jahreswertes
        Me.tbx_VerbrauchJahr.Text = CStr(g_projekt.getJahresverbrauch())

        Me.ctrl_VerbrauchHaushaltDresden.setVerbrauchDaten(g_projekt.getVerbrauchHaushalt())
        Me.ctrl_VerbrauchAllgemein.setVerbrauchDaten(g_projekt.getVerbrauchAllgemein())
        Me.chk_Eigenverbrauch.Checked = g_projekt.getEigenverbrauch()

        ' An empty stored profile means no profile has been saved yet. In that case the else
        ' branch sets defaults: the standard load-curve type, the Unbestimmt profile and the
        ' import option.
        If g_projekt.getLastprofil() <> String.Empty Then
            'Einlesen des Datenjahres
            iJahresIndex = Me.returnJahresIndex(g_projekt.getDatenjahr())
            ' The index is clamped to the list. For example, index 3 with two entries selects
            ' index 1, and an empty list leaves the selection unchanged.
            If Me.cbo_Datenjahr.Items.Count > iJahresIndex Then
                Me.cbo_Datenjahr.SelectedIndex = iJahresIndex
            ElseIf Me.cbo_Datenjahr.Items.Count > 0 Then
                Me.cbo_Datenjahr.SelectedIndex = Me.cbo_Datenjahr.Items.Count - 1
            End If

            'Einlesen des Lastgangtyps
            Me.cbo_Lastgangtyp.SelectedIndex = Me.getLastgangTypIndex(Trim(g_projekt.getLastgangTyp()))
            ' Enum.Parse throws unless the stored text is a Profil member name. SaveInProject
            ' stores cbo_Lastprofil.Text, so this round trip works only while that text equals the
            ' member name.
            Me.cbo_Lastprofil.SelectedItem = [Enum].Parse(GetType(Lastprofil.Profil), g_projekt.getLastprofil())

            Me.rb_LastgangImport.Checked = g_projekt.getLastgangImport()
            Me.rb_Standardlastprofil.Checked = Not g_projekt.getLastgangImport()

            ' These values are assigned again after the combo selections, because selecting an
            ' item can reset them.
            Me.tbx_VerbrauchJahr.Text = CStr(g_projekt.getJahresverbrauch())
            Me.lb_LastgangBeispiel.Text = g_projekt.getLastgangDatei()
            Me.ctrl_VerbrauchHaushaltDresden.setVerbrauchDaten(g_projekt.getVerbrauchHaushalt())
            Me.ctrl_VerbrauchAllgemein.setVerbrauchDaten(g_projekt.getVerbrauchAllgemein())
        Else
            Me.resetImportLastgang()
            Me.cbo_Lastgangtyp.SelectedIndex = Me.getLastgangTypIndex(ModAllgemein.LastgangTyp.Standardlastgang.ToString())
            Me.cbo_Lastprofil.SelectedItem = Lastprofil.Profil.Unbestimmt
            Me.rb_LastgangImport.Checked = True
        End If

        Me.checkStatusLastgang(True)

        'Temporäre zwischenspeichern von Daten, da Lastgangtyp und Profil bei der Bearbeitung tlw. doppelt rückgesetzt werden
        Me._lastSelectedLastgangProfil = Me.cbo_Lastprofil.SelectedIndex
        Me._lastSelectedLastgangTyp = Me.cbo_Lastgangtyp.SelectedIndex
        Me._lastValueConsumption = CType(Me.tbx_VerbrauchJahr, TextBoxDescValueUnitLanguage).getValueAsDouble(0)

    End Sub

    ''' <summary>
    ''' Datenjahr wird als Index der Auswahl ausgegeben
    ''' </summary>
    Private Function returnJahresIndex(ByVal p_Datenjahr As String) As Integer
        ' When more than three load-curve databases exist, the years "1" to "4" map to indexes 0
        ' to 3. With no database or fewer entries, the mapping below applies instead. Any other
        ' year gives 0. For example, "4" gives 3 with four databases and 1 otherwise.
        If ModPVscout.getLastgaengeDatabase() IsNot Nothing Then
            If ModPVscout.getLastgaengeDatabase().Count > 3 Then
                Select Case p_Datenjahr
                    Case "1"
                        Return 0
                    Case "2"
                        Return 1
                    Case "3"
                        Return 2
                    Case "4"
                        Return 3
                    Case Else
                        Return 0
                End Select
            End If
        End If
        Select Case p_Datenjahr
            Case "3"
                Return 0
            Case "4"
                Return 1
            Case Else
                Return 0
        End Select
    End Function

    Private Sub SaveInProject()

        If g_projekt Is Nothing Then Return

        ' The checkbox value is written first and may be forced to True below. The storage block
        ' at the end still uses the checkbox value, not the forced value.
        g_projekt.setEigenverbrauch(Me.chk_Eigenverbrauch.Checked)

        If Me.cbo_Lastgangtyp.SelectedItem IsNot Nothing Then
            ' The type is saved only when an item is selected and its text is non-empty; otherwise
            ' the project keeps its previous type.
            If Me.cbo_Lastgangtyp.Text <> String.Empty Then
                g_projekt.setLastgangTyp(CStr(Me.cbo_Lastgangtyp.SelectedItem.Key))
                If ModPVscout.isLastgangberechnung() Then
                    If g_projekt.getLastgangTyp() <> ModAllgemein.LastgangTyp.Standardlastgang.ToString() Then
                        g_projekt.setEigenverbrauch(True)
                    End If
                End If
            End If
        End If

        ' Both values are stored as display text and read back by returnJahresIndex and
        ' Enum.Parse.
        g_projekt.setDatenjahr(Me.cbo_Datenjahr.Text)
        g_projekt.setLastprofil(Me.cbo_Lastprofil.Text)
        ' An empty or non-numeric text is stored as zero.
        g_projekt.setJahresverbrauch(CType(Me.tbx_VerbrauchJahr, TextBoxDescValueUnitLanguage).getValueAsDouble(0))
        g_projekt.setLastgangImport(Me.rb_LastgangImport.Checked)

        g_projekt.setVerbrauchHaushalt(Me.ctrl_VerbrauchHaushaltDresden.getVerbrauchDaten())
        g_projekt.setVerbrauchAllgemein(Me.ctrl_VerbrauchAllgemein.getVerbrauchDaten())

        g_projekt.setLastgangDatei(Me.lb_LastgangBeispiel.Text)
        ' Stores whatever curve was loaded, or Nothing after resetImportLastgang.
        g_projekt.setLastgang(m_Lastgang)

        'Einspeiseregelung
        If ModPVscout.isSpeicherberechnung() Then
            If g_projekt.getSpeicher() IsNot Nothing Then
                g_projekt.getSpeicher().setEigenverbrauch(Me.chk_Eigenverbrauch.Checked)
                ' The storage's isKfWFoerderung flag picks the sixty-percent feed-in rule; without
                ' it, no feed-in rule is set.
                If g_projekt.getSpeicher().isKfWFoerderung() Then
                    g_projekt.getSpeicher().setEinspeiseregelung(Einspeiseregelung.SECHSZIG_PROZENT_REGEL)
                Else
                    g_projekt.getSpeicher().setEinspeiseregelung(Einspeiseregelung.KEINE_EINSPEISEREGELUNG)
                End If
            End If
        End If

    End Sub

#End Region


End Class
End Namespace
