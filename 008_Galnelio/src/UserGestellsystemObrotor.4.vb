' Partial user control code for the rack-system settings that reads ballast article options and
' cable accessory lengths from its inputs and keeps those inputs consistent. The two getters build
' fresh objects from combo and text box values, but only while istBallastberechnungAktiv() is
' true. The selection handlers enable, disable or reset dependent fields when the attika, ballast
' or stone-count choices change. The init routines fill the yes/no combos from
' Galnelio.Typ.Entscheidung.getEntscheidungen() and pick a starting entry. The tab handler shows
' the page whose name matches the given string.
Option Strict On
Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Property"
    ''' <summary>
    ''' Casts each combo's SelectedItem into the new ArtikelOption. When ballast calculation is
    ''' inactive it returns a default-constructed ArtikelOption instead of Nothing, so callers
    ''' always receive an object.
    ''' </summary>
    Public Function getArtikelVersionFromUI() As Obrotor.Ballastberechnung.ArtikelOption
        If istBallastberechnungAktiv() Then
            Dim tmpArtikelOption As New Obrotor.Ballastberechnung.ArtikelOption()
            tmpArtikelOption.Typ = CType(Me.comboArtikeltyp.SelectedItem, Obrotor.Ballastberechnung.ArtikelVersion)
            tmpArtikelOption.Sichtbereich = CType(Me.comboArtikelsichtbereich.SelectedItem, Obrotor.Ballastberechnung.ArtikelVersion)
            tmpArtikelOption.Version = CType(Me.comboArtikelversion.SelectedItem, Obrotor.Ballastberechnung.ArtikelVersion)
            tmpArtikelOption.IstVorgabeErzwingenATTIKA = CType(Me.comboVorgabeErzwingenAttika.SelectedItem, Galnelio.Typ.Entscheidung)
            Return tmpArtikelOption
        End If
        Return New Obrotor.Ballastberechnung.ArtikelOption()
    End Function
#End Region


    Public Function getKabelZubehoerFromUI() As Obrotor.Ballastberechnung.Kabelzubehoer
        If istBallastberechnungAktiv() Then
            Dim tmpKabelZubehoer As New Obrotor.Ballastberechnung.Kabelzubehoer
            ' Article version 14 passes False to Kabelzubehoer.setAktivAnzeigen and every other
            ' version passes True.
            If CType(Me.comboArtikelversion.SelectedItem, Galnelio.Typ.Base).Equals(Obrotor.Ballastberechnung.ArtikelVersion.OBROTOR_ARTIKELOPTION_VERSION14) Then
                Obrotor.Ballastberechnung.Kabelzubehoer.setAktivAnzeigen(tmpKabelZubehoer, False)
            Else
                Obrotor.Ballastberechnung.Kabelzubehoer.setAktivAnzeigen(tmpKabelZubehoer, True)
            End If
            ' The five cable lengths are copied one by one from their text boxes, each read with
            ' getValueAsInteger(0) and cast to Int32.
            tmpKabelZubehoer.KabelVonAnbindungsmoeglichkeiten = CType(Me.TextBoxKabelVonAnbindungsmoeglichkeiten.getValueAsInteger(0), Int32)
            tmpKabelZubehoer.KabelVonAnbindungsmoeglichkeitenBisSenkung = CType(Me.TextBoxKabelVonAnbindungsmoeglichkeitenBisSenkung.getValueAsInteger(0), Int32)
            tmpKabelZubehoer.KabelSenkung = CType(Me.TextBoxKabelSenkung.getValueAsInteger(0), Int32)
            tmpKabelZubehoer.KabelSenkungBisHaupteinspeisung = CType(Me.TextBoxKabelSenkungBisHaupteinspeisung.getValueAsInteger(0), Int32)
            tmpKabelZubehoer.KabelGesamtMitPuffer = CType(Me.TextBoxKabelGesamtMitPuffer.getValueAsInteger(0), Int32)
            Return tmpKabelZubehoer
        End If
        ' Inactive ballast calculation yields an empty Kabelzubehoer rather than Nothing.
        Return New Obrotor.Ballastberechnung.Kabelzubehoer
    End Function

    ''' <summary>
    ''' Index 0 fixes the stone size at 2 and locks it, and index 1 lets the user edit it. Any other
    ''' index leaves the enabled states as they are.
    ''' </summary>
    Private Sub comboAnzahlSteinGroessen_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Me.comboAnzahlSteinGroessen.SelectedIndex = 0 Then
            Me.TextBoxAbstaende.Enabled = True
            Me.TextBoxSteinGroesse.Value = 2D
            Me.TextBoxSteinGroesse.Enabled = False
        ElseIf Me.comboAnzahlSteinGroessen.SelectedIndex = 1 Then
            Me.TextBoxAbstaende.Enabled = True
            Me.TextBoxSteinGroesse.Enabled = True
        End If
        ' With index 1, a stone size larger than the spacing is lowered to one below the spacing,
        ' but never below 0. For example, spacing 5 and size 8 give 4, and spacing 0.5 and size 1
        ' give 0. With index 0 the fixed size 2 stays even if the spacing is smaller.
        If Me.TextBoxSteinGroesse.getValueAsDouble(0) > Me.TextBoxAbstaende.getValueAsDouble(0) Then
            If Me.comboAnzahlSteinGroessen.SelectedIndex = 1 Then
                Me.TextBoxSteinGroesse.Value = CDec(Math.Max(Me.TextBoxAbstaende.getValueAsDouble(0) - 1, 0))
            End If
        End If
    End Sub

#Region "Registerkarten selbst"
    ''' <summary>
    ''' The page name is compared case-insensitively through ToUpper. Any name that matches no page
    ''' falls back to the Gestellsystem page.
    ''' </summary>
    Private Sub userRegisterkarten_SelectedIndexChangedRegister(p_sender As Object, p_selectedIndex As String)
        If (p_selectedIndex.ToUpper() = Me.TabpageGestellsystem.Name.ToUpper()) Then
            Me.TabpageGestellsystem.Show()
        ElseIf (p_selectedIndex.ToUpper() = Me.TabpageBallastgewichte1.Name.ToUpper()) Then
            Me.TabpageBallastgewichte1.Show()
        ElseIf (p_selectedIndex.ToUpper() = Me.TabpageSaegezahnschienen.Name.ToUpper()) Then
            Me.TabpageSaegezahnschienen.Show()
        ElseIf (p_selectedIndex.ToUpper() = Me.TabpageSchutzkissen.Name.ToUpper()) Then
            Me.TabpageSchutzkissen.Show()
        ElseIf (p_selectedIndex.ToUpper() = Me.TabpageKabelzubehoer.Name.ToUpper()) Then
            Me.TabpageKabelzubehoer.Show()
        Else
            Me.TabpageGestellsystem.Show()
        End If
    End Sub
#End Region


#Region "Init"
    ''' <summary>
    ''' Refills the attika combo with the decision entries and preselects the second entry, not the
    ''' first.
    ''' </summary>
    Private Sub initAttikaAktivieren()
        Me.comboAttikaAktivieren.Items.Clear()
        Dim tmpObjects As Object() = CType(Galnelio.Typ.Entscheidung.getEntscheidungen(), Object())
        For i As Int32 = 0 To tmpObjects.Length - 1
            Me.comboAttikaAktivieren.Items.Add(CType(tmpObjects(i), Galnelio.Typ.Entscheidung))
        Next i
        If (Me.comboAttikaAktivieren.Items.Count > 0) Then
            Me.comboAttikaAktivieren.SelectedIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Both combos get their own list from getEntscheidungen() and both preselect the first entry.
    ''' </summary>
    Private Sub initBallastgewichte_und_ArtikelOptionen()
        Me.comboBallastgewichtEinschalten.Items.Clear()
        Dim tmpObjects As Object() = CType(Galnelio.Typ.Entscheidung.getEntscheidungen(), Object())
        For i As Int32 = 0 To tmpObjects.Length - 1 Step 1
            Me.comboBallastgewichtEinschalten.Items.Add(CType(tmpObjects(i), Galnelio.Typ.Entscheidung))
        Next i
        If (Me.comboBallastgewichtEinschalten.Items.Count > 0) Then
            Me.comboBallastgewichtEinschalten.SelectedIndex = 0
        End If

        Me.comboVorgabeErzwingenAttika.Items.Clear()
        Dim tmpObjectsVorgabe As Object() = CType(Galnelio.Typ.Entscheidung.getEntscheidungen(), Object())
        For i As Int32 = 0 To tmpObjectsVorgabe.Length - 1 Step 1
            Me.comboVorgabeErzwingenAttika.Items.Add(CType(tmpObjectsVorgabe(i), Galnelio.Typ.Entscheidung))
        Next i
        If (Me.comboVorgabeErzwingenAttika.Items.Count > 0) Then
            Me.comboVorgabeErzwingenAttika.SelectedIndex = 0
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Choosing JA enables the four attika fields and overwrites them with 100 each time, which
    ''' discards earlier entries. Any other choice sets them to zero before disabling them, so
    ''' disabled fields never keep stale values.
    ''' </summary>
    Private Sub comboAttikaEinschalten_SelectedIndexChanged(sender As Object, e As EventArgs)
        If (Galnelio.Typ.Entscheidung.JA.Equals(Me.comboAttikaAktivieren.SelectedItem)) Then
            Me.TextBoxAttikaGesamt.Enabled = True
            Me.TextBoxAttikaAbstand.Enabled = True
            Me.TextBoxAttikaElementbreite.Enabled = True
            Me.TextBoxAttikaHoehe.Enabled = True
            Me.TextBoxAttikaGesamt.Value = 100D
            Me.TextBoxAttikaAbstand.Value = 100D
            Me.TextBoxAttikaElementbreite.Value = 100D
            Me.TextBoxAttikaHoehe.Value = 100D
        Else
            Me.TextBoxAttikaGesamt.Value = Decimal.Zero
            Me.TextBoxAttikaAbstand.Value = Decimal.Zero
            Me.TextBoxAttikaElementbreite.Value = Decimal.Zero
            Me.TextBoxAttikaHoehe.Value = Decimal.Zero
            Me.TextBoxAttikaGesamt.Enabled = False
            Me.TextBoxAttikaAbstand.Enabled = False
            Me.TextBoxAttikaElementbreite.Enabled = False
            Me.TextBoxAttikaHoehe.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Choosing JA enables the stone-count combo, reloads its items through initSteinGroessen and
    ''' selects the first one. The spacing and stone-size boxes are enabled only by
    ''' comboAnzahlSteinGroessen_SelectedIndexChanged, not here.
    ''' </summary>
    Private Sub comboBallastEinschalten_SelectedIndexChanged(sender As Object, e As EventArgs)
        If (Galnelio.Typ.Entscheidung.JA.Equals(Me.comboBallastgewichtEinschalten.SelectedItem)) Then
            Me.comboAnzahlSteinGroessen.Enabled = True
            Me.initSteinGroessen()
            If (Me.comboAnzahlSteinGroessen.Items.Count > 0) Then
                Me.comboAnzahlSteinGroessen.SelectedIndex = 0
            End If
        Else
            ' Switching ballast off resets the spacing to 10 and the stone size to 2 and locks
            ' both boxes along with the stone-count combo.
            Me.comboAnzahlSteinGroessen.Enabled = False
            Me.TextBoxAbstaende.Value = 10D
            Me.TextBoxAbstaende.Enabled = False
            Me.TextBoxSteinGroesse.Value = 2D
            Me.TextBoxSteinGroesse.Enabled = False
        End If
    End Sub

End Class
