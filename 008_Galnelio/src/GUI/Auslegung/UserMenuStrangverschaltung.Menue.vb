Namespace GUI.Auslegung
Partial Public Class UserMenuStrangverschaltung

    ''' <summary>Schaltet einen Eintrag des Menüs ein oder aus.</summary>
    Private Sub EnableMenuItem(ByVal p_MenuItem As System.Windows.Forms.ToolStripItem, ByVal p_Enabled As Boolean)
        If p_MenuItem Is Nothing Then Exit Sub
        p_MenuItem.Enabled = p_Enabled
    End Sub

    ' Die vier Hauptmenüs der Leiste in ihrer Reihenfolge (Datei, Ansicht, Extras, Hilfe), unter den
    ' Namen, unter denen Enabed sie schaltet (UserMenuStrangverschaltung.4.vb).
    Private ReadOnly Property menuItemDatei As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(0)
        End Get
    End Property

    Private ReadOnly Property menuItemAnsicht As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(1)
        End Get
    End Property

    Private ReadOnly Property menuItemExtras As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(2)
        End Get
    End Property

    Private ReadOnly Property menuItemHelp As System.Windows.Forms.ToolStripItem
        Get
            Return Me.Menu.Items(3)
        End Get
    End Property

    ' Geschrieben nach den Aufrufern (UserMenuStrangverschaltung.3.vb, init_menuLeiste): die Fläche hinter
    ' den Symbolen, die auf die Breite des Menüs gezogen und mit dem Verlauf hinterlegt wird: die
    ' Symbolleiste (wie UserMenuDachzeichnung ihre iconLeiste hinterlegt).
    Private ReadOnly Property Panel1 As System.Windows.Forms.Control
        Get
            Return Me.iconLeiste
        End Get
    End Property

    ''' <summary>
    ''' Der Farbverlauf der Leiste (init_menuLeiste): gehaltener Wert, aus, bis ihn jemand setzt (wie
    ''' UserMenuDachzeichnung.FarbverlaufAktiv); seine Farben sind die der Schaltflächen des Programms.
    ''' </summary>
    Private NotInheritable Class Darstellung
        Public Shared Property Farbverlauf As Boolean

        Public Shared Function FarbverlaufAktiv() As Boolean
            Return Farbverlauf
        End Function

        Public Shared Function FarbeVerlaufOben() As System.Drawing.Color
            Return Global.Style.Color.Button.getButtonBackColor()
        End Function

        Public Shared Function FarbeVerlaufUnten() As System.Drawing.Color
            Return Global.Style.Color.Button.getButtonBackColorBottom()
        End Function
    End Class

    ' Die Anlagenauswahl der Leiste und ihre Beschriftung, die das Hauptfenster rechts in der Leiste
    ' anordnet (FrmMain_Methods_GUI setAktButtonLoc).
    Friend WithEvents ucAnlage As New Galnelio.Controls.Panel
    Friend WithEvents lblAnlage As New Galnelio.Controls.Label

End Class
End Namespace
