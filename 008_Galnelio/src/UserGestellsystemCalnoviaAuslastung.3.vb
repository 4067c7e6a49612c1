' Collects a Calnovia mounting system configuration from this control's combos, list views and
' checkboxes and turns it into a configured Calnovia object. erstelleGestellsystemVonGUI reads the
' current roof from getAktuellesDach and copies each selection into a new object. It then fetches
' load values for the project and roof and dispatches on the selected system type to
' erzeugeIGestellsystem. The init routines fill the system-type list and the two hook variant
' combos, and that list's order sets both Gestellsystemnummer and the dispatch. Parent supplies
' the module, project and additional load, so it must be set before any build; the read-only
' profile properties read checked items, while the build reads selected items of the same list
' views.
Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Gates the rail length choice: the rail length combo is read during a build only when this
    ''' holds True.
    ''' </summary>
    Private m_zeigeSchienenLangenAuswahl As Object

#Region "(public) Methods"

    ''' <summary>
    ''' Builds a Calnovia mounting system from the current control state. Each choice is copied
    ''' only when something is selected. The project's snow and wind loads are then added before the
    ''' system is generated.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI

        Dim dzdaten As PVscout.Dachzeichnung.DatenDachzeichnung
        ' The roof is cast once for the load lookup and getHemmwinkel; the branches below call
        ' getAktuellesDach again for construction, slope flag and Hemmwinkel.
        dzdaten = CType(getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)

        ' Parent must already be set, since its PVModul is read here and again for the generation
        ' call.
        Dim g As PVscout.BaseGestellsystem.Calnovia = New PVscout.BaseGestellsystem.Calnovia(Me.Parent.PVModul)

        If Me.HakenVarianteComboAufdach.SelectedIndex <> -1 Then
            g.HakenVariante = CType(Me.HakenVarianteComboAufdach.SelectedItem, Calnovia.Artikel.Haken.Variante)
        End If

        If Me.GestellsystemListe.SelectedIndex <> -1 Then
            ' The number is one-based, so index 0 gives 1 and index 2 gives 3, which ties it to
            ' the order initGestellsystemtypen added the types.
            g.Gestellsystemnummer = Me.GestellsystemListe.SelectedIndex + 1
        End If

        If Me.lvAuslastungBFM.SelectedItems.Count > 0 Then
            ' Only the first selected row counts, and its Tag must hold an IDachbefestigung for
            ' the cast to succeed.
            g.Dachhaken = CType(Me.lvAuslastungBFM.SelectedItems(0).Tag, Galnelio.[Interface].Statik.IDachbefestigung)
        End If

        If m_zeigeSchienenLangenAuswahl = True Then
            If Me.ComboBoxSchienenlaengen.SelectedItem IsNot Nothing Then
                ' The selected entry goes through getSchienenlaenge and then konvertiereLaenge
                ' before it is stored.
                g.Schienenlaenge = konvertiereLaenge(getSchienenlaenge(DirectCast(Me.ComboBoxSchienenlaengen.SelectedItem, SchienenlaengenAuswahl)))
            End If
        End If

        ' KLICKTOP
        g.KlickTop = (Me.HakenVarianteComboAufdach.SelectedItem = Calnovia.Artikel.Haken.Variante.KlickTop)

        ' The checkbox means a fixed spacing, so leaving it unchecked turns optimisation on.
        g.BefestigungsabstandOptimieren = Not Me.chkBefestigungsabstandFest.Checked

        If Me.TraegerProfilLv.SelectedItems.Count > 0 Then
            g.TraegerProfilArt = CType(Me.TraegerProfilLv.SelectedItems(0).Tag, Calnovia.Typ.TraegerProfilArt)
        End If

        If Me.TraegerProfilGtLv.SelectedItems.Count > 0 Then
            g.SwSchienenProfilArt = CType(Me.TraegerProfilGtLv.SelectedItems(0).Tag, Calnovia.Typ.TraegerProfilArt)
        End If

        If Me.AuflastKlemmenCombo.SelectedIndex <> -1 Then

            g.Klemmsystem = CType(Me.AuflastKlemmenCombo.SelectedItem, Calnovia.Typ.Klemmsystem)

            ' RAPID
            g.RapidKlemmeVerwenden = g.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID OrElse g.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID_MIT_ERDUNG OrElse g.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID_SW
            g.KralleKlemmeVerwenden = g.Klemmsystem = Calnovia.Typ.Klemmsystem.KRALLE

            ' Grounded end clamps follow from the two MIT_ERDUNG variants, and every other clamp
            ' clears the flag explicitly; with no clamp selected both flags keep whatever the
            ' constructor left.
            If g.Klemmsystem = Calnovia.Typ.Klemmsystem.ALUMINIUM_MIT_ERDUNG OrElse g.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID_MIT_ERDUNG Then
                g.EndklammernAusführungMitErdung = True
            Else
                g.EndklammernAusführungMitErdung = False
            End If

        End If

        ' This check sits outside the clamp selection block, so it reads g.Klemmsystem as it stands,
        ' even when no clamp is selected.
        If g.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID_SW Then
            ' The flag is only ever set to True here and is never reset on this path.
            g.demo_24_SchlüsselbreiteSchrauben = True
        End If

        ' Aluminium screws are taken only when the box is checked and a base plate is chosen;
        ' otherwise the field is cleared, so unchecking drops an earlier choice.
        If Me.chkSchraubenartAlu.Checked AndAlso Me.GestellBodenplatte.SelectedIndex <> -1 Then
            g.SchraubenartAlu = CType(Me.GestellBodenplatte.SelectedItem, Calnovia.Artikel.Schraube)
        Else
            g.SchraubenartAlu = Nothing
        End If

        If Me.Parent.Zusatzlast.IstGesetzt Then
            ' The extra load is converted with CDec and is left unchanged when the parent has none
            ' set.
            g.Zusatzlast = CDec(Me.Parent.Zusatzlast.Wert)
        End If

        ' Unlike the other choices, this one is copied without checking that anything is selected.
        g.GestellBelegung = CType(Me.comboGestellbelegung.SelectedItem, Galnelio.Typ.GestellBelegung)

        ' wg. lastberechnung...
        Dim aktProjekt As Projekt = Me.Parent.Projekt
        ' Item1 goes into sb and Item2 into sp, and the calls below pass sp before sb, so the pair
        ' reaches erzeugeIGestellsystem in reversed order.
        Dim tpl = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(aktProjekt, dzdaten)
        Dim sp As Decimal = tpl.Item2
        Dim sb As Decimal = tpl.Item1

        Dim pv As Galnelio.Artikel.PVModul = Me.Parent.PVModul
        ' The Double from getHemmwinkel is turned back into a Decimal for the generation call.
        Dim hemmwinkel As Decimal = New Decimal(getHemmwinkel(dzdaten))
        Dim eigentragendeKonstruktion As Boolean = Me.chkEigentragendeKonstruktion.Checked

        Dim aktDachart As Galnelio.Typ.Dachart = dzdaten.Dachart

        ' Dispatches on the same list whose index set Gestellsystemnummer above.
        Select Case CType(Me.GestellsystemListe.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp)
            Case PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
                g.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, pv,
                                    sp, sb, hemmwinkel, eigentragendeKonstruktion,
                                    CType(getAktuellesDach().Dachkonstruktion, Galnelio.Typ.Dachkonstruktion),
                                    getAktuellesDach().DachneigungBeruecksichtigen, getAktuellesDach().Hemmwinkel, Nothing)

            Case PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG
                g.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, pv,
                                      sp, sb, hemmwinkel, eigentragendeKonstruktion,
                                       CType(getAktuellesDach().Dachkonstruktion, Galnelio.Typ.Dachkonstruktion),
                                      getAktuellesDach().DachneigungBeruecksichtigen, getAktuellesDach().Hemmwinkel, Nothing)

            Case PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX
                ' SingleFix casts the Calnovia type value to the Galnelio enum and always passes
                ' False for the slope flag, whatever the roof says.
                g.erzeugeIGestellsystem(CType(Calnovia.Typ.Gestellsystem.SingleFix, Galnelio.Typ.Gestellsystem),
                                     pv, sp, sb, hemmwinkel, eigentragendeKonstruktion,
                                     CType(getAktuellesDach().Dachkonstruktion, Galnelio.Typ.Dachkonstruktion),
                                     False, getAktuellesDach().Hemmwinkel, Nothing)

            Case PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ
                ' This is the only branch that passes parameters, taken from
                ' userFixZKonfiguration; every other branch passes Nothing.
                g.erzeugeIGestellsystem(CType(Calnovia.Typ.Gestellsystem.FixZ, Galnelio.Typ.Gestellsystem), pv,
                             sp, sb, hemmwinkel, eigentragendeKonstruktion,
                              CType(getAktuellesDach().Dachkonstruktion, Galnelio.Typ.Dachkonstruktion),
                              getAktuellesDach().DachneigungBeruecksichtigen, getAktuellesDach().Hemmwinkel,
                              CType(Me.userFixZKonfiguration.FixZParameter, PVscout.Gestellsystem.Calnovia.FixZParameter))

            ' Any other type, or no selection at all, builds a single-layer clamp system.
            Case Else
                g.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, pv,
                                      sp, sb, hemmwinkel, eigentragendeKonstruktion,
                                       CType(getAktuellesDach().Dachkonstruktion, Galnelio.Typ.Dachkonstruktion),
                                      getAktuellesDach().DachneigungBeruecksichtigen, getAktuellesDach().Hemmwinkel, Nothing)
        End Select

        Return g

    End Function


