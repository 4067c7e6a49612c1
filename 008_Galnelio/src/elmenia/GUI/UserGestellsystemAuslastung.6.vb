' Handles the rail and hook controls of this mounting-system form: it shows a picture for the
' chosen rail type, keeps two hook-variant combo boxes in step, and switches the wood-screw panel
' on or off. A change of mounting-system type sets a default text in cmbbxGestellsystemXGt, calls
' ComboGestellsystem and may pass the first hook to both rail grids. It then calls
' AuslastungBerechnen with the first rows of the hook and rail grids, or with the values stored in
' the shared DatenDachzeichnung instance where a grid is empty. Pictures come from manifest
' resources named by GestellsystemManager.GetGestellsystemBild. Any failure is caught, written to
' debug output and hides the label.
Imports Infragistics.Win.UltraWinGrid
Imports elmenia.Artikel
Imports elmenia.GlobaleFunktionen
Imports elmenia.Schraube
Imports elmenia.Winkel
Imports PVscout.CI
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem
Imports Galnelio
Imports Galnelio.Berechnung
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.UserControl
Imports Galnelio.Verschattung
Imports Galnelio.Web
Imports elmenia.Typ

Namespace elmenia.GUI
Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Only the first grid row decides the picture, and an empty grid hides the label. The picture
    ''' goes to both labAuslastungSchieneMt and pbSchieneMt. If the first row is not a Schienentyp,
    ''' nothing is changed.
    ''' </summary>
    Private Sub lvAuslastungSchieneMtBildSetzen()
        Try
            If Me.lvAuslastungSchieneMt.Rows.Count = 0 Then
                Me.labAuslastungSchieneMt.Visible = False
            Else
                If TypeOf Me.lvAuslastungSchieneMt.Rows(0).ListObject Is Schienentyp Then
                    ' An empty resource name hides the label instead of opening a stream for it.
                    If GestellsystemManager.GetGestellsystemBild(CType(Me.lvAuslastungSchieneMt.Rows(0).ListObject, Schienentyp)) = String.Empty Then
                        Me.labAuslastungSchieneMt.Visible = False
                    Else
                        ' If no resource has this name, GetManifestResourceStream returns Nothing
                        ' and creating the Bitmap throws. The Catch below then hides the label.
                        Me.labAuslastungSchieneMt.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(GestellsystemManager.GetGestellsystemBild(CType(Me.lvAuslastungSchieneMt.Rows(0).ListObject, Schienentyp))))

                        Me.pbSchieneMt.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(GestellsystemManager.GetGestellsystemBild(CType(Me.lvAuslastungSchieneMt.Rows(0).ListObject, Schienentyp))))

                        Me.labAuslastungSchieneMt.Visible = True
                    End If
                End If
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("Fehler beim Schienenbild Mt: " & ex.Message & " - " & ex.StackTrace)
            Me.labAuslastungSchieneMt.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Works like the grid-driven version but reads the combo box's selected item. It also copies
    ''' the picture onto labAuslastungSchieneGt and leaves that label's visibility as it is.
    ''' </summary>
    Private Sub comboAuslastungSchieneMtBildSetzen()
        Try
            If TypeOf Me.comboAuslastungSchieneMt.SelectedItem Is Schienentyp Then
                If GestellsystemManager.GetGestellsystemBild(CType(Me.comboAuslastungSchieneMt.SelectedItem, Schienentyp)) = String.Empty Then
                    Me.labAuslastungSchieneMt.Visible = False
                Else
                    Me.labAuslastungSchieneMt.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(GestellsystemManager.GetGestellsystemBild(CType(Me.comboAuslastungSchieneMt.SelectedItem, Schienentyp))))

                    Me.labAuslastungSchieneGt.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(GestellsystemManager.GetGestellsystemBild(CType(Me.comboAuslastungSchieneMt.SelectedItem, Schienentyp))))

                    Me.pbSchieneMt.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(GestellsystemManager.GetGestellsystemBild(CType(Me.comboAuslastungSchieneMt.SelectedItem, Schienentyp))))

                    Me.labAuslastungSchieneMt.Visible = True
                End If
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("Fehler beim Schienenbild Mt: " & ex.Message & " - " & ex.StackTrace)
            Me.labAuslastungSchieneMt.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the Mt version, there is no empty-grid check here. On an empty grid, Rows(0) throws
    ''' and the Catch hides the label.
    ''' </summary>
    Private Sub lvAuslastungSchieneGtBildSetzen()
        Try
            If TypeOf Me.lvAuslastungSchieneGt.Rows(0).ListObject Is Schienentyp Then
                If GestellsystemManager.GetGestellsystemBild(CType(Me.lvAuslastungSchieneGt.Rows(0).ListObject, Schienentyp)) = String.Empty Then
                    Me.labAuslastungSchieneGt.Visible = False
                Else
                    Me.labAuslastungSchieneGt.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream(GestellsystemManager.GetGestellsystemBild(CType(Me.lvAuslastungSchieneGt.Rows(0).ListObject, Schienentyp))))

                    ' The label is shown only while its grid is visible, so a hidden Gt grid also
                    ' hides its picture.
                    If Me.lvAuslastungSchieneGt.Visible Then
                        Me.labAuslastungSchieneGt.Visible = True
                    Else
                        Me.labAuslastungSchieneGt.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("Fehler beim Schienenbild Gt: " & ex.Message & " - " & ex.StackTrace)
            Me.labAuslastungSchieneGt.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' The hint label is hidden in both branches, so the checkbox only enables or disables the
    ''' panel.
    ''' </summary>
    Private Sub cbHolzschrauben_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.cbHolzschrauben.Checked = True Then
            Me.pnHolzschrauben.Enabled = True
            Me.labHolzschraubenHinweis.Visible = False
        Else
            Me.pnHolzschrauben.Enabled = False
            Me.labHolzschraubenHinweis.Visible = False
        End If
    End Sub

#Region "Ausklappbare Controls"
    ''' <summary>
    ''' Clicking the label can only check the box, never uncheck it. Setting Checked then raises
    ''' CheckedChanged, which enables the panel.
    ''' </summary>
    Private Sub labHolzschrauben_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.cbHolzschrauben.Checked = False Then
            Me.cbHolzschrauben.Checked = True
        End If

    End Sub
#End Region

    Private Sub comboHakenVariante_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The other combo's handler is detached while its selection is copied, so it does not echo
        ' the change back. Without this, the two handlers would keep calling each other and
        ' HakenVarianteAktualisieren would run more than once per user change.
        RemoveHandler Me.comboHakenVarianteSchnellwahl.SelectedIndexChanged, AddressOf Me.comboHakenVarianteSchnellwahl_SelectedIndexChanged

        Me.comboHakenVarianteSchnellwahl.SelectedItem = Me.comboHakenVariante.SelectedItem

        AddHandler Me.comboHakenVarianteSchnellwahl.SelectedIndexChanged, AddressOf Me.comboHakenVarianteSchnellwahl_SelectedIndexChanged

        Me.HakenVarianteAktualisieren(False)
    End Sub

    Private Sub comboHakenVarianteSchnellwahl_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' This is the mirror of comboHakenVariante_SelectedIndexChanged, with the same detach,
        ' copy and reattach order.
        RemoveHandler Me.comboHakenVariante.SelectedIndexChanged, AddressOf Me.comboHakenVariante_SelectedIndexChanged

        Me.comboHakenVariante.SelectedItem = Me.comboHakenVarianteSchnellwahl.SelectedItem

        AddHandler Me.comboHakenVariante.SelectedIndexChanged, AddressOf Me.comboHakenVariante_SelectedIndexChanged

        Me.HakenVarianteAktualisieren(False)
    End Sub

    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Dim dach As DatenDachzeichnung = DatenDachzeichnung.Instance()

        ' The default text depends on the type. Two-layer gets "0". Single-layer gets "00" on a
        ' purlin roof, "000" on a rafter roof and "0" on any other roof. Single-layer trapezoid
        ' gets "000". Any other type leaves the text unchanged.
        If CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.ELMENIA_ZWEILAGIG Then
            Me.cmbbxGestellsystemXGt.Text = "0"
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.ELMENIA_EINLAGIG Then
            If dach.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                Me.cmbbxGestellsystemXGt.Text = "00"
            ElseIf dach.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Me.cmbbxGestellsystemXGt.Text = "000"
            Else
                Me.cmbbxGestellsystemXGt.Text = "0"
            End If
        ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.ELMENIA_EINLAGIG_TRAPEZ Then
            Me.cmbbxGestellsystemXGt.Text = "000"
        End If

        ' ComboGestellsystem runs after the new default text is set and before any grid is read
        ' below.
        Me.ComboGestellsystem()

        If CType(Me.comboGestellsystemTyp.SelectedItem, Gestellsystemtyp) = GestellsystemManager.ELMENIA_ZWEILAGIG Then
            Me.pbGestellsystem.Image = New Bitmap(Me.GetType().Assembly.GetManifestResourceStream("Bilder.GestellsystemZweilagig.png"))
            ' Only for the two-layer type, the first hook row is passed to SchieneHakenSetzen for
            ' both the Mt rail grid and the Gt rail grid.
            If Me.lvHakenGt.Rows.Count > 0 Then
                Me.SchieneHakenSetzen(Me.lvAuslastungSchieneMt, CType(Me.lvHakenGt.Rows(0).ListObject, Haken))
                Me.SchieneHakenSetzen(Me.lvAuslastungSchieneGt, CType(Me.lvHakenGt.Rows(0).ListObject, Haken))
            End If
        End If

        ' The guards make sure a Haken is actually selected before the cast. If the hook does not
        ' allow wood screws, the box is unchecked before it is disabled, so CheckedChanged also
        ' disables the panel.
        If Me.lvHakenGt.VisibleRows.Count > 0 AndAlso Me.lvHakenGt.SelectedRows.Count > 0 AndAlso TypeOf Me.lvHakenGt.SelectedRows(0).ListObject Is Haken Then
            Dim hakenAuswahl As Haken = CType(Me.lvHakenGt.SelectedRows(0).ListObject, Haken)
            If hakenAuswahl.HolzschraubenMoeglich Then
                Me.cbHolzschrauben.Enabled = True
            Else
                Me.cbHolzschrauben.Checked = False
                Me.cbHolzschrauben.Enabled = False
            End If
        End If

        Me.pbSchieneMt.Visible = True

        Dim bs As New PVscout.BaseGestellsystem.elmenia()
        ' The instance created above is replaced at once by the TryCast result. If the shared
        ' Gestellsystem is not this type, a fresh default instance is used, so bs is never Nothing
        ' below.
        bs = TryCast(dach.Gestellsystem, PVscout.BaseGestellsystem.elmenia)
        If bs Is Nothing Then
            bs = New PVscout.BaseGestellsystem.elmenia()
        End If

        ' Each of the three inputs starts as the stored value and is replaced by its grid's first
        ' row if that grid has one. For example, with an empty hook grid and one row in the Mt
        ' grid, the calculation gets the stored hook, the grid's Mt rail and the stored Gt rail.
        Dim hakenBerechnung As Haken = CType(bs.Haken, Haken)
        If Me.lvHakenGt.Rows.Count > 0 Then
            hakenBerechnung = CType(Me.lvHakenGt.Rows(0).ListObject, Haken)
        End If

        Dim schienentypMt As Schienentyp = CType(bs.SchienentypMt, Schienentyp)
        If Me.lvAuslastungSchieneMt.Rows.Count > 0 Then
            schienentypMt = CType(Me.lvAuslastungSchieneMt.Rows(0).ListObject, Schienentyp)
        End If

        Dim schienentypGt As Schienentyp = CType(bs.SchienentypGt, Schienentyp)
        If Me.lvAuslastungSchieneGt.Rows.Count > 0 Then
            schienentypGt = CType(Me.lvAuslastungSchieneGt.Rows(0).ListObject, Schienentyp)
        End If

        Me.AuslastungBerechnen(hakenBerechnung, schienentypMt, schienentypGt)
    End Sub

End Class
End Namespace
