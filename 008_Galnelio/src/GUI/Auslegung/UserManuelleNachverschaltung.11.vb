' Part of a user control for manually reassigning connections to roofs. It builds roof-selection
' combo boxes whose change handler rewrites the number column of the selected list view row,
' refills the list and reloads the module, inverter and converter parameters for the chosen
' connection. A property runs the design recalculation when its flag goes from False to True. The
' rest checks module counts against the roof list, lets two buttons collapse or expand panels by
' shifting a shared split container, and fills the temperature labels.
Imports Galnelio.Auslegung.MehrereDaecher
Imports Galnelio.Interface

Namespace GUI.Auslegung
Partial Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Builds a drop-down-only combo that lists every roof from ModPVscout.getDachInfoListe and
    ''' carries p_Index as text in its Name. The roof whose id equals p_Ver(p_Index) is preselected,
    ''' otherwise the first item is; an empty roof list leaves nothing selected.
    ''' </summary>
    Private Function getComboDachNamen(ByVal p_Index As Integer, ByVal p_Ver As Galnelio.Auslegung.Verschaltung) As System.Windows.Forms.ComboBox

        Dim ret As New Galnelio.Controls.ComboBox

        ret.DropDownStyle = ComboBoxStyle.DropDownList
        ret.Name = "" & CStr(p_Index)

        Dim ComboDachAktuell As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo = Nothing

        For Each Dach As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo In ModPVscout.getDachInfoListe
            ret.Items.Add(Dach)
            ' If several roofs share that id, the last match in the loop wins.
            If p_Ver(p_Index) = Dach.id Then
                ComboDachAktuell = Dach
            End If
        Next

        If ret.Items.Count > 0 Then
            If Not ComboDachAktuell Is Nothing Then
                ret.SelectedItem = ComboDachAktuell
            Else
                ret.SelectedIndex = 0
            End If
        End If

        ' The handler is attached only after the initial selection is set, so building the combo
        ' does not fire ComboSelectedIndexChanged.
        AddHandler ret.SelectedIndexChanged, AddressOf ComboSelectedIndexChanged

        Return ret

    End Function

    Public Sub ComboSelectedIndexChanged(ByVal sender As System.Object, ByVal arg As System.EventArgs)

        Dim index As Integer

        ' Detaching this handler keeps the row rewrite and fillLVVerschaltung from triggering
        ' lvVerschaltung_SelectedIndexChanged; it is attached again once the list is refilled.
        RemoveHandler lvVerschaltung.SelectedIndexChanged, AddressOf lvVerschaltung_SelectedIndexChanged

        index = 0

        ' setIndexVonName writes the resolved position into index by reference. When it returns
        ' False, index stays 0, the number column is left as it was, and the parameter call at the
        ' end uses connection 0.
        If setIndexVonName(sender.SelectedItem, index) Then

            lvVerschaltung.Items(m_AktuelleGewählterVerschaltungsIndex).SubItems(Table.lvVerschaltung.L_REIHENFOLGE.NUMMER).Text = Table.Verschaltung.getNummerString(m_PVScout_.getVerschaltung.Item(index))

        End If

        fillLVVerschaltung()

        AddHandler lvVerschaltung.SelectedIndexChanged, AddressOf lvVerschaltung_SelectedIndexChanged

        ' Marks the connection as user-edited before reloadMitParameter reloads the selected row.
        m_ÄnderungEigeneVerschaltung = True

        reloadMitParameter(m_AktuelleGewählterVerschaltungsIndex)

        setModulWechselrichterSpannungswandlerParameter(CType(m_PVScout_.getVerschaltung.Item(index), Galnelio.Auslegung.Verschaltung), index, m_PVScout_.getUmgebungstemperaturMin, m_PVScout_.getUmgebungstemperaturMax, m_TemperaturFaktoren)

    End Sub

    Public Property AuslegungNeuBerechnenNotwendig() As Boolean
        Get
            Return m_AuslegungNeuBerechnenNotwendig
        End Get
        Set(ByVal value As Boolean)

            ' Only a False-to-True change runs auslegungNeuBerechnen. The flag reads True during
            ' the run and is reset to False afterwards, so a later Get returns False. Any other
            ' assignment simply stores the value.
            If value = True And m_AuslegungNeuBerechnenNotwendig = False Then

                m_AuslegungNeuBerechnenNotwendig = value
                auslegungNeuBerechnen()
                m_AuslegungNeuBerechnenNotwendig = False

            Else

                m_AuslegungNeuBerechnenNotwendig = value

            End If

        End Set
    End Property

    Private Function checkModulBelegung() As Boolean
        'In bestimmten Fällen kann ein Dach mehr Module ausgelegt haben, als für das komplette System benötigt werden.
        'Dann sind die Verschaltungen, die diese Verschaltung benutzen, wichtig. Diese werden auf Modulanzahlstimmigkeit überprüft

        'Bekommt eine Stringausgabe der Problemverschaltung wenn verbesserungsbedürftig
        Dim strMdlVerteilung As String = getModulAnzahlDifferenzVerteilung(ModPVscout.getDachInfoListe, "empty")

        ' The result follows checkModulAnzahlDifferenzVerteilung on the distribution string
        ' unchanged.
        If checkModulAnzahlDifferenzVerteilung(strMdlVerteilung) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Toggles the caption between "&lt;" and "&gt;". Collapsing divides the panel's Y by 3 and
    ''' moves the split container up 50 while making it 50 taller; expanding reverses this. Because
    ''' the quotient is rounded to an integer, Y 100 becomes 33 and comes back as 99.
    ''' </summary>
    Private Sub btnKlappProj_Click(sender As Object, e As EventArgs) Handles btnKlappProj.Click
        If btnKlappProj.Text = "<" Then
            btnKlappProj.Text = ">"
            pnlVerschaltung.Location = New Drawing.Point(pnlVerschaltung.Location.X, pnlVerschaltung.Location.Y / 3)
            splitNachverschalten.Location = New Drawing.Point(splitNachverschalten.Location.X, splitNachverschalten.Location.Y - 50)
            splitNachverschalten.Size = New Drawing.Size(splitNachverschalten.Width, splitNachverschalten.Height + 50)
        Else
            btnKlappProj.Text = "<"
            pnlVerschaltung.Location = New Drawing.Point(pnlVerschaltung.Location.X, pnlVerschaltung.Location.Y * 3)
            splitNachverschalten.Location = New Drawing.Point(splitNachverschalten.Location.X, splitNachverschalten.Location.Y + 50)
            splitNachverschalten.Size = New Drawing.Size(splitNachverschalten.Width, splitNachverschalten.Height - 50)

        End If
        splitNachverschalten.Refresh()
    End Sub

    ''' <summary>
    ''' Same scheme as btnKlappProj_Click applied to pnlHauptVerschaltung. Both buttons shift the
    ''' same split container, so two collapsed panels move it up 100 in total.
    ''' </summary>
    Private Sub btnKlappNV_Click(sender As Object, e As EventArgs) Handles btnKlappNV.Click

        If btnKlappNV.Text = "<" Then
            btnKlappNV.Text = ">"
            pnlHauptVerschaltung.Location = New Drawing.Point(pnlHauptVerschaltung.Location.X, pnlHauptVerschaltung.Location.Y / 3)
            splitNachverschalten.Location = New Drawing.Point(splitNachverschalten.Location.X, splitNachverschalten.Location.Y - 50)
            splitNachverschalten.Size = New Drawing.Size(splitNachverschalten.Width, splitNachverschalten.Height + 50)
        Else
            btnKlappNV.Text = "<"
            pnlHauptVerschaltung.Location = New Drawing.Point(pnlHauptVerschaltung.Location.X, pnlHauptVerschaltung.Location.Y * 3)
            splitNachverschalten.Location = New Drawing.Point(splitNachverschalten.Location.X, splitNachverschalten.Location.Y + 50)
            splitNachverschalten.Size = New Drawing.Size(splitNachverschalten.Width, splitNachverschalten.Height - 50)

        End If
        splitNachverschalten.Refresh()
    End Sub

    ''' <summary>
    ''' Sets the split container back to its PreferredSize, which discards the height changes made
    ''' by the toggle buttons but leaves its location as it is.
    ''' </summary>
    Private Sub UserManuelleNachverschaltung_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        splitNachverschalten.Size = splitNachverschalten.PreferredSize
    End Sub

    Private Sub setMPPTemperaturTexte()
        ' Inserts m_TemperaturMax and m_TemperaturMinUmpp into the localized label templates
        ' through String.Format placeholders.
        txtFreiTemperatur.Label.Text = String.Format(UStC.TextManager.getText(T_Temperatur.Umgebung_C), m_TemperaturMax)
        txtFreiMinUmpp.Label.Text = String.Format(UStC.TextManager.getText(T_Temperatur.Modul_C), m_TemperaturMinUmpp)
    End Sub

End Class
End Namespace
