' Fills the combo boxes of a user control with its mounting options and reacts when the frame
' system type changes. Clamp systems come from Typ.Klemmsystem, either filtered by rail type or as
' the full list. Frame types come from GestellsystemManager for the Zenlalio manufacturer. The
' shading-angle list depends on which frame type is currently selected, so it only matches what
' initGestellsystem last selected if it is rebuilt after that. The clamp lists keep the user's
' earlier choice where they can, and each list otherwise defaults to its first entry.
Namespace Zenlalio.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Rebuilds the clamp list with only the systems valid for p_Schienentyp and tries to keep the
    ''' clamp the user had already chosen.
    ''' </summary>
    Private Sub initKlemmen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Schienentyp As Zenlalio.Typ.Schienentyp)

        Dim l_SelectedKlemmtyp As Typ.Klemmsystem = Nothing

        ' The current choice is saved before Clear, because Clear also drops the selection and the
        ' choice could not be read afterwards.
        If Not Me.comboKlemmsystem Is Nothing AndAlso Me.comboKlemmsystem.Items.Count > 0 AndAlso Not Me.comboKlemmsystem.SelectedItem Is Nothing Then

            l_SelectedKlemmtyp = CType(Me.comboKlemmsystem.SelectedItem, Typ.Klemmsystem)

        End If

        Me.comboKlemmsystem.Items.Clear()

        For Each l_Klemmsystem As Typ.Klemmsystem In Typ.Klemmsystem.getKlemmsysteme(p_Schienentyp)

            Me.comboKlemmsystem.Items.Add(l_Klemmsystem)

        Next

        ' Putting back the saved clamp only works if an equal item is in the new list; otherwise
        ' the list can be left with no selection.
        If Me.comboKlemmsystem.Items.Count > 0 AndAlso Not l_SelectedKlemmtyp Is Nothing Then

            Me.comboKlemmsystem.SelectedItem = l_SelectedKlemmtyp

        ElseIf Me.comboKlemmsystem.Items.Count > 0 AndAlso l_SelectedKlemmtyp Is Nothing Then

            Me.comboKlemmsystem.SelectedIndex = 0

        End If

        ' This catches the case where restoring the saved clamp left SelectedIndex at -1, so a
        ' non-empty list always ends with its first entry selected.
        If Me.comboKlemmsystem.Items.Count > 0 AndAlso Me.comboKlemmsystem.SelectedIndex = -1 Then

            Me.comboKlemmsystem.SelectedIndex = 0

        End If

    End Sub

    ''' <summary>
    ''' Works the same way as initKlemmen, except that it loads every clamp system from the
    ''' parameterless getKlemmsysteme overload and ignores the rail type.
    ''' </summary>
    Private Sub initKlemmenFlachdach(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Schienentyp As Zenlalio.Typ.Schienentyp)

        Dim l_SelectedKlemmtyp As Typ.Klemmsystem = Nothing

        If Not Me.comboKlemmsystem Is Nothing AndAlso Me.comboKlemmsystem.Items.Count > 0 AndAlso Not Me.comboKlemmsystem.SelectedItem Is Nothing Then

            l_SelectedKlemmtyp = CType(Me.comboKlemmsystem.SelectedItem, Typ.Klemmsystem)

        End If

        Me.comboKlemmsystem.Items.Clear()

        Dim l_Klemmsysteme() As Zenlalio.Typ.Klemmsystem = Zenlalio.Typ.Klemmsystem.getKlemmsysteme()

        For Each l_Klemmsystem As Typ.Klemmsystem In l_Klemmsysteme

            Me.comboKlemmsystem.Items.Add(l_Klemmsystem)

        Next

        If Me.comboKlemmsystem.Items.Count > 0 AndAlso Not l_SelectedKlemmtyp Is Nothing Then

            Me.comboKlemmsystem.SelectedItem = l_SelectedKlemmtyp

        ElseIf Me.comboKlemmsystem.Items.Count > 0 AndAlso l_SelectedKlemmtyp Is Nothing Then

            Me.comboKlemmsystem.SelectedIndex = 0

        End If

        If Me.comboKlemmsystem.Items.Count > 0 AndAlso Me.comboKlemmsystem.SelectedIndex = -1 Then

            Me.comboKlemmsystem.SelectedIndex = 0

        End If

    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel


    End Sub

    ''' <summary>
    ''' Fills the shading-angle list according to the selected frame type. Both TRICFbox variants
    ''' get the entries of VerschattungswinkelTRICFbox, and each TRICDUO variant gets two fixed
    ''' entries. Any other type leaves the list empty.
    ''' </summary>
    Private Sub initVerschattungswinkel()

        ' Clearing first keeps repeated calls from adding the same entries twice.
        Me.comboVerschattungswinkel.Items.Clear()

        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_SUED Then

            For Each l_Verschattungswinkel As String In Me.VerschattungswinkelTRICFbox
                Me.comboVerschattungswinkel.Items.Add(l_Verschattungswinkel)
            Next

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_OSTWEST Then

            For Each l_Verschattungswinkel As String In Me.VerschattungswinkelTRICFbox
                Me.comboVerschattungswinkel.Items.Add(l_Verschattungswinkel)
            Next

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED10 Then

            Me.comboVerschattungswinkel.Items.Add("")
            Me.comboVerschattungswinkel.Items.Add("")

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED18 Then

            Me.comboVerschattungswinkel.Items.Add("")
            Me.comboVerschattungswinkel.Items.Add("")

        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_OSTWEST Then

            Me.comboVerschattungswinkel.Items.Add("")
            Me.comboVerschattungswinkel.Items.Add("")

        End If

        ' After Clear the index is -1, so whenever any entries were added, the first one becomes
        ' the default.
        If Me.comboVerschattungswinkel.Items.Count > 0 AndAlso Me.comboVerschattungswinkel.SelectedIndex = -1 Then

            Me.comboVerschattungswinkel.SelectedIndex = 0

        End If

    End Sub

    ''' <summary>
    ''' Loads the frame types that GestellsystemManager allows for this manufacturer, roof type and
    ''' roof covering.
    ''' </summary>
    Private Sub initGestellsystem(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion)

        Me.comboGestellsystemTyp.Items.Clear()

        For Each l_Gestelltyp As PVscout.Gestellsystem.Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.Zenlalio, p_Dachart, p_Eindeckung)

            If p_Dachart = Galnelio.Typ.Dachart.FLACHDACH Then

                Me.comboGestellsystemTyp.Items.Add(l_Gestelltyp)

            Else

                Me.comboGestellsystemTyp.Items.Add(l_Gestelltyp)

            End If

        Next

        ' Unlike the clamp lists, an earlier choice is not kept here, and the first type is always
        ' selected when there is at least one. Changing the selection this way can also set off
        ' the type's change handler if it is wired up.
        If Me.comboGestellsystemTyp.Items.Count > 0 Then

            Me.comboGestellsystemTyp.SelectedIndex = 0

        End If

    End Sub

    Private Sub initBautenschutz()

        Me.comboKlemmBautenschutz.Items.Clear()
        ' The order of the items matters: index 0 is the localized "NO", so the default set below
        ' means no.
        Me.comboKlemmBautenschutz.Items.Add(Galnelio.Sprache.Sprache.getText("NO"))
        Me.comboKlemmBautenschutz.Items.Add(Galnelio.Sprache.Sprache.getText("YES"))

        If Me.comboKlemmBautenschutz.Items.Count > 0 Then

            Me.comboKlemmBautenschutz.SelectedIndex = 0

        End If

    End Sub

    ''' <summary>
    ''' Der Benutzer hat ein anderes Produkt ausgewählt
    ''' </summary>
    ''' <param name="p_sender">Objekt, welches das Event ausgelöst hat</param>
    ''' <param name="p_e">Event-Argument, zusätzliche Informationen über das Event</param>
    ''' <remarks></remarks>
    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        ' Any change of the frame type pushes the current input on through SetInputInAuslegungout,
        ' so the output always follows the selected type.
        Me.SetInputInAuslegungout()

    End Sub

End Class
End Namespace
