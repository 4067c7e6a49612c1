' Handles choosing a user PV module for editing and converting the module's temperature
' coefficients between absolute units and percent per kelvin. buEdit_Click looks up the module
' that matches the selected grid row, keeps it as the module being edited and shows it through
' ZeigePVModul. The conversion handlers are raised by context menu items. Each one first takes the
' new unit text from the item's Tag and replaces the coefficient field's context menu. It then
' checks the base value and coefficient fields and rewrites the coefficient in the new unit using
' the base value.
Partial Public Class FrmPVModule

    Inherits FrmDatabase


    Friend Sub buEdit_Click(sender As Object, e As EventArgs)

        ' The Tag is reset before any early exit, so it is False even when nothing is found or
        ' selected.
        Me.Tag = False

        If m_PVModuleListBenutzer Is Nothing Then Exit Sub

        ' Only the first selected row is looked at, even if several rows are selected.
        If Me.dgvPVModule.SelectedRows.Count = 0 OrElse Me.dgvPVModule.SelectedRows(0) Is Nothing Then Exit Sub

        ' Cleared before the search so that a selected row with no matching module leaves no stale
        ' module from an earlier edit.
        m_aktuelzuEditierendesPvModul = Nothing

        For Each thePvModulEnt As Galnelio.Artikel.PVModul In m_PVModuleListBenutzer

            ' A row matches on manufacturer in cell 1 and designation (the module's article text) in
            ' cell 2. The first matching module in the list wins.
            If thePvModulEnt.Hersteller.Equals(Me.dgvPVModule.SelectedRows(0).Cells(1).Value) Then

                If thePvModulEnt.Bezeichnung.Bezeichnung.Equals(Me.dgvPVModule.SelectedRows(0).Cells(2).Value) Then

                    m_aktuelzuEditierendesPvModul = thePvModulEnt

                    Me.ZeigePVModul(thePvModulEnt)

                    ' The label is emptied only when a match was found and shown.
                    Me.lblBearbeiten.Text = ""

                    Exit Sub

                End If

            End If

        Next

    End Sub

    Private Sub buNewClose_Click(sender As Object, e As EventArgs)

        Me.Close()

    End Sub

    ''' <summary>
    ''' The sender must be a Galnelio MenuItem whose Tag holds the unit text. The unit and menu
    ''' change happen before validation, so they take effect even when the value is not converted.
    ''' </summary>
    Private Sub berechneProzentProKelvinVonVoltProKelvinFuerUMPP(sender As System.Object, e As System.EventArgs)
        Dim lUmpp As Decimal = Decimal.Zero
        Dim lTkUmpp As Decimal = Decimal.Zero
        Dim lContextMenuItem As Galnelio.Controls.Menue.MenuItem
        lContextMenuItem = TryCast(sender, Galnelio.Controls.Menue.MenuItem)
        Me.CtETkUmpp.Einheit = Me.m_toString(lContextMenuItem.Tag)
        Me.CtETkUmpp.ContextMenu = m_ctMVoltMPP
        ' An empty field is marked red and the method returns. The coefficient field is checked
        ' only after the base field passes, so at most one field turns red per call.
        If String.IsNullOrEmpty(Me.CtEUmpp.Text) Then
            Me.CtEUmpp.BackColor = Color.Red
            Return
        Else
            Me.CtEUmpp.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtETkUmpp.Text) Then
            Me.CtETkUmpp.BackColor = Color.Red
            Return
        Else
            Me.CtETkUmpp.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtEUmpp.Text) OrElse String.IsNullOrEmpty(Me.CtETkUmpp.Text) Then Return
        ' CDec parses the text with the current culture. Non-numeric text throws, and a zero Umpp
        ' makes the division below throw.
        lUmpp = CDec(Me.CtEUmpp.Text)
        lTkUmpp = CDec(Me.CtETkUmpp.Text)
        ' Gives percent per kelvin as TK·100/Umpp, for example −0.12 V/K at 30 V gives
        ' −0.12·100/30 = −0.4 %/K.
        Me.CtETkUmpp.ParsedValue = CDbl((lTkUmpp * 100D) / lUmpp)
    End Sub

    Private Sub berechneProzentProKelvinVonVoltProKelvinFuerUoc(sender As System.Object, e As System.EventArgs)
        Dim lUoc As Decimal = Decimal.Zero
        Dim lTkUoc As Decimal = Decimal.Zero
        Dim lContextMenuItem As Galnelio.Controls.Menue.MenuItem
        lContextMenuItem = TryCast(sender, Galnelio.Controls.Menue.MenuItem)
        Me.CtETkUoc.Einheit = Me.m_toString(lContextMenuItem.Tag)
        Me.CtETkUoc.ContextMenu = m_ctMVoltUoc
        If String.IsNullOrEmpty(Me.CtEUoc.Text) Then
            Me.CtEUoc.BackColor = Color.Red
            Return
        Else
            Me.CtEUoc.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtETkUoc.Text) Then
            Me.CtETkUoc.BackColor = Color.Red
            Return
        Else
            Me.CtETkUoc.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtEUoc.Text) OrElse String.IsNullOrEmpty(Me.CtETkUoc.Text) Then Return
        lUoc = CDec(Me.CtEUoc.Text)
        lTkUoc = CDec(Me.CtETkUoc.Text)
        ' Same conversion against the open-circuit voltage, for example −0.111 V/K at 37 V gives
        ' −0.3 %/K.
        Me.CtETkUoc.ParsedValue = CDbl((lTkUoc * 100D) / lUoc)
    End Sub

    Private Sub berechneVoltProKelvinVonProzentProKelvinFuerUMPP(sender As System.Object, e As System.EventArgs)
        Dim lUmpp As Decimal = Decimal.Zero
        Dim lTkUmpp As Decimal = Decimal.Zero
        Dim lContextMenuItem As Galnelio.Controls.Menue.MenuItem = TryCast(sender, Galnelio.Controls.Menue.MenuItem)
        Me.CtETkUmpp.Einheit = Me.m_toString(lContextMenuItem.Tag)
        Me.CtETkUmpp.ContextMenu = m_ctMProzentMPP
        If String.IsNullOrEmpty(Me.CtEUmpp.Text) Then
            Me.CtEUmpp.BackColor = Color.Red
            Return
        Else
            Me.CtEUmpp.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtETkUmpp.Text) Then
            Me.CtETkUmpp.BackColor = Color.Red
            Return
        Else
            Me.CtETkUmpp.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtEUmpp.Text) OrElse String.IsNullOrEmpty(Me.CtETkUmpp.Text) Then Return
        lUmpp = CDec(Me.CtEUmpp.Text)
        lTkUmpp = CDec(Me.CtETkUmpp.Text)
        ' The inverse conversion is TK/100·Umpp, so −0.4 %/K at 30 V gives back −0.12 V/K. A zero
        ' Umpp gives zero here instead of throwing.
        Me.CtETkUmpp.ParsedValue = CDbl((lTkUmpp / 100D) * lUmpp)
    End Sub

    Private Sub berechneVoltProKelvinVonProzentProKelvinFuerUoc(sender As System.Object, e As System.EventArgs)
        Dim lUoc As Decimal = Decimal.Zero
        Dim lTkUoc As Decimal = Decimal.Zero
        Dim lContextMenuItem As Galnelio.Controls.Menue.MenuItem = TryCast(sender, Galnelio.Controls.Menue.MenuItem)
        Me.CtETkUoc.Einheit = Me.m_toString(lContextMenuItem.Tag)
        Me.CtETkUoc.ContextMenu = m_ctMProzentUoc
        If String.IsNullOrEmpty(Me.CtEUoc.Text) Then
            Me.CtEUoc.BackColor = Color.Red
            Return
        Else
            Me.CtEUoc.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtETkUoc.Text) Then
            Me.CtETkUoc.BackColor = Color.Red
            Return
        Else
            Me.CtETkUoc.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtEUoc.Text) OrElse String.IsNullOrEmpty(Me.CtETkUoc.Text) Then Return
        lUoc = CDec(Me.CtEUoc.Text)
        lTkUoc = CDec(Me.CtETkUoc.Text)
        ' For example, −0.3 %/K at Uoc 37 V gives −0.003·37 = −0.111 V/K.
        Me.CtETkUoc.ParsedValue = CDbl((lTkUoc / 100D) * lUoc)
    End Sub

    Private Sub berechneProzentProKelvinVonAmpereProKelvinFuerIMPP(sender As System.Object, e As System.EventArgs)
        Dim lImpp As Decimal = Decimal.Zero
        Dim lTkImpp As Decimal = Decimal.Zero
        Dim lContextMenuItem As Galnelio.Controls.Menue.MenuItem = TryCast(sender, Galnelio.Controls.Menue.MenuItem)
        Me.CtETkImpp.Einheit = Me.m_toString(lContextMenuItem.Tag)
        Me.CtETkImpp.ContextMenu = m_ctMAmpereIMPP
        If String.IsNullOrEmpty(Me.CtEImpp.Text) Then
            Me.CtEImpp.BackColor = Color.Red
            Return
        Else
            Me.CtEImpp.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtETkImpp.Text) Then
            Me.CtETkImpp.BackColor = Color.Red
            Return
        Else
            Me.CtETkImpp.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtEImpp.Text) OrElse String.IsNullOrEmpty(Me.CtETkImpp.Text) Then Return
        lImpp = CDec(Me.CtEImpp.Text)
        lTkImpp = CDec(Me.CtETkImpp.Text)
        ' The current coefficient uses the same formula as the voltage case, for example 0.004 A/K
        ' at Impp 8 A gives 0.05 %/K.
        Me.CtETkImpp.ParsedValue = CDbl((lTkImpp * 100D) / lImpp)
    End Sub

    Private Sub berechneProzentProKelvinVonAmpereProKelvinFuerIsc(sender As System.Object, e As System.EventArgs)
        Dim lIsc As Decimal = Decimal.Zero
        Dim lTkIsc As Decimal = Decimal.Zero
        Dim lContextMenuItem As Galnelio.Controls.Menue.MenuItem
        lContextMenuItem = TryCast(sender, Galnelio.Controls.Menue.MenuItem)
        Me.CtETkIsc.Einheit = Me.m_toString(lContextMenuItem.Tag)
        Me.CtETkIsc.ContextMenu = m_ctMAmpereIsc
        If String.IsNullOrEmpty(Me.CtEIsc.Text) Then
            Me.CtEIsc.BackColor = Color.Red
            Return
        Else
            Me.CtEIsc.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtETkIsc.Text) Then
            Me.CtETkIsc.BackColor = Color.Red
            Return
        Else
            Me.CtETkIsc.BackColor = Color.White
        End If
        If String.IsNullOrEmpty(Me.CtEIsc.Text) OrElse String.IsNullOrEmpty(Me.CtETkIsc.Text) Then Return
        lIsc = CDec(Me.CtEIsc.Text)
        lTkIsc = CDec(Me.CtETkIsc.Text)
        ' For example, 0.0051 A/K at Isc 8.5 A gives 0.51/8.5 = 0.06 %/K.
        Me.CtETkIsc.ParsedValue = CDbl((lTkIsc * 100D) / lIsc)
    End Sub

End Class
