' Builds a LANDANEX mounting-system object from the settings in this control, and fills the
' control's option lists. erstelleGestellsystemVonGUI reads the roof drawing, the project loads
' and the module from the form held in Parent. It collects hook, base screw, connector, angle and
' screw length from the controls, picks a variant from the selected type, and hands everything to
' konfiguriereGestellsystem. The init methods fill the type, hook and base-screw lists from
' GestellsystemManager and the database, and the hook list is filtered by the system type and roof
' covering passed in. Parent must be assigned before any method reads the project or module.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Namespace LANDANEX.GUI
    Partial Public Class UserGestellsystem
        Inherits Galnelio.UserControl
        Implements Galnelio.IUserGestellsystemTyp

        ''' <summary>
        ''' Returns a new LANDANEX object each call. When p_DatenVonOberflaecheUbernehmen is False,
        ''' the type number, screw length, hook, base screw and connector keep their defaults
        ''' (Nothing or False). The angle, screw length passed on, module orientation and shortening
        ''' flags are still read from the controls in either case.
        ''' </summary>
        Public Overloads Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
            Dim gestellsystem As New PVscout.BaseGestellsystem.LANDANEX
            Dim modul As Galnelio.Artikel.PVModul
            Dim dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
            dachzeichnung = DirectCast(erstelleDachzeichnungVonGUI(), PVscout.Dachzeichnung.DatenDachzeichnung)

            Dim dachhaken As LANDANEX.Artikel.Haken = Nothing
            Dim klemme As LANDANEX.Artikel.Klemme = Nothing
            Dim schlitzvorgabe As LANDANEX.Typ.Schienentyp = Nothing
            Dim kabelverlegetyp As LANDANEX.Typ.Schienentyp = Nothing
            Dim verbinder As Boolean = False
            Dim grundtraeger As LANDANEX.Artikel.Schraube = Nothing
            Dim winkel As Integer
            Dim laengeSchraube As Integer

            ' Projektdaten
            Dim proj As Projekt = DirectCast(Me.Parent, FrmGestellsystem).Projekt
            Dim schnee_wind_kN_pro_qm As System.Tuple(Of Decimal, Decimal)
            ' The tuple holds the ground snow load in Item1 and the wind load in Item2, both in kN
            ' per square metre, which is why they are unpacked in reverse order.
            schnee_wind_kN_pro_qm = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(proj, dachzeichnung)
            Dim windlast As Decimal = schnee_wind_kN_pro_qm.Item2
            Dim schneelast As Decimal = schnee_wind_kN_pro_qm.Item1
            modul = DirectCast(Me.Parent, FrmGestellsystem).PVModul
            Dim dachhoehe As Decimal = New Decimal(dachzeichnung.Dachhoehe_in_m)

            If p_DatenVonOberflaecheUbernehmen Then
                If Me.GestellsystemTypComboBox.SelectedIndex <> -1 Then
                    ' The type number is positional: combo index 0 becomes Typnummer 1. The list
                    ' is filtered in initGestellsystemTyp, so the same type can get a different
                    ' number on a corrugated fibre-cement roof, where one entry is skipped.
                    gestellsystem.Typnummer = Me.GestellsystemTypComboBox.SelectedIndex + 1
                End If
                If Me.Parent.SchraubenlaengeNumericUpDown.Enabled Then
                    gestellsystem.Schraubenlaenge = CInt(Me.Parent.SchraubenlaengeNumericUpDown.Value)
                End If
                If Me.DachhakenComboBox.SelectedIndex <> -1 Then
                    dachhaken = DirectCast(Me.DachhakenComboBox.SelectedItem, LANDANEX.Artikel.Haken)
                End If
                ' A disabled checkbox counts as no connector, even if it is still ticked.
                If Me.VerbinderCheckBox.Enabled Then
                    If Me.VerbinderCheckBox.Checked Then
                        verbinder = True
                    End If
                End If
                If Me.GrundtraegerComboBox.SelectedIndex <> -1 Then
                    ' The type check leaves grundtraeger as Nothing if the selected item is not a
                    ' screw article, instead of letting DirectCast throw.
                    If TypeOf Me.GrundtraegerComboBox.SelectedItem Is LANDANEX.Artikel.Schraube Then
                        grundtraeger = DirectCast(Me.GrundtraegerComboBox.SelectedItem, LANDANEX.Artikel.Schraube)
                    End If
                End If
            End If

            ' Integer.MinValue marks "no angle chosen" while the angle box is hidden. With the box
            ' visible and 15 selected, winkel becomes 15 and that value reaches both
            ' erzeugeIGestellsystem and, for tilted systems, Anstellwinkel_grad.
            winkel = Integer.MinValue
            If Me.AnstellwinkelComboBox.Visible Then
                winkel = CInt(Me.AnstellwinkelComboBox.SelectedItem)
            End If

            ' Same sentinel for the screw length, used when the screw-length field on the parent
            ' form is disabled.
            laengeSchraube = Integer.MinValue
            If Me.Parent.SchraubenlaengeNumericUpDown.Enabled Then
                laengeSchraube = CInt(Me.Parent.SchraubenlaengeNumericUpDown.Value)
            End If

            Dim moduleQuer As Object = Me.ModuleQuerCheckBox.Checked
            Dim aufstaenderverkuerzung As Object = Me.AufstaenderverkuerzungCheckBox.Checked

            ' Select Case True runs the first Case whose comparison is True. A selection matching
            ' none of the six known types, including no selection, ends in Case Else.
            Select Case True

                Case DirectCast(Me.GestellsystemTypComboBox.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG
                    ' Single-layer variants set only the slot preset rail type; kabelverlegetyp
                    ' stays Nothing for them.
                    schlitzvorgabe = DirectCast(LANDANEX.Typ.Schienentyp.getByKey(""), LANDANEX.Typ.Schienentyp)
                    konfiguriereGestellsystem(gestellsystem, LANDANEX.Typ.Gestellsystem.EINLEGESYSTEM_EINLAGIG, modul,
                                         windlast,
                                         schneelast, dachhoehe, dachzeichnung.Dachneigung, dachhaken, grundtraeger, verbinder, schlitzvorgabe, kabelverlegetyp, winkel, laengeSchraube, klemme, CBool(moduleQuer), CBool(aufstaenderverkuerzung), dachzeichnung.istFlachdach(dachzeichnung.Dachart))

                Case DirectCast(Me.GestellsystemTypComboBox.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG
                    schlitzvorgabe = DirectCast(LANDANEX.Typ.Schienentyp.getByKey(""), LANDANEX.Typ.Schienentyp)
                    konfiguriereGestellsystem(gestellsystem, Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, modul,
                                       windlast,
                                         schneelast, dachhoehe, dachzeichnung.Dachneigung, dachhaken, grundtraeger, verbinder, schlitzvorgabe, kabelverlegetyp, winkel, laengeSchraube, klemme, CBool(moduleQuer), CBool(aufstaenderverkuerzung), dachzeichnung.istFlachdach(dachzeichnung.Dachart))

                Case DirectCast(Me.GestellsystemTypComboBox.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG
                    schlitzvorgabe = DirectCast(LANDANEX.Typ.Schienentyp.getByKey(""), LANDANEX.Typ.Schienentyp)
                    ' Two-layer variants also look up a rail type for cable routing in addition to
                    ' the slot preset.
                    kabelverlegetyp = DirectCast(LANDANEX.Typ.Schienentyp.getByKey(""), LANDANEX.Typ.Schienentyp)
                    konfiguriereGestellsystem(gestellsystem, Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, modul,
                                       windlast,
                                         schneelast, dachhoehe, dachzeichnung.Dachneigung, dachhaken, grundtraeger, verbinder, schlitzvorgabe, kabelverlegetyp, winkel, laengeSchraube, klemme, CBool(moduleQuer), CBool(aufstaenderverkuerzung), dachzeichnung.istFlachdach(dachzeichnung.Dachart))

                Case DirectCast(Me.GestellsystemTypComboBox.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_ZWEILAGIG
                    schlitzvorgabe = DirectCast(LANDANEX.Typ.Schienentyp.getByKey(""), LANDANEX.Typ.Schienentyp)
                    kabelverlegetyp = DirectCast(LANDANEX.Typ.Schienentyp.getByKey(""), LANDANEX.Typ.Schienentyp)
                    konfiguriereGestellsystem(gestellsystem, LANDANEX.Typ.Gestellsystem.EINLEGESYSTEM_ZWEILAGIG, modul,
                                      windlast,
                                         schneelast, dachhoehe, dachzeichnung.Dachneigung, dachhaken, grundtraeger, verbinder, schlitzvorgabe, kabelverlegetyp, winkel, laengeSchraube, klemme, CBool(moduleQuer), CBool(aufstaenderverkuerzung), dachzeichnung.istFlachdach(dachzeichnung.Dachart))

                Case DirectCast(Me.GestellsystemTypComboBox.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_SUED
                    ' Tilted mountings always pass False for portrait-or-landscape and post
                    ' shortening, whatever the checkboxes show. schlitzvorgabe and kabelverlegetyp
                    ' stay Nothing here.
                    konfiguriereGestellsystem(gestellsystem, LANDANEX.Typ.Gestellsystem.AUFSTAENDERUNG_SUED, modul,
                                              windlast,
                                         schneelast, dachhoehe, dachzeichnung.Dachneigung, dachhaken, grundtraeger, verbinder, schlitzvorgabe, kabelverlegetyp, winkel, laengeSchraube, klemme, False, False, dachzeichnung.istFlachdach(dachzeichnung.Dachart))
                    ' The angle is written onto the object after configuration, so the returned
                    ' system carries the value read from the angle box (or Integer.MinValue when
                    ' it is hidden).
                    gestellsystem.Anstellwinkel_grad = winkel

                Case DirectCast(Me.GestellsystemTypComboBox.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_OSTWEST
                    konfiguriereGestellsystem(gestellsystem, LANDANEX.Typ.Gestellsystem.AUFSTAENDERUNG_OSTWEST, modul,
                                      windlast, schneelast, dachhoehe, dachzeichnung.Dachneigung, dachhaken, grundtraeger, verbinder, schlitzvorgabe, kabelverlegetyp, winkel, laengeSchraube, klemme, False, False, dachzeichnung.istFlachdach(dachzeichnung.Dachart))
                    gestellsystem.Anstellwinkel_grad = winkel

                Case Else
                    ' The fallback builds a single-layer insertion system and ignores both
                    ' checkboxes, passing False for each.
                    konfiguriereGestellsystem(gestellsystem, LANDANEX.Typ.Gestellsystem.EINLEGESYSTEM_EINLAGIG, modul,
                                      windlast,
                                          schneelast, dachhoehe, dachzeichnung.Dachneigung, dachhaken, grundtraeger, verbinder, schlitzvorgabe, kabelverlegetyp, winkel, laengeSchraube, klemme, False, False, dachzeichnung.istFlachdach(dachzeichnung.Dachart))
            End Select


            Return gestellsystem
        End Function
        ''' <summary>
        ''' Legt in p_Gestellsystem das Gestell mit den Werten der Oberfläche an (erzeugeIGestellsystem in dessen Reihenfolge):
        ''' die Dachneigung ist die Neigung, Dachkonstruktion und Sonneneinfallswinkel hält das Gestell selbst, die Dacheindeckung
        ''' kommt aus der Dachzeichnung; Dachhöhe und Flachdach nimmt die Variante nicht auf.
        ''' </summary>
        Private Sub konfiguriereGestellsystem(ByVal p_Gestellsystem As PVscout.BaseGestellsystem.LANDANEX, ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Windlast As Decimal, ByVal p_Schneelast As Decimal, ByVal p_Dachhoehe As Decimal, ByVal p_Dachneigung As Decimal, ByVal p_Dachhaken As LANDANEX.Artikel.Haken, ByVal p_Grundtraeger As LANDANEX.Artikel.Schraube, ByVal p_Verbinder As Boolean, ByVal p_Schlitzvorgabe As LANDANEX.Typ.Schienentyp, ByVal p_Kabelverlegetyp As LANDANEX.Typ.Schienentyp, ByVal p_Winkel As Integer, ByVal p_LaengeSchraube As Integer, ByVal p_Klemme As LANDANEX.Artikel.Klemme, ByVal p_ModuleQuer As Boolean, ByVal p_Aufstaenderverkuerzung As Boolean, ByVal p_IstFlachdach As Boolean)
            ' Dachdeckung is taken from the shared current drawing data rather than from the
            ' drawing built in erstelleGestellsystemVonGUI. Dachkonstruktion and
            ' SonnenEinfallwinkel_grad are read back from the object being configured, so they
            ' pass through as they already stand.
            p_Gestellsystem.erzeugeIGestellsystem(p_Art, p_Modul, p_Windlast, p_Schneelast, p_Dachneigung, p_Gestellsystem.Dachkonstruktion, p_Dachhaken, p_Grundtraeger, p_Verbinder, p_Schlitzvorgabe, p_Kabelverlegetyp, p_Winkel, p_Gestellsystem.SonnenEinfallwinkel_grad, p_Klemme, p_ModuleQuer, p_Aufstaenderverkuerzung, PVscout.Dachzeichnung.DatenDachzeichnung.AktuelleDaten.Dachdeckung)
        End Sub


        ''' <summary>
        ''' Shadows the inherited Parent with a FrmGestellsystem-typed property backed by m_Parent.
        ''' Code in this class that uses Me.Parent therefore sees this value, not the control's
        ''' container.
        ''' </summary>
        Public Shadows Property Parent As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
            Get
                Return m_Parent
            End Get
            Set(value As FrmGestellsystem)
                m_Parent = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the control itself so callers holding only the interface can place it on a form.
        ''' </summary>
        Public ReadOnly Property MainControl As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
            Get
                Return Me
            End Get

        End Property

        ''' <summary>
        ''' Only 10 and 15 degrees are accepted. Any other value returns without touching the combo
        ''' box, leaving its items and selection as they were. An accepted value rebuilds the list
        ''' with exactly those two entries and selects the one passed in.
        ''' </summary>
        Public Sub initAnstellwinkel(p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
            If p_Winkel <> 10 And p_Winkel <> 15 Then
                Return
            Else
                Me.AnstellwinkelComboBox.Items.Clear()
                Me.AnstellwinkelComboBox.Items.Add(10)
                Me.AnstellwinkelComboBox.Items.Add(15)
                Me.AnstellwinkelComboBox.SelectedItem = p_Winkel
            End If
        End Sub

        ''' <summary>
        ''' Builds the list of hooks offered for a roof covering and system type. Tegalit is treated
        ''' as plain-tile (Biberschwanz) and bitumen as corrugated fibre cement when matching
        ''' suitable coverings. For example, on a bitumen roof only hooks listing Welleternit among
        ''' their suitable coverings can appear.
        ''' </summary>
        Private Function getBFMsFuerDacheindeckung(p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, p_Gestell As PVscout.Gestellsystem.Gestellsystemtyp) As List(Of LANDANEX.Artikel.Haken)
            'Anpassung
            Dim dacheindeckung = p_Dacheindeckung
            If p_Dacheindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then
                dacheindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ
            ElseIf p_Dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then
                dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT
            ElseIf p_Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                'auf Trapezblech kann grundsätzlich ein Haken montiert werden
                dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
            End If

            Dim liste As New List(Of LANDANEX.Artikel.Haken)
            For Each haken In Datenbank.ModDatenbank.GetDatabaseHaken
                ' Hooks that fasten directly on the covering skip all rail checks. Otherwise,
                ' T-rail fasteners are kept only for the single-layer insertion system, and every
                ' other fastener is dropped for that system. The two following branches describe
                ' cases the first branch already excludes.
                If haken.istTRailBefestiger AndAlso p_Gestell <> PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG AndAlso Not haken.istBefestigungDirektAufDacheindeckung Then
                    'Eine TGWS darf nur auf dem Einlegesystem montiert werden.
                    'Falls genug Kunden einlagige Systeme nutzen, die einen eigenen Befestiger nutzen, kann hier die Abstimmung erfolgen.
                    Continue For
                ElseIf Not haken.istTRailBefestiger AndAlso p_Gestell = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG AndAlso Not haken.istBefestigungDirektAufDacheindeckung Then
                    Continue For
                ElseIf haken.istTRailBefestiger AndAlso p_Gestell = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_ZWEILAGIG AndAlso Not haken.istBefestigungDirektAufDacheindeckung Then
                    Continue For
                ElseIf haken.istTRailBefestiger AndAlso p_Gestell = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG AndAlso Not haken.istBefestigungDirektAufDacheindeckung Then
                    Continue For
                Else
                    Dim gefunden = False
                    ' gefunden becomes True as soon as the mapped covering equals one of the
                    ' hook's suitable coverings.
                    For Each dem In haken.GeeigneteDacheindeckungstypen
                        If dacheindeckung.Equals(dem) Then
                            gefunden = True
                            Exit For
                        End If
                    Next
                    ' A hook whose text is empty is never listed, nor is one that is unavailable
                    ' or does not suit the covering. Only hooks passing all three checks are
                    ' added, in database order.
                    If String.IsNullOrEmpty(haken.ToString) = False Then
                        If Not haken.ArtikelIstVerfuegbar Then
                            Continue For
                        End If
                        If Not gefunden Then
                            Continue For
                        End If
                        liste.Add(haken)
                    End If
                End If


            Next
            Return liste
        End Function

        Private Sub initGestellsystemTyp(p_Dachart As Galnelio.Typ.Dachart, p_Eindeckung As Galnelio.Typ.Dacheindeckung)
            Me.GestellsystemTypComboBox.Items.Clear()

            ' Offers the LANDANEX types that GestellsystemManager allows for this roof type and
            ' covering, keeping their order.
            For Each liste As PVscout.Gestellsystem.Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.LANDANEX, p_Dachart, p_Eindeckung)

                ' On corrugated fibre-cement roofs the single-layer insertion system is left out.
                ' Because the type number is the list position plus one, this shifts the numbers
                ' of the entries after it.
                If p_Eindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
                    If liste = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG Then
                        Continue For
                    End If
                End If
                Me.GestellsystemTypComboBox.Items.Add(liste)
            Next
        End Sub

        Private Sub initDachhaken(p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, p_Gestell As PVscout.Gestellsystem.Gestellsystemtyp)
            Me.DachhakenComboBox.Items.Clear()

            ' The hook list comes from getBFMsFuerDacheindeckung, so it already reflects the
            ' availability and covering filters.
            For Each haken As LANDANEX.Artikel.Haken In getBFMsFuerDacheindeckung(p_Dacheindeckung, p_Gestell)
                Me.DachhakenComboBox.Items.Add(haken)
            Next


            ' The first hook is preselected when any exist. With an empty list nothing is
            ' selected, and erstelleGestellsystemVonGUI then passes Nothing as the hook.
            If Me.DachhakenComboBox.Items.Count > 0 Then

                Me.DachhakenComboBox.SelectedIndex = 0
            End If

        End Sub

        Private Sub initSchrauben()

            Me.GrundtraegerComboBox.Items.Clear()

            For Each schraube As LANDANEX.Artikel.Schraube In Datenbank.ModDatenbank.GetDatabaseSchrauben

                ' Only non-null, available wood screws of the fastener type are offered as base
                ' screws.
                If schraube IsNot Nothing Then
                    If schraube.ArtikelIstVerfuegbar Then
                        If schraube.Schraubentyp = LANDANEX.Artikel.Schraube.EnumSchraubenTyp.HolzSchraubeFuerBefestiger Then
                            Me.GrundtraegerComboBox.Items.Add(schraube)
                        End If
                    End If
                End If

            Next

            If Me.GrundtraegerComboBox.Items.Count > 0 Then
                ' Clearing the items already resets the selection to -1, so in practice the first
                ' screw is selected whenever the list is not empty.
                If Me.GrundtraegerComboBox.SelectedIndex = -1 Then
                    Me.GrundtraegerComboBox.SelectedIndex = 0
                End If
            End If

        End Sub


    End Class

End Namespace
