' Event handlers for a partial user control that switch between the tax input panels and build the
' linked period combo boxes, writing the chosen values into m_Projekt.Wirtschaftlichkeit. The
' combos form a chain: the selected Nutzungsdauer fills comboPeriode1Bis, the end of period 1
' decides whether period 2 is shown and which values it offers, and the end of period 2 does the
' same for period 3. While m_ByInit is set, the handlers leave the project data untouched, though
' the Nutzungsdauer handler still rebuilds the period 1 list.
Imports Galnelio.Controls.GroupBoxLanguage
Imports Galnelio.Interface
Imports Galnelio.Navigation
Imports Galnelio.PlausibilityCheck
Imports Galnelio.ReportPlaceHolder
Imports Galnelio.Serialisation
Imports Galnelio.Translator
Imports Galnelio.Wirtschaftlichkeit.FinanzString
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Wirtschaftlichkeit.Typ

Imports System.Linq
Imports System.Windows.Forms
Imports System.Drawing

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, Galnelio.Controls.IReloadable


#Region "H"

    ''' <summary>
    ''' Does nothing during initialisation, so loading saved data cannot change which panel is
    ''' shown.
    ''' </summary>
    Private Sub comboEinkommenKoerperschaftssteuer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_ByInit Then
            Exit Sub
        End If


        ' Index 0 shows panelEinkommen and enables the taxable-income combo and its label. Any
        ' other index shows panelKoerperschaftssteuer and disables both.
        If Me.comboEinkommenKoerperschaftssteuer.ComboBox.SelectedIndex = 0 Then

            Me.panelKoerperschaftssteuer.Visible = False

            Me.panelEinkommen.Visible = True

            Me.comboEinkommenZu_versteuerndes.ComboBox.Enabled = True
            Me.labelEinkommenZu_versteuerndes.Enabled = True
        Else

            Me.panelEinkommen.Visible = False
            Me.panelKoerperschaftssteuer.Visible = True

            Me.comboEinkommenZu_versteuerndes.ComboBox.Enabled = False
            Me.labelEinkommenZu_versteuerndes.Enabled = False

        End If

    End Sub

#End Region