#End Region

    Public Property Parent() As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property


#Region "Gestellparameter"

    Public ReadOnly Property TraegerProfilArtCombo() As Calnovia.Typ.TraegerProfilArt
        Get

            ' Returns Nothing when the combo is missing or has no selection.
            If Me.TraegerProfilCombo IsNot Nothing AndAlso Me.TraegerProfilCombo.SelectedItem IsNot Nothing Then
                Return CType(Me.TraegerProfilCombo.SelectedItem, Calnovia.Typ.TraegerProfilArt)
            Else
                Return Nothing
            End If

        End Get
    End Property

#Region "TraegerProfilArtLv"

    Public ReadOnly Property TraegerProfilArtLv() As Calnovia.Typ.TraegerProfilArt
        Get

            ' Uses the first checked row with a non-null Tag, whereas the build reads the first
            ' selected row of the same list.
            If Me.TraegerProfilLv IsNot Nothing AndAlso Me.TraegerProfilLv.CheckedItems.Count > 0 AndAlso Me.TraegerProfilLv.CheckedItems(0).Tag IsNot Nothing Then
                Return CType(Me.TraegerProfilLv.CheckedItems(0).Tag, Calnovia.Typ.TraegerProfilArt)
            End If

            Return Nothing

        End Get
    End Property

