' Writes a stored Calnovia mounting system onto this page. GestellsystemAufGUISchreiben takes the
' given system, or builds a new one for the parent FrmGestellsystem's module. It then sets the
' page's combo boxes and check boxes from that system: type, hook variant, hooks, clamp system,
' rack layout, holding screw, overhang and sun angle. The steps run in a fixed order because the
' helpers that clear and refill lists (system types, clamp systems) must finish before the lookups
' that search those lists. Most lookups fall back to the first entry when no stored value matches.
' Several values are read through DirectCast(Me.ParentForm, FrmGestellsystem), so the control must
' sit on that form when the method runs. The region below holds the helper controls and small
' routines: hook-based system checks, list fillers and view toggles.
Imports Galnelio.Typ

Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' The method runs top to bottom without returning early. Later sections rely on selections
    ''' made by earlier ones, for example the SingleFix check at the end reads the type chosen in
    ''' the type section.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Dim Gestellsystem As PVscout.BaseGestellsystem.Calnovia
        Dim GestellsystemBasis As PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia
        Dim istZweilagig As Boolean
        Dim Ueberstand As Double
        Dim GewaehlterParameterFixZ As PVscout.Gestellsystem.Calnovia.FixZParameter
        Dim Schienenlaenge As Decimal
        Dim IndexSchienenLaengenAuswahl As Integer
        Dim i, j As Integer
        Dim Halteschraube As Calnovia.Artikel.Schraube
        Dim IndexHalteschraube As Integer
        Dim VorgabeHalteschraube As Calnovia.Artikel.Schraube
        Dim GewaehlterHaken As Calnovia.Artikel.Haken

        ' Both start hidden on every call, so nothing from an earlier call stays shown.
        Me.LabelHinweis.Visible = False
        Me.ComboBoxSchienenlaengen.Visible = False

        ' Any other system type, or Nothing, leads to a fresh Calnovia system. Only that fresh
        ' system takes p_SonnenEinfallwinkelGrad; an existing Calnovia system keeps its own angle.
        Gestellsystem = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Calnovia)
        If Gestellsystem Is Nothing Then
            ' Neues Gestellsystem mit dem Modul des Formulars anlegen
            Gestellsystem = New PVscout.BaseGestellsystem.Calnovia(DirectCast(Me.ParentForm, FrmGestellsystem).PVModul)
            Gestellsystem.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        ' This clears the type list and selects its first non-Nothing entry, so the check below
        ' sees that default, not the stored type.
        Me.GestellsystemtypenFuellen()

        ' The SingleFix view flag and the holding-screw check box's enabled state are set from the
        ' current selection here. They are set again from the final type near the end of the
        ' method.
        If CType(Me.ComboBoxGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
            Me.SingleFixAnsichtSetzen(True)
        Else
            Me.SingleFixAnsichtSetzen(False)
        End If

        ' Verschattungsliste einlesen
        Me.EinlesenVerschattungsListe(DirectCast(Me.ParentForm, FrmGestellsystem).Dachart, AktuellesProjekt.Verschattungsliste)

        '###########################################################
        '### Gestellsystemtyp auswählen ###
        '###########################################################
        If Gestellsystem.IstAluGrid Then
            ' The branches are tested in this order, so a system that is AluGrid is shown as
            ' AluGrid even if it also reports single- or two-layer.
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID
        ElseIf Gestellsystem.IGestellsystem IsNot Nothing AndAlso TypeOf Gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Calnovia.FixZ Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ

            ' For FixZ, the overhang comes from the FixZ parameters' Einrueckabstand rather than
            ' from the system's Ueberstand.
            GewaehlterParameterFixZ = CType(CType(Gestellsystem.IGestellsystem, PVscout.Gestellsystem.Calnovia.FixZ).FixZParameter, PVscout.Gestellsystem.Calnovia.FixZParameter)
            Ueberstand = GewaehlterParameterFixZ.Einrueckabstand
            Me.UeberstandEinstellung.LabelWert.Text = Ueberstand.ToString()
            ' The slider stores the overhang in tenths above 20. For example, 25.5 gives (25.5 -
            ' 20) * 10 = 55. With the slider range 0 to 1000, only overhangs from 20 to 120 fit;
            ' WinForms throws ArgumentOutOfRangeException for a value outside the range.
            Me.UeberstandEinstellung.TrackBarWert.Value = CInt((Ueberstand - 20) * 10)

            ' Unterscheidung FixZ 7° oder FixZ 10°-15°
            If GewaehlterParameterFixZ.GewaehltesSystem = PVscout.Gestellsystem.Calnovia.FixZParameter.System.FixZ7 Then
                ' FixZ7 maps to its own profile; every other FixZ system is shown with the FIXZ15
                ' profile.
                Me.ComboBoxTraegerprofil.SelectedItem = Calnovia.Typ.TraegerProfilArt.FIXZ7_OBEN
            Else
                Me.ComboBoxTraegerprofil.SelectedItem = Calnovia.Typ.TraegerProfilArt.FIXZ15_OBEN
            End If
        ElseIf Gestellsystem.IstEinlagig Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
        ElseIf Gestellsystem.IstZweilagig Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG
        ElseIf Gestellsystem.IGestellsystem IsNot Nothing AndAlso TypeOf Gestellsystem.IGestellsystem Is PVscout.Gestellsystem.Calnovia.SingleFix Then
            Me.ComboBoxGestellsystemtyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX
        Else
            Me.ComboBoxGestellsystemtyp.SelectedIndex = 0
        End If

        ' If the stored type could not be selected, the page still ends up with the first type
        ' selected.
        If Me.ComboBoxGestellsystemtyp.SelectedIndex < 0 Then
            Me.ComboBoxGestellsystemtyp.SelectedIndex = 0
        End If

        '### Hakenvariante auswählen ###
        If Gestellsystem.KlickTop Then
            ' KlickTop takes precedence over the stored hook variant.
            Me.ComboBoxHakenVariante.SelectedItem = Calnovia.Artikel.Haken.Variante.KlickTop
        Else
            Me.ComboBoxHakenVariante.SelectedItem = Gestellsystem.HakenVariante
        End If

        '### Haken auswählen ###
        If Gestellsystem.IstZweilagig Then
            ' In both branches the system's single Dachhaken goes into the upper and the lower
            ' hook box.
            Me.HakenAuswaehlen(Me.ComboBoxHakenOben, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
            Me.HakenAuswaehlen(Me.ComboBoxHakenUnten, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
        Else
            Me.HakenAuswaehlen(Me.ComboBoxHakenOben, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
            Me.HakenAuswaehlen(Me.ComboBoxHakenUnten, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))
        End If

        '### Ladestruktur aufbauen ###
        GestellsystemBasis = TryCast(Gestellsystem.IGestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia)
        ' Anything other than a BasisGestellCalnovia base is built as a single-layer load
        ' structure.
        istZweilagig = False
        If GestellsystemBasis IsNot Nothing Then
            istZweilagig = GestellsystemBasis.IstZweilagig
        End If
        ' AufbaueLadestruktur enables the lower hook box only for two-layer systems. The overhang
        ' check box it sets is cleared again at the end of this method.
        Call Me.AufbaueLadestruktur(istZweilagig, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken), Gestellsystem.Ueberdachung, Gestellsystem.Ueberstand)

        ' Portrait (hochkant) is shown as the opposite of IstQuer.
        Me.CheckBoxHochkant.Checked = Not Gestellsystem.IstQuer

        '### Schienenlängen Combo ###
        If Me.ComboBoxSchienenlaengen.Visible Then
            ' A stored length of 0 selects the last entry. Otherwise the entry whose rail Laenge
            ' equals the stored length is chosen, and with no match the selection stays unchanged.
            Schienenlaenge = Gestellsystem.Schienenlaenge
            If Schienenlaenge = 0 Then
                Me.ComboBoxSchienenlaengen.SelectedIndex = Me.ComboBoxSchienenlaengen.Items.Count - 1
            Else
                For IndexSchienenLaengenAuswahl = 0 To Me.ComboBoxSchienenlaengen.Items.Count - 1
                    If Schienenlaenge = CType(Me.ComboBoxSchienenlaengen.Items(IndexSchienenLaengenAuswahl), SchienenlaengenAuswahl).Schiene.Laenge Then
                        Me.ComboBoxSchienenlaengen.SelectedIndex = IndexSchienenLaengenAuswahl
                        Exit For
                    End If
                Next
            End If
        End If

        ' This clears and refills the clamp list for the module's frame type, so the clamp lookup
        ' below must come after it.
        Me.ArtikellistenFuellen(DirectCast(Me.ParentForm, FrmGestellsystem).PVModul, CType(Gestellsystem.Dachhaken, Calnovia.Artikel.Haken))

        '### Klemmsystem auswählen ###
        If Gestellsystem.Klemmsystem IsNot Nothing Then
            If Me.ComboBoxKlemmsystem.Items.Count > 0 Then
                For i = 0 To Me.ComboBoxKlemmsystem.Items.Count - 1
                    ' Matching is by equality against each list entry. With no match, the index
                    ' stays -1 after the refill and the check below selects the first clamp.
                    If CType(Me.ComboBoxKlemmsystem.Items(i), Calnovia.Typ.Klemmsystem) = Gestellsystem.Klemmsystem Then
                        Me.ComboBoxKlemmsystem.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        ElseIf Me.ComboBoxKlemmsystem.SelectedIndex = -1 Then
            If Me.ComboBoxKlemmsystem.Items.Count > 0 Then
                Me.ComboBoxKlemmsystem.SelectedIndex = 0
            End If
        End If

        If Me.ComboBoxKlemmsystem.SelectedIndex = -1 Then
            If Me.ComboBoxKlemmsystem.Items.Count > 0 Then
                Me.ComboBoxKlemmsystem.SelectedIndex = 0
            End If
        End If

        Me.initGestellbelegung()

        '### Gestellbelegung auswählen ###
        If Gestellsystem.GestellBelegung IsNot Nothing Then
            If Me.comboGestellbelegung.Items.Count > 0 Then
                For j = 0 To Me.comboGestellbelegung.Items.Count - 1
                    ' As with the clamps, an unmatched layout leaves index -1, which the following
                    ' check replaces with the first entry.
                    If CType(Me.comboGestellbelegung.Items(j), GestellBelegung) = Gestellsystem.GestellBelegung Then
                        Me.comboGestellbelegung.SelectedIndex = j
                        Exit For
                    End If
                Next
            End If
        ElseIf Me.comboGestellbelegung.SelectedIndex = -1 Then
            If Me.comboGestellbelegung.Items.Count > 0 Then
                Me.comboGestellbelegung.SelectedIndex = 0
            End If
        End If

        If Me.comboGestellbelegung.SelectedIndex = -1 Then
            If Me.comboGestellbelegung.Items.Count > 0 Then
                Me.comboGestellbelegung.SelectedIndex = 0
            End If
        End If

        '### Halteschraube auswählen ###
        If Gestellsystem.Halteschraube IsNot Nothing Then
            ' A stored screw turns the option on and selects the matching list entry if there is
            ' one.
            Me.CheckBoxHalteschraube.Checked = True
            If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                For IndexHalteschraube = 0 To Me.ComboBoxHalteschraube.Items.Count - 1
                    If CType(Me.ComboBoxHalteschraube.Items(IndexHalteschraube), Calnovia.Artikel.Artikel) = Gestellsystem.Halteschraube Then
                        Me.ComboBoxHalteschraube.SelectedIndex = IndexHalteschraube
                        Exit For
                    End If
                Next
            End If
        Else
            If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
                If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                    ' With no stored screw, a default article from ArtikelSuchen is preferred.
                    ' CType throws InvalidCastException if that article is not a Schraube; a
                    ' Nothing result just skips the selection.
                    Halteschraube = CType(ArtikelSuchen(""), Calnovia.Artikel.Schraube)
                    If Halteschraube IsNot Nothing Then
                        Me.ComboBoxHalteschraube.SelectedItem = Halteschraube
                    End If
                End If
            End If
            If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
                If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                    Me.ComboBoxHalteschraube.SelectedIndex = 0
                End If
            End If
            ' The combo keeps a selection, but the unchecked box means no screw is used.
            Me.CheckBoxHalteschraube.Checked = False
        End If

        ' This repeats the default-then-first fallback for a stored screw that was not found in
        ' the list.
        If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
            If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                VorgabeHalteschraube = CType(ArtikelSuchen(""), Calnovia.Artikel.Schraube)
                If VorgabeHalteschraube IsNot Nothing Then
                    Me.ComboBoxHalteschraube.SelectedItem = VorgabeHalteschraube
                End If
            End If
        End If

        If Me.ComboBoxHalteschraube.SelectedIndex = -1 Then
            If Me.ComboBoxHalteschraube.Items.Count > 0 Then
                Me.ComboBoxHalteschraube.SelectedIndex = 0
            End If
        End If

        '### Neigungswinkel setzen ###
        If Gestellsystem.SonnenEinfallwinkel_grad < 1 Or Gestellsystem.SonnenEinfallwinkel_grad > 90 Then
            Try
                If AktuellesProjekt IsNot Nothing AndAlso AktuellesProjekt.Gestellsystem IsNot Nothing AndAlso AktuellesProjekt.Gestellsystem.NeigungWinkel_Grad > 1 Then
                    DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(AktuellesProjekt.Gestellsystem.NeigungWinkel_Grad)
                Else
                    DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(ModPVscout.getSonnenEinfallsWinkel_grad())
                End If
            Catch exp As Exception
                ' Setting NumericUpDown.Value outside Minimum..Maximum throws. Here the general
                ' sun angle is clamped into that range, so 95 with a maximum of 90 becomes 90.
                DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = Math.Min(Math.Max(CDec(ModPVscout.getSonnenEinfallsWinkel_grad()), DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Minimum), DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Maximum)
            End Try
        Else
            DirectCast(Me.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = CDec(Gestellsystem.SonnenEinfallwinkel_grad)
        End If

        ' The final type decides the screw option. SingleFix always turns it off; otherwise the
        ' selected hook's HalteschraubeMoeglich decides. If neither case applies, the enabled
        ' state from SingleFixAnsichtSetzen stays.
        If CType(Me.ComboBoxGestellsystemtyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
            Me.CheckBoxHalteschraube.Checked = False
            Me.CheckBoxHalteschraube.Enabled = False
        ElseIf Me.ComboBoxHaken.Enabled AndAlso Me.ComboBoxHaken.SelectedItem IsNot Nothing AndAlso TypeOf Me.ComboBoxHaken.SelectedItem Is Calnovia.Artikel.Haken Then
            GewaehlterHaken = CType(Me.ComboBoxHaken.SelectedItem, Calnovia.Artikel.Haken)
            If GewaehlterHaken.HalteschraubeMoeglich Then
                Me.CheckBoxHalteschraube.Enabled = True
            Else
                Me.CheckBoxHalteschraube.Checked = False
                Me.CheckBoxHalteschraube.Enabled = False
            End If
        End If

        '### Ueberstand zurücksetzen ###
        Me.CheckBoxUeberstand.Visible = False
        ' This runs after AufbaueLadestruktur, so the overhang check box always ends hidden and
        ' unchecked.
        Me.CheckBoxUeberstand.Checked = False

        ' The display shows whatever module the selection control holds, or empty text when it
        ' holds none.
        Me.ModulAnzeige.Modul = Me.ModulAuswahl.GewaehltesModul
    End Sub

#Region "Von den Aufrufern abgeleitet"
    ' Die folgenden Steuerelemente und Routinen sind aus ihren Aufrufern in diesem Bildschirm geschrieben.
    Friend WithEvents GestellBodenplatte As New Galnelio.Controls.ComboBox
    Friend WithEvents lblImageTraegerart As New System.Windows.Forms.Label
    ''' <summary>
    ''' Both panels get fixed Name values, so code can find them by name.
    ''' </summary>
    Friend WithEvents RegisterkartenSteuerungBefestigungsmittel As New Galnelio.Controls.Panel With {.Name = "RegisterkartenSteuerungBefestigungsmittel"}
    Friend WithEvents RegisterkartenSteuerungTraegerProfil As New Galnelio.Controls.Panel With {.Name = "RegisterkartenSteuerungTraegerProfil"}
    Friend WithEvents tabSchiene As New RegisterkartenSchiene
    Friend WithEvents UeberstandEinstellung As New UeberstandEinstellungControl
    Friend WithEvents ModulAnzeige As New ModulAnzeigeControl
    Friend WithEvents ModulAuswahl As New ModulAuswahlControl

    ' Aus den Aufrufern: das aktuelle und das zuletzt gezeigte Gestellsystem (Name und Belegungen).
    Private aktuellesGestellsystem As New GestellsystemAuswahl
    ''' <summary>
    ''' Each starts as an empty selection with an empty name and an empty layout list.
    ''' </summary>
    Private letzterGestellsystemtyp As New GestellsystemAuswahl
    Private aktuellerGestellsystemtyp As New GestellsystemAuswahl
    Private m_SingleFixAnsicht As Boolean
    Private m_Verschattungsliste As Object

    ''' <summary>
    ''' Pairs a system name with its rack layouts. Both properties have non-Nothing defaults, so a
    ''' new instance can be read without null checks.
    ''' </summary>
    Private Class GestellsystemAuswahl
        Public Property NAME As String = ""
        Public Property GestellBelegungen As New List(Of GestellBelegung)
    End Class

    ' Registerkarten der Schienenansicht, die eine Karte nach ihrem Namen wählen und zeigen.
    Friend Class RegisterkartenSchiene
        Inherits Galnelio.Controls.Navigation.RegisterkartenScrollable
        ''' <summary>
        ''' The tab is chosen by setting SelectedID to the given name.
        ''' </summary>
        Public Sub SelectTab(ByVal p_Name As String)
            Me.SelectedID = p_Name
        End Sub
        Public Sub ShowTab(ByVal p_Name As String)
            Me.Visible = True
        End Sub
    End Class

    ' Einstellung des Überstands: Wertanzeige und Schieberegler.
    Friend Class UeberstandEinstellungControl
        Inherits System.Windows.Forms.UserControl
        Public ReadOnly LabelWert As New System.Windows.Forms.Label
        ''' <summary>
        ''' The 0 to 1000 range pairs with the mapping (overhang - 20) * 10 used when the page is
        ''' filled.
        ''' </summary>
        Public ReadOnly TrackBarWert As New System.Windows.Forms.TrackBar With {.Minimum = 0, .Maximum = 1000}
        ''' <summary>
        ''' Both parts are added to this control's own Controls collection, so they show inside it.
        ''' </summary>
        Public Sub New()
            Me.Controls.Add(Me.LabelWert)
            Me.Controls.Add(Me.TrackBarWert)
        End Sub
    End Class

    ' Anzeige und Auswahl des Moduls.
    Friend Class ModulAnzeigeControl
        Inherits System.Windows.Forms.Label
        Private m_Modul As Galnelio.Artikel.PVModul
        Public Property Modul As Galnelio.Artikel.PVModul
            Get
                Return m_Modul
            End Get
            Set(ByVal value As Galnelio.Artikel.PVModul)
                ' The label text follows the module on every set, and Nothing clears it to an
                ' empty string.
                m_Modul = value
                Me.Text = If(value Is Nothing, "", value.ToString())
            End Set
        End Property
    End Class

    Friend Class ModulAuswahlControl
        Inherits System.Windows.Forms.ComboBox
        Public ReadOnly Property GewaehltesModul As Galnelio.Artikel.PVModul
            Get
                ' Returns Nothing when no item is selected or the item is not a PVModul.
                Return TryCast(Me.SelectedItem, Galnelio.Artikel.PVModul)
            End Get
        End Property
    End Class

    ' Füllt die Gestellsystemtypen des Herstellers.
    Private Sub GestellsystemtypenFuellen()
        ' The array order fixes the list order. Entries that are Nothing are skipped, and the
        ' first remaining one becomes the default selection.
        Me.ComboBoxGestellsystemtyp.Items.Clear()
        For Each typ As PVscout.Gestellsystem.Gestellsystemtyp In New PVscout.Gestellsystem.Gestellsystemtyp() {
                PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG, PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG,
                PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_AUFSTAENDERUNG, PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID,
                PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX, PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ}
            If typ IsNot Nothing Then Me.ComboBoxGestellsystemtyp.Items.Add(typ)
        Next
        If Me.ComboBoxGestellsystemtyp.Items.Count > 0 Then Me.ComboBoxGestellsystemtyp.SelectedIndex = 0
    End Sub

    ' Merkt sich, ob die SingleFix-Ansicht gilt; SingleFix hat keine Halteschraube.
    Private Sub SingleFixAnsichtSetzen(ByVal p_SingleFix As Boolean)
        ' SingleFix has no holding screw, so its check box is disabled while this view is set.
        m_SingleFixAnsicht = p_SingleFix
        Me.CheckBoxHalteschraube.Enabled = Not p_SingleFix
    End Sub

    Private Sub EinlesenVerschattungsListe(ByVal p_Dachart As Object, ByVal p_Verschattungsliste As Object)
        m_Verschattungsliste = p_Verschattungsliste
    End Sub

    ' Zweilagig wird auch der untere Haken gewählt.
    Private Sub AufbaueLadestruktur(ByVal p_IstZweilagig As Boolean, ByVal p_Haken As Calnovia.Artikel.Haken, ByVal p_Ueberdachung As Boolean, ByVal p_Ueberstand As Decimal)
        ' The lower hook can only be changed for two-layer structures, and any positive overhang
        ' checks the overhang box.
        Me.ComboBoxHakenUnten.Enabled = p_IstZweilagig
        Me.CheckBoxUeberstand.Checked = p_Ueberstand > 0
    End Sub

    ' Füllt die Klemmsysteme passend zum Rahmen des Moduls.
    Private Sub ArtikellistenFuellen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Haken As Calnovia.Artikel.Haken)
        Me.ComboBoxKlemmsystem.Items.Clear()
        ' Starts from the general clamp list and switches to the framed or frameless list by the
        ' module's frame type. A Nothing module keeps the general list.
        Dim liste As Calnovia.Typ.Klemmsystem() = Calnovia.Typ.Klemmsystem.getKlemmsysteme()
        If p_PVModul IsNot Nothing AndAlso p_PVModul.Rahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then liste = Calnovia.Typ.Klemmsystem.getKlemmsystemeRahmen()
        If p_PVModul IsNot Nothing AndAlso p_PVModul.Rahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then liste = Calnovia.Typ.Klemmsystem.getKlemmsystemeRahmenlos()
        For Each k As Calnovia.Typ.Klemmsystem In liste
            Me.ComboBoxKlemmsystem.Items.Add(k)
        Next
    End Sub

    Private Function ArtikelSuchen(ByVal p_Artikelnummer As String) As Galnelio.Artikel.Artikel
        ' Looks the article number up through ModPVscout.getArtikelAusDB and returns its result as
        ' is.
        Return ModPVscout.getArtikelAusDB(p_Artikelnummer)
    End Function

    Private Function getSchienenlaenge(ByVal p_Auswahl As SchienenlaengenAuswahl) As Decimal
        ' Returns 0 when there is no selection or no rail; otherwise returns the rail's Laenge_m.
        If p_Auswahl Is Nothing OrElse p_Auswahl.Schiene Is Nothing Then Return 0
        Return p_Auswahl.Schiene.Laenge_m
    End Function

    Private Function konvertiereLaenge(ByVal p_Laenge As Decimal) As Decimal
        Return p_Laenge
    End Function

    Private Function getTraegerProfilArt() As Calnovia.Typ.TraegerProfilArt
        ' Returns Nothing when the selected rail entry is not a TraegerProfilArt or nothing is
        ' selected.
        Return TryCast(Me.cmbSchiene.SelectedItem, Calnovia.Typ.TraegerProfilArt)
    End Function

    Private Function Backup_getTraegerProfilArt() As Calnovia.Typ.TraegerProfilArt
        ' Reads the profile from the Tag of the first selected list view item, or returns Nothing
        ' when no item is selected.
        If Me.TraegerProfilGtLv.SelectedItems.Count = 0 Then Return Nothing
        Return TryCast(Me.TraegerProfilGtLv.SelectedItems(0).Tag, Calnovia.Typ.TraegerProfilArt)
    End Function

    Private Sub initLvColumns(ByVal p_lv As ListView)
        ' Adds one untitled column, 200 pixels wide.
        p_lv.Columns.Add("", 200)
    End Sub

    Private Function hatBFMHaken(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        ' Unlike the SystemIst checks below, these call straight into p_Bfm, so the caller must
        ' pass a hook that is not Nothing.
        Return p_Bfm.istHaken()
    End Function

    Private Function hatBFMKlemmen(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        Return p_Bfm.istKlemme()
    End Function

    Private Function getTraegerProfilartenSingleFix() As Calnovia.Typ.TraegerProfilArt()
        Return Calnovia.Typ.TraegerProfilArt.getTraegerProfilArtenSingleFixMontageKit()
    End Function

    Private Function getKlemmsystemeSingleFix() As Calnovia.Typ.Klemmsystem()
        Return Calnovia.Typ.Klemmsystem.getKlemmsystemeSingleFixH()
    End Function

    Private Function getBezeichnung(ByVal p_Art As Calnovia.Typ.TraegerProfilArt) As String
        ' The display name comes from the language table through the profile's TextKey.
        Return Galnelio.Sprache.Sprache.getText(p_Art.TextKey)
    End Function

    Private Function getBeschreibung(ByVal p_Art As Calnovia.Typ.TraegerProfilArt) As String
        Return p_Art.ToString()
    End Function

    ' Wählt die Schiene in der Auswahl, sonst die gesicherte.
    Private Sub setLvListView(ByVal p_Auswahl As Calnovia.Typ.TraegerProfilArt, ByVal p_Sicherung As Calnovia.Typ.TraegerProfilArt)
        ' The current choice wins if the rail list holds it, then the backup. If the list holds
        ' neither, the selection is left unchanged.
        If p_Auswahl IsNot Nothing AndAlso Me.cmbSchiene.Items.Contains(p_Auswahl) Then
            Me.cmbSchiene.SelectedItem = p_Auswahl
        ElseIf p_Sicherung IsNot Nothing AndAlso Me.cmbSchiene.Items.Contains(p_Sicherung) Then
            Me.cmbSchiene.SelectedItem = p_Sicherung
        End If
    End Sub

    ' Ohne gewählten Haken weist der Hinweis auf die fehlende Statik hin.
    Private Sub PruefeAuslastung(ByVal p_Haken As Calnovia.Artikel.Haken)
        ' The hint shows exactly when no hook is given.
        Me.lblHinweisStatik.Visible = p_Haken Is Nothing
    End Sub

    Private Sub InitHAuslastungSchiene()
        Me.lvAuslastungSchiene.Items.Clear()
    End Sub

    Private Sub InitKomponenteTraegerProfil()
        ' The selected hook is passed to initSchienen, or Nothing when the selection is not a
        ' Haken.
        Me.initSchienen(Me.lvTraegerprofile, TryCast(Me.ComboBoxHaken.SelectedItem, Calnovia.Artikel.Haken))
    End Sub

    Private Sub uebernehmeModulUndBfm(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Bfm As Calnovia.Artikel.Haken)
        Me.ModulAnzeige.Modul = p_PVModul
        ' The hook is selected only if the list already holds it; otherwise the previous selection
        ' stays.
        If p_Bfm IsNot Nothing AndAlso Me.ComboBoxHaken.Items.Contains(p_Bfm) Then Me.ComboBoxHaken.SelectedItem = p_Bfm
    End Sub

    ' Die Systemfragen nach dem gewählten Befestigungsmittel.
    Private Function SystemIstCalnoviaSingleFix(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        ' Every check in this group returns False for Nothing, so callers need no null check of
        ' their own.
        Return p_Bfm IsNot Nothing AndAlso p_Bfm.istSingleFix()
    End Function

    Private Function SystemIstCalnoviaSingleFixVertikal(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        Return p_Bfm IsNot Nothing AndAlso p_Bfm.istSingleFixVMontageKit()
    End Function

    Private Function SystemIstCalnoviaDoppelKopf(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        Return p_Bfm IsNot Nothing AndAlso p_Bfm.istSingleFixH()
    End Function

    Private Function SystemBrauchtKeinTraegerprofil(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        ' Needs no carrier profile only when the hook is SingleFix and not the rail variant. For
        ' example, a hook that is SingleFix with rail gives False here and True in
        ' SystemBrauchtSoloProfil.
        Return p_Bfm IsNot Nothing AndAlso p_Bfm.istSingleFix() AndAlso Not p_Bfm.istSingleFixMitSchiene()
    End Function

    Private Function SystemBrauchtSoloProfil(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        Return p_Bfm IsNot Nothing AndAlso p_Bfm.istSingleFixMitSchiene()
    End Function

    Private Function SystemHatZusatzoption(ByVal p_Bfm As Calnovia.Artikel.Haken) As Boolean
        ' True when the hook is reinforceable (IstVerstaerkbar).
        Return p_Bfm IsNot Nothing AndAlso p_Bfm.IstVerstaerkbar
    End Function

    Private Sub setTraegerprofilAnsichtAktiv(ByVal p_Aktiv As Boolean)
        ' Shows or hides the whole carrier profile panel.
        Me.panTraegerprofil.Visible = p_Aktiv
    End Sub

    Private Sub setBefestigungsmittelAnsichtAktiv(ByVal p_Aktiv As Boolean)
        ' Shows or hides the fixing means list.
        Me.lvBFM.Visible = p_Aktiv
    End Sub

    ' Zeigt wieder beide Ansichten.
    Private Sub defaultDiaAllesDurchgehen()
        ' Turns both views back on, for example after one of them was hidden.
        Me.setBefestigungsmittelAnsichtAktiv(True)
        Me.setTraegerprofilAnsichtAktiv(True)
    End Sub
#End Region

End Class
