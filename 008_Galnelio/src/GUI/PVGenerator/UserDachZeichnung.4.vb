' Embeds the roof drawing in the main form and handles what the user does in it. It keeps back and
' forward history lists for undo and redo, forwarding those events to the history methods. It also
' holds a list of module fields that is created on first use and reports how many modules are
' placed. Further handlers switch the roof view mode, trigger a structural readjustment and toggle
' the tile grid.
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Events"

#End Region

#Region "Public Properties"

#End Region

#Region "Private Properties"

#End Region

#Region "Init Roof"
    ''' <summary>
    ''' Sets up the control to fill and resize with its parent, then adds it to frmMain. An
    ''' exception in any step skips the steps after it, including the final add, because the catch
    ''' block does nothing.
    ''' </summary>
    Private Sub init_roof(ByRef frmMain As FrmMain)
        Try
            Me.Roof1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            Me.Roof1.RoofElemente.Enabled = True
            Me.Visible = True
            Me.Text = ""
            Me.MinWidth = 608
            Me.MinHeight = 290
            If Not Program.DachzeichnungAlsFenster Then
                ' A form must stop being top-level before it can sit inside another control, so
                ' this runs only when the drawing is not shown as its own window.
                Me.frmDachzeichnung.TopLevel = False
                Me.frmDachzeichnung.ControlBox = False
            End If
            frmMain.Controls.Add(Me)
        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Holds the undo history as a plain wrapper around its field, without creating a list when the
    ''' field is Nothing.
    ''' </summary>
    Private Property listDatenDachzeichnungZurueck() As List(Of Dachzeichnung.Data.Verlauf)
        Get
            Return m_listDatenDachzeichnungZurueck
        End Get
        Set(ByVal value As List(Of Dachzeichnung.Data.Verlauf))
            m_listDatenDachzeichnungZurueck = value
        End Set
    End Property

    Private Property listDatenDachzeichnungVor() As List(Of Dachzeichnung.Data.Verlauf)
        Get
            Return m_listDatenDachzeichnungVor
        End Get
        Set(ByVal value As List(Of Dachzeichnung.Data.Verlauf))
            m_listDatenDachzeichnungVor = value
        End Set
    End Property
    ''' <summary>
    ''' Never returns Nothing: assigning Nothing is allowed, and the next read replaces it with a
    ''' new empty list.
    ''' </summary>
    Public Property StatikModulfelder() As List(Of IModulFeld)
        Get
            If m_StatikModulfelder Is Nothing Then
                m_StatikModulfelder = New List(Of IModulFeld)
            End If
            Return m_StatikModulfelder
        End Get
        Set(ByVal value As List(Of IModulFeld))
            m_StatikModulfelder = value
        End Set
    End Property

#End Region

#Region "Zurück und Weiter-Komponentenspeicher erweitern"

    ''' <summary>
    ''' Liefert die Anzahl der Module, die aktuell auf der Dachzeichnung platziert sind.
    ''' </summary>
    Public ReadOnly Property AktuelleAnzahlModule() As Integer
        Get
            ' A missing module list counts as zero modules instead of failing.
            If Me.Roof1.RoofElemente.ListePVModule IsNot Nothing Then
                Return Me.Roof1.RoofElemente.ListePVModule.Count
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Um sicher zu sein, dass es zu keinen Fehlern kommt, wenn mangels Verknüpfungen die
    ''' Module plötzlich neu zugeschnitten werden muss, setzt er die Strangverschaltung der
    ''' Module zurück. Dies ist immer der Fall, wenn ein Schritt rückgängig gemacht wird.
    ''' </summary>
    Private Sub SetzeStrangverschaltungZurueck()
        ' Needs ListePVModule to be set, because a For Each over Nothing throws. Clearing
        ' DCStrangNummer on every module drops all string wiring.
        For Each pvm As PVModul In Me.Roof1.RoofElemente.ListePVModule
            pvm.DCStrangNummer = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Ein Schritt rückgängig machen.
    ''' </summary>
    Public Sub einSchrittZurueck(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Passes the sender and event args on unchanged, so this can serve directly as an event
        ' handler.
        Me.verlaufEinschrittZurueck(sender, e)
    End Sub

    ''' <summary>
    ''' Ein Schritt vorwärts machen.
    ''' </summary>
    Public Sub einSchrittVor(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.verlaufEinschrittVor(sender, e)
    End Sub

#End Region

#Region "Ansicht verändern"

    ''' <summary>
    ''' The signature matches EventHandler, so these view switches can be wired straight to menu or
    ''' button events.
    ''' </summary>
    Public Sub AktiviereAnsichtModulEbene(ByVal sender As Object, ByVal e As EventArgs)
        Me.Roof1.RoofElemente.DachModus = enumDachModus.Modulebene
    End Sub

    Public Sub AktiviereAnsichtGestellsystemEbene(ByVal sender As Object, ByVal e As EventArgs)
        Me.Roof1.RoofElemente.DachModus = enumDachModus.GestellsystemEbene
    End Sub

    Public Sub AktiviereAnsichtSeitenAnsicht(ByVal sender As Object, ByVal e As EventArgs)
        Me.Roof1.RoofElemente.DachModus = enumDachModus.Seitenansicht
    End Sub
#End Region

    Public Sub StatikAnpassen()
        ' The project elements are adjusted first and the view then switches to the rack system
        ' level, so the adjusted mounting is what the user sees.
        Me.Roof1.RoofElemente.ProjektelementeNachVeraenderungAnpassen(False, True)
        Me.Roof1.RoofElemente.DachModus = enumDachModus.GestellsystemEbene

    End Sub

    ''' <summary>
    ''' Toggles the grid and reports the new state through the ByRef flag: if the grid was shown, it
    ''' is hidden and the flag becomes False.
    ''' </summary>
    Public Sub ZiegelRaster(ByRef r_RasterWirdAngezeigt As Boolean)

        If Me.Roof1.ZiegelRaster Then
            Me.Roof1.RoofElemente.HideZiegelRaster(Me, Nothing)
            r_RasterWirdAngezeigt = False
        Else
            Me.Roof1.RoofElemente.ShowZiegelRaster(Me, Nothing)
            r_RasterWirdAngezeigt = True
        End If

    End Sub

End Class
End Namespace