#Region "P"

    ''' <summary>
    ''' Fills comboPeriode1Bis with the values 1 to N, where N is the selected Nutzungsdauer. For
    ''' example, selecting 20 gives the items 1 to 20 and selects 20.
    ''' </summary>
    Private Sub comboWirtschaftlicheNutzungsdauer_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs)

        ' With no selection there is no N to build the list from.
        If Me.comboWirtschaftlicheNutzungsdauer.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim newValue As Integer = CInt(Me.comboWirtschaftlicheNutzungsdauer.SelectedItem)

        Me.comboPeriode1Bis.Items.Clear()

        Dim maxValue As Integer = newValue
        Dim counter As Integer = 1

        While counter <= maxValue
            Me.comboPeriode1Bis.Items.Add(counter)
            counter += 1
        End While

        ' Selecting the last item makes period 1 cover the whole useful life by default. If N is 0
        ' or less, the list is empty and the index becomes -1.
        Me.comboPeriode1Bis.SelectedIndex = Me.comboPeriode1Bis.Items.Count - 1

        ' The period list is rebuilt even during initialisation, but the project data and
        ' dependent controls are updated only after it.
        If m_ByInit Then
            Exit Sub
        End If

        ' IS-417
        Me.InitComboAbschreibungsdauer(newValue)
        ' ---------------------------- IS-417
        Me.AktualisiereNutzungsdauer(newValue)

        m_Projekt.Wirtschaftlichkeit.TechnischeUndFinanzielleDaten.Nutzungsdauer = newValue
        Me.AktualisiereZeitraum(m_Projekt.Wirtschaftlichkeit.TechnischeUndFinanzielleDaten.AbschreibungInJahren, m_Projekt.Wirtschaftlichkeit.TechnischeUndFinanzielleDaten.EinspeiseverguetungszeitraumInJahren)

        ' Re-applies the project's AbschreibungInProzent setting to the controls after the
        ' dependent values have been rebuilt.
        If m_Projekt.Wirtschaftlichkeit.Steuer.AbschreibungInProzent = Galnelio.Wirtschaftlichkeit.Konverter.Typ.JaNeinTyp.Ja Then
            Me.Umschalten_AbschreibungInProzent(True)
        Else
            Me.Umschalten_AbschreibungInProzent(False)
        End If

    End Sub

    ''' <summary>
    ''' The two end values are compared as text. If period 1 ends in the last year of the useful
    ''' life, no later period is possible, so periods 2 and 3 are hidden and their amounts set to
    ''' zero. Otherwise period 2 is shown with m_defaultVerguertungPeriodeAbZwei.
    ''' </summary>
    Private Sub comboPeriode1Bis_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.comboPeriode1Bis.SelectedIndex <> -1 Then
            If Me.comboPeriode1Bis.Text = Me.comboWirtschaftlicheNutzungsdauer.Text Then
                Me.periode2Von.Enabled = False
                Me.comboPeriode2Bis.Visible = False
                ' AUS WIRTSCHAFTLICHKEIT IS 33
                Me.VergütungInEuro2.Text = Decimal.Zero.ToString()
                Me.periode3Von.Enabled = False
                Me.comboPeriode3Bis.Visible = False
                Me.VergütungInEuro3.Text = Decimal.Zero.ToString()
            Else
                Me.comboPeriode2Bis.Visible = True
                Me.VergütungInEuro2.Text = m_defaultVerguertungPeriodeAbZwei.ToString()
            End If
        Else
            Exit Sub
        End If

        Me.initComboPeriode2Bis()
    End Sub

    ''' <summary>
    ''' Makes the period 2 start label and amount fields follow the visibility of comboPeriode2Bis.
    ''' </summary>
    Private Sub initComboPeriode2Bis()
        Me.periode2Von.Enabled = Me.comboPeriode2Bis.Visible
        Me.periode2Von.Visible = Me.comboPeriode2Bis.Visible
        Me.VergütungInEuro2.Visible = Me.comboPeriode2Bis.Visible
        Me.VergütungInProzent2.Visible = Me.comboPeriode2Bis.Visible

        ' Abfragen ob die Periode 2 auch aktiv ist
        If Me.comboPeriode2Bis.Visible Then
            ' Somit ist klar ab welcher periode begonnen werden kann
            Dim selectedIndex As Integer = CInt(Me.comboPeriode1Bis.Text)

            ' The start of period 2 is the year after period 1 ends. For example, if period 1 ends
            ' at 10, the label shows the translated prefix followed by 11.
            Me.periode2Von.Text = Galnelio.Translations.TranslationManager.Translate("") & (selectedIndex + 1).ToString()

            ' Alle einträge aus der liste löschen
            Me.comboPeriode2Bis.Items.Clear()

            ' Kurve bis zum ende berechnen und einfügen
            For counter As Integer = selectedIndex + 1 To m_Projekt.Wirtschaftlichkeit.TechnischeUndFinanzielleDaten.EinspeiseverguetungszeitraumInJahren
                Me.comboPeriode2Bis.Items.Add(counter)
            Next

            ' The items run from the end of period 1 plus one up to
            ' EinspeiseverguetungszeitraumInJahren. For example, 10 and 20 give 11 to 20, with 20
            ' selected. If period 1 already reaches that year, the list stays empty and the index
            ' is -1.
            Me.comboPeriode2Bis.SelectedIndex = Me.comboPeriode2Bis.Items.Count - 1

        Else ' Periode 2 ist nicht aktiv

            ' If period 2 is inactive, period 3 cannot exist either, so its list and controls are
            ' cleared and hidden.
            Me.comboPeriode2Bis.Items.Clear()
            Me.comboPeriode3Bis.Items.Clear()
            Me.comboPeriode3Bis.Visible = False
            Me.periode3Von.Visible = False
            Me.VergütungInEuro3.Visible = False
            Me.VergütungInProzent3.Visible = False

        End If
    End Sub


    ''' <summary>
    ''' Applies the same rule one step further down the chain: if period 2 ends in the last year of
    ''' the useful life, period 3 is hidden and its amount set to zero.
    ''' </summary>
    Private Sub comboPeriode2Bis_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.comboPeriode2Bis.SelectedIndex <> -1 Then
            If Me.comboPeriode2Bis.Text = Me.comboWirtschaftlicheNutzungsdauer.Text Then
                Me.periode3Von.Enabled = False
                Me.comboPeriode3Bis.Visible = False
                Me.VergütungInEuro3.Text = Decimal.Zero.ToString()
            Else
                Me.comboPeriode3Bis.Visible = True
                Me.VergütungInEuro3.Text = m_defaultVerguertungPeriodeAbZwei.ToString()
            End If
        Else
            Exit Sub
        End If

        Me.initComboPeriode3Bis()
    End Sub

    ''' <summary>
    ''' Makes the period 3 controls follow the visibility of comboPeriode3Bis and fills its list
    ''' while it is shown.
    ''' </summary>
    Private Sub initComboPeriode3Bis()
        Me.periode3Von.Enabled = Me.comboPeriode3Bis.Visible
        Me.periode3Von.Visible = Me.comboPeriode3Bis.Visible
        Me.VergütungInEuro3.Visible = Me.comboPeriode3Bis.Visible
        Me.VergütungInProzent3.Visible = Me.comboPeriode3Bis.Visible

        If Me.comboPeriode3Bis.Visible Then
            Dim selectedIndex As Integer = CInt(Me.comboPeriode2Bis.Text)

            ' Die von wert der nächsten comboBox einstellen 
            Me.periode3Von.Text = Galnelio.Translations.TranslationManager.Translate("") & (selectedIndex + 1).ToString()

            Me.comboPeriode3Bis.Items.Clear()

            ' comboBox bis befüllen
            For counter As Integer = m_Projekt.Wirtschaftlichkeit.TechnischeUndFinanzielleDaten.EinspeiseverguetungszeitraumInJahren To m_Projekt.Wirtschaftlichkeit.TechnischeUndFinanzielleDaten.EinspeiseverguetungszeitraumInJahren
                ' The loop starts and ends at EinspeiseverguetungszeitraumInJahren, so the list
                ' always holds exactly one value and period 3 always ends there.
                Me.comboPeriode3Bis.Items.Add(counter)
            Next

            Me.comboPeriode3Bis.SelectedIndex = Me.comboPeriode3Bis.Items.Count - 1

        Else
            Me.comboPeriode3Bis.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Ignored during initialisation. Otherwise it stores the additional-investment percentage and
    ''' triggers a full recalculation.
    ''' </summary>
    Private Sub labZusatzInvestionskosten_Changed(ByVal p_sender As Object,
                                ByVal e As EventArgs)

        If Me.m_ByInit Then
            Exit Sub
        End If

        ' Empty text is stored as zero. Any other text goes through CDec, which throws if the text
        ' is not a valid number.
        If Me.labelZusatzInvestionskosten.ItemText = "" Then
            m_Projekt.Wirtschaftlichkeit.Investition.Zusatzinvestitionen.ProzentualerAnteil = Decimal.Zero
        Else
            m_Projekt.Wirtschaftlichkeit.Investition.Zusatzinvestitionen.ProzentualerAnteil = CDec(Me.labelZusatzInvestionskosten.ItemText)
        End If

        ' Recalculates at once, so the results reflect the new percentage.
        Me.WirtschaftlichkeitBerechnen()
    End Sub
#End Region

End Class
End Namespace
