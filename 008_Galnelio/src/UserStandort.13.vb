' Keeps the site panel's zone controls in step with a project: it fills the snow-load and
' wind-load zone lists from their enum types, writes a project's zones, GK and HNN value into the
' controls, and attaches or detaches the controls' change handlers. Each list refill runs between
' remove_Zone_ComboHandler and add_Zone_ComboHandler, so the rebuild does not reach the selection
' handlers. The five pGelaendeKategorie buttons have their own remove/add pair, separate from the
' three combo boxes.
Imports Galnelio
Imports Galnelio.Controls
Imports Galnelio.config
Imports Galnelio.[Interface]
Imports Galnelio.Standort.Typ


Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Detaches the CheckedChanged handlers of the five pGelaendeKategorie buttons; use before
    ''' setting those buttons from code, then call addGKatHandler. AddHandler subscribes again on
    ''' every call, so an add without a matching remove would make each handler run more than once
    ''' per change.
    ''' </summary>
    Private Sub removeGKatHandler()
        RemoveHandler pGelaendeKategorie1.CheckedChanged, AddressOf pGelaendeKategorie1_Click
        RemoveHandler pGelaendeKategorie2.CheckedChanged, AddressOf pGelaendeKategorie2_Click
        RemoveHandler pGelaendeKategorie3.CheckedChanged, AddressOf pGelaendeKategorie3_Click
        RemoveHandler pGelaendeKategorie4.CheckedChanged, AddressOf pGelaendeKategorie4_Click
        RemoveHandler pGelaendeKategorie5.CheckedChanged, AddressOf pGelaendeKategorie5_Click
    End Sub


    Private Sub addGKatHandler()
        AddHandler pGelaendeKategorie1.CheckedChanged, AddressOf pGelaendeKategorie1_Click
        AddHandler pGelaendeKategorie2.CheckedChanged, AddressOf pGelaendeKategorie2_Click
        AddHandler pGelaendeKategorie3.CheckedChanged, AddressOf pGelaendeKategorie3_Click
        AddHandler pGelaendeKategorie4.CheckedChanged, AddressOf pGelaendeKategorie4_Click
        AddHandler pGelaendeKategorie5.CheckedChanged, AddressOf pGelaendeKategorie5_Click
    End Sub

    ''' <summary>
    ''' Detaches SelectedIndexChanged from the three combo boxes; pairs with add_Zone_ComboHandler
    ''' around code that rewrites their items or selection.
    ''' </summary>
    Private Sub remove_Zone_ComboHandler()
        RemoveHandler comboGelaendekategorie.SelectedIndexChanged, AddressOf comboGelaendekategorie_SelectedIndexChanged
        RemoveHandler comboSchneelastzone.SelectedIndexChanged, AddressOf Me.comboSchneelastzone_SelectedIndexChanged
        RemoveHandler comboWindlastzone.SelectedIndexChanged, AddressOf Me.comboWindlastzone_SelectedIndexChanged
    End Sub


    Private Sub add_Zone_ComboHandler()
        AddHandler comboGelaendekategorie.SelectedIndexChanged, AddressOf comboGelaendekategorie_SelectedIndexChanged
        AddHandler comboSchneelastzone.SelectedIndexChanged, AddressOf Me.comboSchneelastzone_SelectedIndexChanged
        AddHandler comboWindlastzone.SelectedIndexChanged, AddressOf Me.comboWindlastzone_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Setting SelectedItem changes SelectedIndex and raises SelectedIndexChanged while the combo
    ''' handlers are attached, so this call reaches those handlers unless the caller detaches them
    ''' first.
    ''' </summary>
    Public Sub schreibeZonenWerte(ByVal p_Projekt As Projekt, ByVal p_refreshBomboBox As Boolean)
        ' A zone the user chose takes precedence over the site's zone. If both are Nothing, the
        ' list shows none. p_Projekt must not be Nothing.
        If Not p_Projekt.BenutzerWindlastzone Is Nothing Then
            comboWindlastzone.SelectedItem = p_Projekt.BenutzerWindlastzone
        ElseIf Not p_Projekt.Standort Is Nothing Then
            comboWindlastzone.SelectedItem = p_Projekt.Standort.Windlastzone
        Else
            comboWindlastzone.SelectedIndex = -1
        End If

        If Not p_Projekt.BenutzerSchneelastzone Is Nothing Then
            comboSchneelastzone.SelectedItem = p_Projekt.BenutzerSchneelastzone
        ElseIf Not p_Projekt.Standort Is Nothing Then
            comboSchneelastzone.SelectedItem = p_Projekt.Standort.Schneelastzone
        Else
            comboSchneelastzone.SelectedIndex = -1
        End If

        ' GK has no site fallback; it always comes from the project.
        comboGelaendekategorie.SelectedItem = p_Projekt.GK
    End Sub


    ''' <summary>
    ''' Clamps the value into the control's Minimum to Maximum range before assigning it. For
    ''' example, with Minimum 0 and Maximum 3000, an input of -5 is written as 0 and 4200 as 3000.
    ''' </summary>
    Public Sub schreibeBenutzerHNNAufGUI(p_HNN_m As Decimal)
        If p_HNN_m < keyinBenutzerHNN.Minimum Then
            p_HNN_m = keyinBenutzerHNN.Minimum
        End If
        If p_HNN_m > keyinBenutzerHNN.Maximum Then
            p_HNN_m = keyinBenutzerHNN.Maximum
        End If

        keyinBenutzerHNN.Value = p_HNN_m

    End Sub

    Private Sub setLabelForeColor()

    End Sub

    ''' <summary>
    ''' Delegates to init_SZ_WZ_GR. The GR, LI, SK, BE and NL routines have identical bodies, and
    ''' each fills both lists with every enum value.
    ''' </summary>
    Private Sub init_SZ_WZ()

        init_SZ_WZ_GR()

    End Sub
    Private Sub init_SZ_WZ_LI()
        remove_Zone_ComboHandler()

        fixCombo(comboSchneelastzone.Items)
        fixCombo(comboWindlastzone.Items)

        Dim sclz_array As Schneelastzone() = System.Enum.GetValues(GetType(Schneelastzone))
        Dim wclz_array As Windlastzone() = System.Enum.GetValues(GetType(Windlastzone))

        For i As Integer = 0 To wclz_array.Length - 1 Step 1
            Dim wert As Windlastzone = wclz_array(i)
            fixCombo(comboWindlastzone.Items, wert)
        Next

        For o As Integer = 0 To sclz_array.Length - 1 Step 1
            Dim wert As Schneelastzone = sclz_array(o)
            fixCombo(comboSchneelastzone.Items, wert)
        Next

        add_Zone_ComboHandler()

    End Sub

    Private Sub init_SZ_WZ_SK()
        remove_Zone_ComboHandler()

        fixCombo(comboSchneelastzone.Items)
        fixCombo(comboWindlastzone.Items)

        Dim sclz_array As Schneelastzone() = System.Enum.GetValues(GetType(Schneelastzone))
        Dim wclz_array As Windlastzone() = System.Enum.GetValues(GetType(Windlastzone))

        For i As Integer = 0 To wclz_array.Length - 1 Step 1
            Dim wert As Windlastzone = wclz_array(i)
            fixCombo(comboWindlastzone.Items, wert)
        Next

        For o As Integer = 0 To sclz_array.Length - 1 Step 1
            Dim wert As Schneelastzone = sclz_array(o)
            fixCombo(comboSchneelastzone.Items, wert)
        Next

        add_Zone_ComboHandler()

    End Sub

    Private Sub init_SZ_WZ_BE()
        remove_Zone_ComboHandler()

        fixCombo(comboSchneelastzone.Items)
        fixCombo(comboWindlastzone.Items)

        Dim sclz_array As Schneelastzone() = System.Enum.GetValues(GetType(Schneelastzone))
        Dim wclz_array As Windlastzone() = System.Enum.GetValues(GetType(Windlastzone))

        For i As Integer = 0 To wclz_array.Length - 1 Step 1
            Dim wert As Windlastzone = wclz_array(i)
            fixCombo(comboWindlastzone.Items, wert)
        Next

        For o As Integer = 0 To sclz_array.Length - 1 Step 1
            Dim wert As Schneelastzone = sclz_array(o)
            fixCombo(comboSchneelastzone.Items, wert)
        Next

        add_Zone_ComboHandler()

    End Sub

    Private Sub init_SZ_WZ_NL()
        remove_Zone_ComboHandler()

        fixCombo(comboSchneelastzone.Items)
        fixCombo(comboWindlastzone.Items)

        Dim sclz_array As Schneelastzone() = System.Enum.GetValues(GetType(Schneelastzone))
        Dim wclz_array As Windlastzone() = System.Enum.GetValues(GetType(Windlastzone))

        For i As Integer = 0 To wclz_array.Length - 1 Step 1
            Dim wert As Windlastzone = wclz_array(i)
            fixCombo(comboWindlastzone.Items, wert)
        Next


        For o As Integer = 0 To sclz_array.Length - 1 Step 1
            Dim wert As Schneelastzone = sclz_array(o)
            fixCombo(comboSchneelastzone.Items, wert)
        Next

        add_Zone_ComboHandler()

    End Sub

    Private Sub init_SZ_WZ_GR()

        ' Detached first, because clearing the items resets the selection and would otherwise
        ' raise SelectedIndexChanged in the handlers mid-rebuild.
        remove_Zone_ComboHandler()

        ' The one-argument fixCombo call empties the list, so repeated runs do not add duplicate
        ' entries.
        fixCombo(comboSchneelastzone.Items)
        fixCombo(comboWindlastzone.Items)
        ' Enum.GetValues returns the members ordered by their underlying value, which sets the
        ' order shown in the lists. The returned Array is converted implicitly to the typed
        ' arrays.
        Dim sclz_array As Schneelastzone() = System.Enum.GetValues(GetType(Schneelastzone))
        Dim wclz_array As Windlastzone() = System.Enum.GetValues(GetType(Windlastzone))

        ' Each enum value is added as an item, so SelectedItem comparisons in schreibeZonenWerte
        ' match on these enum values.
        For i As Integer = 0 To wclz_array.Length - 1 Step 1
            Dim wert As Windlastzone = wclz_array(i)
            fixCombo(comboWindlastzone.Items, wert)
        Next

        For o As Integer = 0 To sclz_array.Length - 1 Step 1
            Dim wert As Schneelastzone = sclz_array(o)
            fixCombo(comboSchneelastzone.Items, wert)
        Next

        ' Reattached only after both lists are complete, so the handlers see the full item set.
        add_Zone_ComboHandler()

    End Sub

    ''' <summary>
    ''' Ohne Wert leert es die Liste der Zonen-Auswahl, mit Wert hängt es den Wert an.
    ''' </summary>
    Private Sub fixCombo(ByVal p_Items As System.Windows.Forms.ComboBox.ObjectCollection, Optional ByVal p_Wert As Object = Nothing)
        ' An enum value passed in is boxed and is never Nothing, so every two-argument call in
        ' this class reaches the Add branch. Only the one-argument form clears the list.
        If p_Wert Is Nothing Then
            p_Items.Clear()
        Else
            p_Items.Add(p_Wert)
        End If
    End Sub

End Class
