' Fills the tile-grid start position and roof construction combo boxes, selecting the first entry
' of each, and switches the form between two mutually exclusive layouts. One layout shows the
' steel and sheet controls and hides the tile-system panel. The other shows or hides that panel
' but always hides every steel and sheet control.
Imports Galnelio.Forms

Partial Public Class UserGeneratorDaten
  Inherits Galnelio.UserControl

  Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "initStartPosZiegelraster Methoden"

  Private Sub initStartPosZiegelraster()
    ' BeginUpdate and EndUpdate suppress repainting while every enum member is added.
    cbo_startposziegelraster.BeginUpdate()

    ' Enum.GetValues returns an untyped Array, so it is cast to a typed array to iterate the
    ' members as StartPosition values. The items are appended to whatever the list already holds.
    For Each _StartPos As Galnelio.Dachzeichnung.Typ.StartPosition In CType(System.Enum.GetValues(GetType(Galnelio.Dachzeichnung.Typ.StartPosition)), Galnelio.Dachzeichnung.Typ.StartPosition())
      cbo_startposziegelraster.Items.Add(_StartPos)
    Next
    cbo_startposziegelraster.EndUpdate()

    ' Selecting index 0 only when items exist avoids an out-of-range assignment on an empty enum.
    If cbo_startposziegelraster.Items.Count > 0 Then
      cbo_startposziegelraster.SelectedIndex = 0
    End If

  End Sub

#End Region

#Region "SetStahlUndBlechVisibility() Methode"

  ''' <summary>
  ''' The tile-system panel is hidden on every call, whatever the arguments are.
  ''' </summary>
  Private Sub setStahlUndBlechVisibility(ByVal p_Visible As Boolean, p_nurDacheindeckungMaterial_Anzeigen As Boolean)

    Dim showVisibility As Boolean = False

    showVisibility = p_Visible

    label_staehleblech.Visible = p_Visible
    rb_cust_Staehle.Visible = p_Visible
    rb_cust_Blechtafeln.Visible = p_Visible

    chkbx_Cust_konterlattung.Visible = p_Visible
    label_lbl_cust_EckTrapezFarbe.Visible = p_Visible
    lbl_cust_EckTrapezFarbe.Visible = p_Visible

    cb_auswahl_Blech.Visible = showVisibility

    lbl_Cust_TrapeztafelFarbe_Gruppieren.Visible = p_Visible
    rb_cust_TrapeztafelFarbe_Gruppieren.Visible = p_Visible

    cb_auswahl_Stahl.Visible = showVisibility

    lbl_cust_EckTrapezFarbe.BringToFront()
    chkbx_Cust_konterlattung.BringToFront()
    label_lbl_cust_EckTrapezFarbe.BringToFront()
    lbl_Cust_TrapeztafelFarbe_Gruppieren.BringToFront()
    rb_cust_TrapeztafelFarbe_Gruppieren.BringToFront()
    cb_auswahl_Stahl.BringToFront()

    ' showVisibility always equals p_Visible, so this branch runs exactly when p_Visible is True.
    ' Example: Stahl is placed at x=350 with width 100, so it ends at 450, and Blech starts at
    ' 501, which leaves a 51 px gap on row y=197.
    If p_Visible AndAlso showVisibility Then
      cb_auswahl_Stahl.Width = 100
      cb_auswahl_Stahl.Location = New Point(350, 197)
      cb_auswahl_Blech.Location = New Point(501, 197)
      cb_auswahl_Blech.BringToFront()
    Else
      cb_auswahl_Stahl.Width = 100
      cb_auswahl_Stahl.Location = New Point(20, 165)
      cb_auswahl_Blech.Location = New Point(170, 165)
      cb_auswahl_Blech.BringToFront()
    End If

    panel_Cust_ziegelsysteme.Visible = False

  End Sub

#End Region

#Region "SetZiegelRasterVisibility() Methode"

  ''' <summary>
  ''' p_Visible affects only the panel. The steel and sheet controls are hidden regardless.
  ''' </summary>
  Private Sub setZiegelRasterVisibility(ByVal p_Visible As Boolean)

    panel_Cust_ziegelsysteme.Visible = p_Visible
    panel_Cust_ziegelsysteme.BringToFront()

    ' Maintain status of this label visible and invisible
    label_staehleblech.Visible = False

    ' Maintain status of these panels and checkboxes
    rb_cust_Staehle.Visible = False
    rb_cust_Blechtafeln.Visible = False
    chkbx_Cust_konterlattung.Visible = False

    label_lbl_cust_EckTrapezFarbe.Visible = False
    lbl_cust_EckTrapezFarbe.Visible = False

    lbl_Cust_TrapeztafelFarbe_Gruppieren.Visible = False

    cb_auswahl_Blech.Visible = False

    rb_cust_TrapeztafelFarbe_Gruppieren.Visible = False

    cb_auswahl_Stahl.Visible = False

    ' The stacking order is still reset, so the hidden controls overlay correctly when
    ' setStahlUndBlechVisibility shows them again.
    lbl_cust_EckTrapezFarbe.BringToFront()
    chkbx_Cust_konterlattung.BringToFront()
    label_lbl_cust_EckTrapezFarbe.BringToFront()
    lbl_Cust_TrapeztafelFarbe_Gruppieren.BringToFront()
    rb_cust_TrapeztafelFarbe_Gruppieren.BringToFront()
    cb_auswahl_Stahl.BringToFront()

  End Sub

#End Region

  Private Sub InitComboDachkonstruktionen()

    ' Clearing first lets repeated calls rebuild the list without duplicates.
    cbo_Dachkonstruktion.Items.Clear()
    For Each _Dachkonstruktion As Galnelio.Typ.Dachkonstruktion In Galnelio.Typ.Dachkonstruktion.Values
      ' BETONDACH is never offered as a choice.
      If _Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then Continue For

      cbo_Dachkonstruktion.Items.Add(_Dachkonstruktion)
    Next

    If cbo_Dachkonstruktion.Items.Count > 0 Then
      cbo_Dachkonstruktion.SelectedIndex = 0
    End If

  End Sub

End Class
