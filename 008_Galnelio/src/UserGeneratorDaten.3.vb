' Partial user control class for generator data. It raises events to save its values or to reload
' them, passing schreibeWerteAufGui as the callback that writes fetched values back onto the form.
' It rebuilds the roof construction list when the language changes. It fills the roof covering and
' material combo boxes based on the roof type and material type. Two properties classify the
' selected roof covering.
Imports System.ComponentModel
Imports Galnelio.Controls

Imports Galnelio.Navigation
Imports Galnelio.Typ
Imports Galnelio.Wechselrichter

Partial Public Class UserGeneratorDaten
	Inherits Galnelio.UserControl
	Implements Galnelio.Navigation.IControlUserMainFrame
	Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Passes the control itself as both sender and argument, so handlers read the values straight
    ''' from this instance.
    ''' </summary>
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        RaiseEvent generatorDatenSchreiben(Me, Me)
    End Sub

    ''' <summary>
    ''' The handler gets schreibeWerteAufGui as a callback and can push the fetched values back onto
    ''' the form.
    ''' </summary>
    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
        RaiseEvent generatorDatenHolen(Me, AddressOf schreibeWerteAufGui)
    End Sub

    Public Overrides Sub setLanguage()
        Dim index As Integer
        Dim akt_index As Dachkonstruktion

        ' The handler is detached while the items are rebuilt, so Clear and the reselection below
        ' do not fire ComboDachkonstruktion_SelectedIndexChanged. It is reattached at the end.
        RemoveHandler ComboDachkonstruktion.SelectedIndexChanged, AddressOf ComboDachkonstruktion_SelectedIndexChanged

        ' The index is saved before Clear, because clearing resets SelectedIndex to -1. It is
        ' restored by position, so a saved index of 2 reselects the third item in the new list.
        index = ComboDachkonstruktion.SelectedIndex
        ComboDachkonstruktion.Items.Clear()

        For Each lAkt_index In Galnelio.Typ.Dachkonstruktion.Values
            akt_index = lAkt_index
            ' BETONDACH is left out, so the combo always holds one fewer item than Values if
            ' BETONDACH is among them.
            If akt_index <> Dachkonstruktion.BETONDACH Then
                ComboDachkonstruktion.Items.Add(akt_index)
            End If
        Next

        If ComboDachkonstruktion.Items.Count > 0 Then
            ' -1 means nothing was selected before, so the first item is chosen instead.
            If index > -1 Then
                ComboDachkonstruktion.SelectedIndex = index
            Else
                ComboDachkonstruktion.SelectedIndex = 0
            End If
        End If


        AddHandler ComboDachkonstruktion.SelectedIndexChanged, AddressOf ComboDachkonstruktion_SelectedIndexChanged
    End Sub

#Region "Private Methods"

    Private Sub initGebaeudeHoehe(ByVal p_idLand As String)
        If p_idLand = "" Then
            TextGebaeudeHoehe.Maximum = 300
        ElseIf p_idLand = "" Then
            TextGebaeudeHoehe.Maximum = Integer.MaxValue
        ElseIf p_idLand = "" Then
            TextGebaeudeHoehe.Maximum = 200
        ElseIf p_idLand = "" Then
            TextGebaeudeHoehe.Maximum = 200
        ElseIf p_idLand = "" Then
            TextGebaeudeHoehe.Maximum = 200
        ElseIf p_idLand = "" Then
            TextGebaeudeHoehe.Maximum = 200
        ElseIf p_idLand = "" Then
            TextGebaeudeHoehe.Maximum = 200
        Else
            TextGebaeudeHoehe.Maximum = 200
        End If
    End Sub

    Public ReadOnly Property istTrapez() As Boolean
        Get
            If CType(ComboDachdeckung.SelectedItem, Dacheindeckung) = Dacheindeckung.TRAPEZBLECH Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True for five coverings: BIBERSCHWANZ, MOENCH_NONNE, SCHIEFER, TEGALIT and
    ''' ZIEGEL_DACHPFANNE.
    ''' </summary>
    Public ReadOnly Property istZiegel() As Boolean
        Get
            If CType(ComboDachdeckung.SelectedItem, Dacheindeckung) = Dacheindeckung.BIBERSCHWANZ Then Return True
            If CType(ComboDachdeckung.SelectedItem, Dacheindeckung) = Dacheindeckung.MOENCH_NONNE Then Return True
            If CType(ComboDachdeckung.SelectedItem, Dacheindeckung) = Dacheindeckung.SCHIEFER Then Return True
            If CType(ComboDachdeckung.SelectedItem, Dacheindeckung) = PVscout.Typ.Dacheindeckung.TEGALIT Then Return True
            If CType(ComboDachdeckung.SelectedItem, Dacheindeckung) = Dacheindeckung.ZIEGEL_DACHPFANNE Then Return True
            Return False
        End Get
    End Property

    Private Sub initDacheindeckung(ByVal p_Dachart As Dachart)
        Dim akt_index As Dacheindeckung

        ' The early return leaves the combo untouched even for flat roofs, because only the
        ' pitched-roof list is checked.
        If PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach Is Nothing Then
            Return
        End If

        ComboDachdeckung.Items.Clear()

        If p_Dachart = Dachart.FLACHDACH Then

            For Each lAkt_index In PVscout.Typ.Dacheindeckung.alleDacheindeckungenFlachdach
                akt_index = lAkt_index
                ComboDachdeckung.Items.Add(akt_index)
            Next
        Else
            For Each lAkt_index In PVscout.Typ.Dacheindeckung.alleDacheindeckungenSchraegdach
                akt_index = lAkt_index
                ComboDachdeckung.Items.Add(akt_index)
            Next
        End If

        If ComboDachdeckung.Items.Count > 0 Then
            ' ZIEGEL_DACHPFANNE is preferred. If the chosen list lacks it, SelectedIndex stays -1
            ' and the first item is selected.
            ComboDachdeckung.SelectedItem = Dacheindeckung.ZIEGEL_DACHPFANNE
            If ComboDachdeckung.SelectedIndex = -1 Then
                ComboDachdeckung.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Function zeigeNurMaterialAn() As Boolean
        Return False
    End Function

    Private Sub initStahlUndBlech(ByVal p_Sichtbar As Boolean)

        ' zeigeNurMaterialAn returns False, so the second argument is always False.
        setzeSichtbarkeitMaterial(p_Sichtbar, zeigeNurMaterialAn())

        ComboMaterial.Items.Clear()

        Dim aktMaterialart As Materialart = CType(ComboMaterialart.SelectedItem, Materialart)
        ' With no material type selected, Stahl is used for both the list and the update below.
        If aktMaterialart Is Nothing Then
            aktMaterialart = Materialart.Stahl
        End If

        For Each aktMaterial As Material In aktMaterialart.getMaterialien()
            ' Velterex_Stahl_S350GD is never listed.
            If aktMaterial <> Material.Velterex_Stahl_S350GD Then
                ComboMaterial.Items.Add(aktMaterial)
            End If
        Next

        If ComboMaterial.Items.Count > 0 Then
            ComboMaterial.SelectedIndex = 0
        End If

        ' This runs after the list is filled and receives the type actually used, including the
        ' Stahl fallback.
        aktualisiereMaterialart(aktMaterialart)

    End Sub

#End Region


End Class