#End Region

#Region "TraegerProfilArtGtLv"

    Public ReadOnly Property TraegerProfilArtGtLv() As Calnovia.Typ.TraegerProfilArt
        Get

            ' Same rule as TraegerProfilArtLv, applied to the list whose selection feeds
            ' SwSchienenProfilArt in the build.
            If Me.TraegerProfilGtLv IsNot Nothing AndAlso Me.TraegerProfilGtLv.CheckedItems.Count > 0 AndAlso Me.TraegerProfilGtLv.CheckedItems(0).Tag IsNot Nothing Then
                Return CType(Me.TraegerProfilGtLv.CheckedItems(0).Tag, Calnovia.Typ.TraegerProfilArt)
            End If

            Return Nothing

        End Get
    End Property

#End Region


#End Region

#Region "Methoden zum initialisieren"


    ''' <summary>
    ''' Füllt die Liste der Gestellsystemtypen aber zeigt sie nicht an
    ''' </summary>
    ''' <param name="p_Dachart"></param>
    ''' <param name="p_Eindeckung"></param>
    ''' <remarks></remarks>
    Private Sub initGestellsystemtypen(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung)
        ' Clearing first keeps repeated calls from adding duplicates, and the order returned here
        ' later decides Gestellsystemnummer.
        Me.GestellsystemListe.Items.Clear()
        For Each gstyp As PVscout.Gestellsystem.Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.Calnovia, p_Dachart, p_Eindeckung)
            Me.GestellsystemListe.Items.Add(gstyp)
        Next
    End Sub


    ''' <summary>
    ''' Fills both hook combos with the same variants in the same order.
    ''' </summary>
    Private Sub initHakenVariante()

        Me.HakenVarianteComboAufdach.Items.Clear()
        Me.HakenVarianteComboKlickTop.Items.Clear()

        Dim varianten As List(Of Calnovia.Artikel.Haken.Variante)
        varianten = getHakenVarianten()

        For Each v As Calnovia.Artikel.Haken.Variante In varianten
            Me.HakenVarianteComboAufdach.Items.Add(v)
            Me.HakenVarianteComboKlickTop.Items.Add(v)
        Next

        ' Preselects the first variant in both combos, but only the Aufdach combo is enabled or
        ' disabled; the KlickTop combo's Enabled state is left alone.
        If Me.HakenVarianteComboAufdach.Items.Count > 0 Then
            Me.HakenVarianteComboAufdach.SelectedIndex = 0
            Me.HakenVarianteComboKlickTop.SelectedIndex = 0
            Me.HakenVarianteComboAufdach.Enabled = True
        Else
            Me.HakenVarianteComboAufdach.Enabled = False
        End If

    End Sub


#End Region

    ' Aus den Aufrufern: der Hemmwinkel des Dachs.
    Private Function getHemmwinkel(ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung) As Double
        ' Converts the roof's Hemmwinkel to Double, and the build converts it back to Decimal.
        Return CDbl(p_Dach.Hemmwinkel)
    End Function

End Class
