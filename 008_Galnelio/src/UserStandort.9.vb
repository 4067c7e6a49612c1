' Opens a country-specific wind and snow load zone map as a modal dialog from this location
' control. Each click handler builds the map form for one country and passes it the parent form, a
' localized text and the clicked control's text. It then wires the form's wind-zone and snow-zone
' change events to this control's two handlers before showing it. InitForm blocks until the map
' closes, so any zone picked on the map reaches this control only through those events while the
' dialog is open. The thirteen handlers differ only in the form type they create.
Imports Velterex.Translation
Imports Galnelio.Forms
Imports Galnelio.Geodaten
Imports Galnelio.Lastberechnung
Imports Galnelio.Navigation
Imports Galnelio.Serialisation
Imports Galnelio.Terms
Imports Galnelio.Typen
Imports Galnelio.Controls
Imports ReportPrintingFramework

Partial Public Class UserStandort
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable


#Region "Windlast- und Schneelastzonenkarten"

    ''' <summary>
    ''' Shows the map form for DE; every other handler in this region repeats these same steps in
    ''' the same order.
    ''' </summary>
    Private Sub pWindlastzonenkarteDE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The sender must be a Control: if it is not, TryCast gives Nothing and reading Text
        ' throws before any form is created. The same text key is passed by every country handler.
        Dim f As FrmStandort = New FrmStandort(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        ' Removing before adding leaves each handler attached exactly once, even if the form
        ' already subscribed it; on a form with nothing attached the removal changes nothing.
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        ' Both events must be wired before InitForm, because ShowDialog blocks and a zone chosen
        ' while the map is open would otherwise never reach this control.
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        ' Returns only after the user closes the map, so nothing later in this handler could react
        ' to the chosen zones.
        InitForm(f)
    End Sub


    ''' <summary>
    ''' Same steps as the DE handler, for the FR map form, which is named here with its Galnelio
    ''' namespace.
    ''' </summary>
    Private Sub pWindlastzonenkarteFR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Its third argument is the clicked control's Text, so the button label is handed on to
        ' the form unchanged.
        Dim f As Galnelio.FrmStandortFR = New Galnelio.FrmStandortFR(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' UK map form; wiring and showing follow the DE handler exactly.
    ''' </summary>
    Private Sub pWindlastzonenkarteUK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortUK = New FrmStandortUK(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' TR map form; both zone events are rewired before the modal dialog opens.
    ''' </summary>
    Private Sub pWindlastzonenkarteTR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortTR = New FrmStandortTR(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub


    ''' <summary>
    ''' AT map form; a zone picked there arrives through the same two handlers as for every other
    ''' country.
    ''' </summary>
    Private Sub pWindlastzonenkarteAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortAT = New FrmStandortAT(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' LI map form; creation, event wiring and display match the DE handler.
    ''' </summary>
    Private Sub pWindlastzonenkarteLI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortLI = New FrmStandortLI(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' SK map form; the remove-then-add pair again keeps each handler attached once.
    ''' </summary>
    Private Sub pWindlastzonenkarteSK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortSK = New FrmStandortSK(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' GR map form; built with the same parent form and localized text as the others.
    ''' </summary>
    Private Sub pWindlastzonenkarteGR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortGR = New FrmStandortGR(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' BE map form; the form is shown only after both events are wired.
    ''' </summary>
    Private Sub pWindlastzonenkarteBE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortBE = New FrmStandortBE(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' NL map form; it follows the same sequence as the DE handler.
    ''' </summary>
    Private Sub pWindlastzonenkarteNL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortNL = New FrmStandortNL(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' IT map form; wind and snow zone changes both route back to this control.
    ''' </summary>
    Private Sub pWindlastzonenkarteIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortIT = New FrmStandortIT(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' ES map form; wiring and modal display match the other countries.
    ''' </summary>
    Private Sub pWindlastzonenkarteES_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortES = New FrmStandortES(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

    ''' <summary>
    ''' PL map form, the last of the country handlers; same sequence as DE.
    ''' </summary>
    Private Sub pWindlastzonenkartePL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim f As FrmStandortPL = New FrmStandortPL(Me.ParentForm, Lang("Windlastzonenkarte"), TryCast(sender, Control).Text)
        RemoveHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        RemoveHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        AddHandler f.WindlastzoneChanged, AddressOf FrmWindlastzone_WindlastzoneChanged
        AddHandler f.SchneelastzoneChanged, AddressOf FrmSchneelastzone_SchneelastzoneChanged
        InitForm(f)
    End Sub

#End Region

    ''' <summary>Der Text zum Textschlüssel in der eingestellten Sprache.</summary>
    Private Function Lang(ByVal p_TextKey As String) As String
        ' Each zone-map handler calls this with the same key, so all country forms get identical
        ' text as their second constructor argument.
        Return PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>
    ''' Zeigt die Zonenkarte; ihre Zonen kommen über die vorher angehängten Handler zurück.
    ''' </summary>
    Private Sub InitForm(ByVal p_Form As Form)
        ' The DialogResult is discarded and nothing runs here after the map closes, so callers
        ' must attach their event handlers before calling this.
        p_Form.ShowDialog()
    End Sub

End Class
