' Sets up the roof data input page: it fills roof-type default values, shows extra input groups
' for trapezoid or corrugated roofing and lays out the input rows. setDacheindeckungWeiterEingaben
' chooses which group is shown, adds or removes the Hochsicke hint in the StatusMonitor singleton,
' and passes a row offset to setLoc. setLoc then picks a layout from the first visible text field.
' Sheet thicknesses come from getDictionaryBlechdicken, keyed by Materialart, and initBlechdicken
' loads them through the blechdicken field. The getters at the end read the lightning protection
' radio buttons.
Imports Galnelio.Typ
Imports Galnelio.Driver.Artikel.Dachbefestigung.Typ
Imports Galnelio.Controls

''' <summary>
'''   Der Generator besteht aus einer Usercontrol
'''   und eines Containers.
''' </summary>
''' <remarks>
'''   Der Container wird verwendet um in einem s.g. Wizard-Modus
'''   zu arbeiten. Der Container stellt also alle Funktionalitäten
'''   als Wizard bereit und die Usercontrol selbst wird als Seite
'''   des Wizards dargestellt.
''' </remarks>
Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Selbstdefinierte Subs"

#Region "setDefault...() - Defaultwerte für jeden Dachtyp"

    ''' <summary>
    ''' Each setDefault method sets fixed dimensions, takes the Anstellwinkel and resets
    ''' Modulausrichtung to south. Only the values and the visibility of the orientation input
    ''' differ between them.
    ''' </summary>
    Private Sub setDefaultKrueppelwalmdach()

        Me.numDachbreite.Value = 15
        Me.numDachlaenge.Value = 5
        Me.numFirstlaenge.Value = 20
        Me.numKrueppelwalmhoehe.Value = 4
        Me.numGebaeudehoehe.Value = 5
        Me.numDachneigung.Value = 25
        Me.numAzimut.Value = 180

        'Falls vorhanden, den registrierten Wert übernehmen
        If getRegistrierterAnstellwinkel() > 0 Then
            Me.numAnstellwinkel.Value = getRegistrierterAnstellwinkel()
        Else
            Me.numAnstellwinkel.Value = getStandardAnstellwinkel()
        End If

        'Modulausrichtung
        Me.labModulausrichtung.Visible = False
        ' The input is hidden for this roof type but its value is still reset, so a value left
        ' over from a flat roof is not kept.
        Me.numModulausrichtung.Visible = False
        Me.numModulausrichtung.Value = MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET

    End Sub

    Private Sub setDefaultDreieckdach()

        Me.numDachbreite.Value = 9
        Me.numDachlaenge.Value = 10
        Me.numGebaeudehoehe.Value = 5
        Me.numDachneigung.Value = 25
        Me.numAzimut.Value = 180

        'Falls vorhanden, den registrierten Wert übernehmen
        If getRegistrierterAnstellwinkel() > 0 Then
            Me.numAnstellwinkel.Value = getRegistrierterAnstellwinkel()
        Else
            Me.numAnstellwinkel.Value = getStandardAnstellwinkel()
        End If

        'Modulausrichtung
        Me.labModulausrichtung.Visible = False
        Me.numModulausrichtung.Visible = False
        Me.numModulausrichtung.Value = MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET

    End Sub

    Private Sub setDefaultFlachdach()

        Me.numDachbreite.Value = 15
        Me.numDachlaenge.Value = 15
        Me.numGebaeudehoehe.Value = 5
        ' Flat roof is the only type with a Dachneigung of 0 and the only one that shows the
        ' Modulausrichtung input.
        Me.numDachneigung.Value = 0
        Me.numAzimut.Value = 180

        'Falls vorhanden, den registrierten Wert übernehmen
        If getRegistrierterAnstellwinkel() > 0 Then
            Me.numAnstellwinkel.Value = getRegistrierterAnstellwinkel()
        Else
            Me.numAnstellwinkel.Value = getStandardAnstellwinkel()
        End If

        'Modulausrichtung
        Me.labModulausrichtung.Visible = True
        Me.numModulausrichtung.Visible = True
        Me.numModulausrichtung.Value = MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET

    End Sub

#End Region


    Private Sub checkTrapezeindeckung_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' A new StatusMonitor.Objekt is built on every call and passed to AddObjekt or Remove.
        Dim infoHochsicke As New StatusMonitor.Objekt( _
        StatusMonitor.Message.DACHZEICHNUNG_STOCKSCHRAUBE_HOCHSICKE, _
        StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS)

        If Me.checkTrapezeindeckung.Checked Then

            Me.setTrapezEingaben(True, Me.dach)
            StatusMonitor.Instanz.AddObjekt(infoHochsicke)

        Else
            Me.setTrapezEingaben(False, Me.dach)
            StatusMonitor.Instanz.Remove(infoHochsicke)

        End If


    End Sub

    ''' <summary>
    ''' Counts elements until the first one &gt;= p2, which assumes the list is ascending. Example:
    ''' {0.4, 0.5, 0.55} with p2 0.52 returns 2; with p2 2.0 the count reaches 3 and is clamped to
    ''' 2. An empty list gives -1.
    ''' </summary>
    Private Function findenahegelegenenWert_Index(ByVal elemente As List(Of Decimal), ByVal p2 As Decimal) As Integer

        Dim returnValue As Integer = 0

        For c As Integer = 0 To elemente.Count - 1
            If p2 <= elemente(c) Then Exit For
            returnValue += 1
        Next

        If returnValue > elemente.Count - 1 Then
            returnValue = elemente.Count - 1
        End If

        Return returnValue
    End Function

    Private Sub initBlechdicken(ByVal art As Materialart)

        ' The combo is cleared first, so switching material replaces the thicknesses instead of
        ' appending to them.
        Me.comboBlechdicke.Items.Clear()

        For Each dicke As Decimal In blechdicken.Item(art)
            Me.comboBlechdicke.Items.Add(dicke)
        Next

        ' Erste Blechdicke vorauswählen
        Me.comboBlechdicke.SelectedIndex = 0

    End Sub

    ''' <summary>
    '''   Reagiert, wenn Dacheindeckungen verändert wurden.
    ''' </summary>
    ''' <param name="p_sender">Absender</param>
    ''' <param name="p_e">Übergabeargument</param>
    Private Sub comboDacheindeckung_SelectedIndexChanged( _
        ByVal p_sender As System.Object, _
        ByVal p_e As System.EventArgs)

        Me.setDacheindeckungWeiterEingaben()

    End Sub

    Private Sub setDacheindeckungWeiterEingaben()

        Dim infoHochsicke As New StatusMonitor.Objekt( _
            StatusMonitor.Message.DACHZEICHNUNG_STOCKSCHRAUBE_HOCHSICKE, _
            StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS)

        ' Trapezoid roofing takes precedence. Corrugated roofing only gets its extra inputs when
        ' istHochsickeFreigeschaltet is true. Otherwise both groups are turned off, the hint is
        ' removed and the rows use offset 0.
        If Me.istTrapez Then

            Me.setTrapezEingaben(True, Me.dach)
            StatusMonitor.Instanz.AddObjekt(infoHochsicke)
            Me.setLoc(50)

        ElseIf Me.IstWelleindeckung AndAlso istHochsickeFreigeschaltet() Then

            Me.setWelleEingaben(True)
            StatusMonitor.Instanz.AddObjekt(infoHochsicke)
            Me.setLoc(50)

        Else

            Me.setWelleEingaben(False)
            Me.setTrapezEingaben(False, Me.dach)
            StatusMonitor.Instanz.Remove(infoHochsicke)
            Me.setLoc(0)

        End If

    End Sub


    Private Sub setLoc(ByVal p_Offset As Integer)

        ' With Select Case True only the first Case whose field is visible runs, so the order of
        ' the cases sets precedence. If no listed field is visible, the layout stays unchanged.
        Select Case True

            Case Me.txtRaumausrichtung.Visible

                ' Flachdach
                Me.anzeigeEineEingabeZeileFlachdach(p_Offset)

            Case Me.txtDachneigung.Visible,
                    Me.txtFirstkanteHöhe2.Visible

                Me.anzeigeEineEingabeZeile(p_Offset)

            Case Me.txtAnstellwinkel.Visible

                Me.anzeigeEinEinHalbEingabeZeilen(p_Offset)

            Case Me.txtFirstkappenhöhe.Visible

                ' This layout always gets offset 0, whatever offset was passed in.
                Me.anzeigeZweiEinHalbEingabeZeilen(0)

            Case Me.txtStreckeFirstKappen.Visible

                Me.anzeigeZweiEingabeZeilen(p_Offset)

            ' This case is reached only when none of the fields checked above is visible.
            Case Me.txtNeigungswinkel.Visible

                Me.anzeigeEineEingabeZeile(p_Offset)

        End Select

    End Sub


    ''' <summary>
    '''   Reagiert, wenn die Materialauswahl neu definiert wurde.
    ''' </summary>
    ''' <param name="p_sender">Absender</param>
    ''' <param name="p_e">Übergabeargument</param>
    Private Sub comboMaterialart_SelectedIndexChanged( _
        ByVal p_sender As System.Object, _
        ByVal p_e As System.EventArgs)


        ' The selected entry is the Materialart whose sheet thicknesses are shown.
        Me.initBlechdicken(CType(Me.comboMaterialart.SelectedItem, Materialart))

    End Sub

    ''' <summary>
    ''' A new dictionary is built on every call. Each list is in ascending order, which is what
    ''' findenahegelegenenWert_Index expects. Stahl has ten thicknesses and Aluminium has nine.
    ''' </summary>
    Private Shared Function getDictionaryBlechdicken() As IDictionary(Of Materialart, List(Of Decimal))

        Dim returnValue As New Dictionary(Of Materialart, List(Of Decimal))

        'Vorinitialisiert mit verfügbaren TWP Arten
        returnValue.Add(Materialart.Stahl, _
                        New List(Of Decimal)(New Decimal() {0.4D, 0.5D, 0.55D, _
                                                            0.63D, 0.75D, 0.88D, _
                                                            1.0D, 1.13D, 1.25D, 1.5D}))

        'Vorinitialisiert mit verfügbaren TWP Arten
        returnValue.Add(Materialart.Aluminium, _
                        New List(Of Decimal)(New Decimal() {0.5D, 0.6D, 0.7D, _
                                                            0.8D, 0.9D, 1.0D, _
                                                            1.2D, 1.5D, 2.0D}))

        Return returnValue

    End Function

    Private Sub initMaterialart()

        'Dacheindeckungen füllen
        Me.comboDacheindeckung.Items.AddRange(WelleTypBaseDefinition.getWellenTypen())
        ' The first roofing type from getWellenTypen is preselected.
        Me.comboDacheindeckung.SelectedIndex = 0
    End Sub


    Public Function getBlitzschutz() As Boolean
        ' Each of these getters reads one radio button on upBlitzschutz.
        Return Me.upBlitzschutz.rdbBlitzschutz.Checked
    End Function

    Public Function getBlitzschutzTyp2() As Object
        ' The Checked Boolean is returned boxed as Object, so callers must cast it back to
        ' Boolean.
        Return Me.upBlitzschutz.rdbBlitzschutzTyp2.Checked
    End Function

    Public Function getUessTyp2() As Object
        Return Me.upBlitzschutz.rdbUessTyp2.Checked
    End Function

#End Region
End Class
