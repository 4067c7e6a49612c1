' Prepares the location control for one regional terrain-category variant at a time. Each init
' routine turns off m_Euro, refills comboGelaendekategorie with Gelaendekategorie values and
' selects the first entry when there is one. It then blanks the zone and category labels and sets
' the input limits for height, wind zone and snow zone. The routines share those controls and the
' m_Euro field, so whichever ran last decides what the combo offers and which values the inputs
' accept. The variants differ only in the category filter, the labels they blank and the limits.
Partial Class UserStandort
    Inherits Galnelio.UserControl
#Region "GK_BE"

    Private Sub init_GK_BE()
        m_Euro = False
        ' Clearing before refilling stops a repeated call from adding a second copy of every
        ' category. Items go in the order GetValues returns them, so index 0 is the first value
        ' returned.
        comboGelaendekategorie.Items.Clear()
        For Each kat As Galnelio.Standort.Typ.Gelaendekategorie In Galnelio.Standort.Typ.Gelaendekategorie.GetValues
            comboGelaendekategorie.Items.Add(kat)
        Next

        ' When no categories exist, the selection is skipped, because setting index 0 on an empty
        ' list would throw.
        If comboGelaendekategorie.Items.Count > 0 Then
            ' Selecting index 0 after the clear changes the selection, so the combo's
            ' SelectedIndexChanged handler runs at once for the first category.
            comboGelaendekategorie.SelectedIndex = 0
        End If

        lblWindzone.Text = ""
        lblWindzoneInfo.Text = ""
        lblSchneezoneInfo.Text = ""
        lblSchneezone.Text = ""
        lblGelaendekategorie.Text = ""

        ' Height is capped at 2000 for this variant. TR and DE use 1100, and GB raises the cap to
        ' 2147483647.
        txtHoehe.Maximum = New Decimal(2000)
        ' The wind and snow zone inputs accept any Int32, so these limits do not narrow the value.
        txtWindzone.Minimum = Int32.MinValue
        txtWindzone.Maximum = Int32.MaxValue
        txtSchneezone.Minimum = Int32.MinValue
        txtSchneezone.Maximum = Int32.MaxValue

    End Sub
#End Region

#Region "GK_GR"

    Private Sub init_GK_GR()
        m_Euro = False
        comboGelaendekategorie.Items.Clear()

        For Each kat As Galnelio.Standort.Typ.Gelaendekategorie In Galnelio.Standort.Typ.Gelaendekategorie.GetValues
            comboGelaendekategorie.Items.Add(kat)
        Next

        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If

        lblWindzone.Text = ""
        lblWindzoneInfo.Text = ""
        lblSchneezoneInfo.Text = ""
        lblSchneezone.Text = ""
        lblGelaendekategorie.Text = ""

        txtHoehe.Maximum = New Decimal(2000)
        txtWindzone.Minimum = Int32.MinValue
        txtWindzone.Maximum = Int32.MaxValue
        txtSchneezone.Minimum = Int32.MinValue
        txtSchneezone.Maximum = Int32.MaxValue
    End Sub
#End Region

#Region "GK_SK"
    Private Sub init_GK_SK()
        m_Euro = False
        comboGelaendekategorie.Items.Clear()

        For Each kat As Galnelio.Standort.Typ.Gelaendekategorie In Galnelio.Standort.Typ.Gelaendekategorie.GetValues
            comboGelaendekategorie.Items.Add(kat)
        Next

        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If

        lblWindzone.Text = ""
        lblWindzoneInfo.Text = ""
        lblSchneezoneInfo.Text = ""
        lblSchneezone.Text = ""
        lblGelaendekategorie.Text = ""

        txtHoehe.Maximum = New Decimal(2000)
        txtWindzone.Minimum = Int32.MinValue
        txtWindzone.Maximum = Int32.MaxValue
        txtSchneezone.Minimum = Int32.MinValue
        txtSchneezone.Maximum = Int32.MaxValue
    End Sub
#End Region

#Region "GK_TR"
    Private Sub init_GK_TR()
        m_Euro = False
        comboGelaendekategorie.Items.Clear()

        For Each kat As Galnelio.Standort.Typ.Gelaendekategorie In Galnelio.Standort.Typ.Gelaendekategorie.GetValues
            comboGelaendekategorie.Items.Add(kat)
        Next

        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If

        lblWindzone.Text = ""
        lblWindzoneInfo.Text = ""
        lblSchneezoneInfo.Text = ""
        lblSchneezone.Text = ""
        lblGelaendekategorie.Text = ""

        ' This variant has a lower height cap than BE, GR and SK.
        txtHoehe.Maximum = New Decimal(1100)
        txtWindzone.Minimum = Int32.MinValue
        txtWindzone.Maximum = Int32.MaxValue
        txtSchneezone.Minimum = Int32.MinValue
        txtSchneezone.Maximum = Int32.MaxValue
    End Sub
#End Region

#Region "GK_DE"
    Private Sub init_GK_DE()
        m_Euro = False
        comboGelaendekategorie.Items.Clear()

        ' die deutschen Zeilen, die comboGelaendekategorie_SelectedIndexChanged nach ihrer Stelle speichert
        For Each kat As Galnelio.Standort.Typ.Gelaendekategorie In Galnelio.Standort.Typ.Gelaendekategorie.GetValues.Where(Function(k) k.getTextKey.StartsWith("GK_DE_"))
            comboGelaendekategorie.Items.Add(kat)
        Next

        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If

        ' lblWindzoneInfo is not blanked here, so any text left from an earlier variant stays
        ' visible.
        lblWindzone.Text = ""
        lblSchneezoneInfo.Text = ""
        lblSchneezone.Text = ""
        lblGelaendekategorie.Text = ""

        txtHoehe.Maximum = New Decimal(1100)
        txtWindzone.Minimum = Int32.MinValue
        txtWindzone.Maximum = Int32.MaxValue
        txtSchneezone.Minimum = Int32.MinValue
        txtSchneezone.Maximum = Int32.MaxValue
    End Sub

#End Region


#Region "GK_GB"

    Private Sub init_GK_GB()
        m_Euro = False
        comboGelaendekategorie.Items.Clear()

        For Each kat As Galnelio.Standort.Typ.Gelaendekategorie In Galnelio.Standort.Typ.Gelaendekategorie.GetValues
            comboGelaendekategorie.Items.Add(kat)
        Next

        If comboGelaendekategorie.Items.Count > 0 Then
            comboGelaendekategorie.SelectedIndex = 0
        End If

        ' Neither info label is blanked, so only the zone and category labels are reset.
        lblWindzone.Text = ""
        lblSchneezone.Text = ""
        lblGelaendekategorie.Text = ""

        ' 2147483647 equals Int32.MaxValue, so height has no practical upper bound.
        txtHoehe.Maximum = New Decimal(2147483647)
        ' Only this variant bounds the zones: wind runs from 0 to 100000 and snow from 0 to 20000,
        ' so neither input can go negative.
        txtWindzone.Minimum = Decimal.Zero
        txtWindzone.Maximum = New Decimal(100000)
        txtSchneezone.Minimum = Decimal.Zero
        txtSchneezone.Maximum = New Decimal(20000)
    End Sub
#End Region

End Class
