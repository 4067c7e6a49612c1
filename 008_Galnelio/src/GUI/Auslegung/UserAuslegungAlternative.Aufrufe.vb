Namespace GUI.Auslegung
Partial Class UserAuslegungAlternative

    ' Geschrieben nach den Aufrufern (UserAuslegungAlternative.vb, .3, .4.vb).

    ''' <summary>Die Seite der Alternativen ist die aktive Seite der Auslegung.</summary>
    Private inAuslegung As Boolean

    ''' <summary>Die Seite hat Kombinationen geladen (sonst verweist sie auf den Wechselrichterfilter).</summary>
    Private ReadOnly Property initialized As Boolean
        Get
            Return hatKombinationen()
        End Get
    End Property

    ''' <summary>True, wenn die Liste der Alternativen Kombinationen hat.</summary>
    Public Function hatKombinationen() As Boolean
        Return m_KombinationsList IsNot Nothing AndAlso m_KombinationsList.getKombinationen() IsNot Nothing AndAlso m_KombinationsList.getKombinationen().Count > 0
    End Function

    ''' <summary>Die Wechselrichterkonfiguration der Seite (sie hält die Kombinationen).</summary>
    Private ReadOnly Property ucWechselrichterkonfig As UserAuslegungAlternative
        Get
            Return Me
        End Get
    End Property

    ''' <summary>True, wenn das Projekt einen Speicher hat.</summary>
    Private Function hasSpeicher() As Boolean
        Return ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.g_projekt.HasSpeicher
    End Function

    Private Sub setEnabled(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Enabled As Boolean)
        If p_Control IsNot Nothing Then p_Control.Enabled = p_Enabled
    End Sub

    ' Zusätzliche Spalten der Liste (Speicheranzahl, verteuerter Ertrag, Direktvermarktung);
    ' gesetzt von der Seite, sonst aus.
    Public Property showSpeicherAnzahl As Boolean
    Public Property showVerteuerteErtraeg As Boolean
    Public Property showDirektVermarktung As Boolean

    ' Steuerelemente, die die Seite nutzt und kein Designer anlegt: der Knopf des größten
    ' Speichers und die Navigation.
    Friend WithEvents showMaxSpeicherKwK As New Galnelio.Controls.ButtonLanguage With {.Name = "showMaxSpeicherKwK", .Visible = False}
    Friend WithEvents pNavigation As New TeilBereich With {.Name = "pNavigation"}

    ''' <summary>Die Übersicht (die Liste der Alternativen mit Details) ist die Gruppe grpUebersicht des Designers.</summary>
    Private ReadOnly Property pUebersicht As Galnelio.Controls.GroupBoxLanguage
        Get
            Return grpUebersicht
        End Get
    End Property

    ''' <summary>Das Kreisdiagramm der Verbrauchsanteile einer Kombination.</summary>
    Private WchartMAkku As UltraChartExt

End Class

Partial Public Class UserAuslegung
    ''' <summary>Sperrt den Wechselrichterfilter, solange die Seite die Alternativen zeigt.</summary>
    Protected Sub showSperreRichterfilter()
        Me.panelFilter.setEnable(False)
    End Sub
End Class

    ''' <summary>
    ''' Die Steuerelemente des Hauptfensters, die die Seite der Alternativen schaltet: die Reiter der
    ''' Auslegungen und die Auswahl der Auslegungsanzeige (MoPvCoutControl.glob.MPII.TiM).
    ''' </summary>
    Friend NotInheritable Class MoPvCoutControl
        Public Shared ReadOnly glob As New Fenster

        Public NotInheritable Class Fenster
            Public ReadOnly MPII As New Hauptfenster
        End Class

        Public NotInheritable Class Hauptfenster
            Public ReadOnly TiM As New Reiter
        End Class

        Public NotInheritable Class Reiter
            Inherits Galnelio.Controls.Panel
            Public ReadOnly tabsAuslegungen As New System.Windows.Forms.TabControl
            Public ReadOnly cbAuslegungsAnzeige As New System.Windows.Forms.CheckBox
        End Class
    End Class

    ''' <summary>Ein Kreisdiagramm: zeichnet seine Anteile als Tortenstücke mit Beschriftung.</summary>
    Public Class UltraChartExt
        Inherits System.Windows.Forms.Control

        Private m_Anteile As New Dictionary(Of String, Double)

        Public Sub pieDiagram(ByVal p_Anteile As Dictionary(Of String, Double))
            m_Anteile = If(p_Anteile, New Dictionary(Of String, Double))
            Me.Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            Dim summe As Double = m_Anteile.Values.Where(Function(v) v > 0).Sum()
            If summe <= 0 Then Exit Sub
            Dim seite As Integer = Math.Max(1, Math.Min(Me.Width, Me.Height) - 40)
            Dim kreis As New System.Drawing.Rectangle(10, 10, seite, seite)
            Dim farben As System.Drawing.Color() = {System.Drawing.Color.SteelBlue, System.Drawing.Color.Orange, System.Drawing.Color.ForestGreen, System.Drawing.Color.Firebrick, System.Drawing.Color.Gray}
            Dim start As Single = 0
            Dim i As Integer = 0
            For Each anteil As KeyValuePair(Of String, Double) In m_Anteile
                If anteil.Value <= 0 Then Continue For
                Dim winkel As Single = CSng(360 * anteil.Value / summe)
                Using pinsel As New System.Drawing.SolidBrush(farben(i Mod farben.Length))
                    e.Graphics.FillPie(pinsel, kreis, start, winkel)
                    e.Graphics.DrawString(anteil.Key & ": " & Math.Round(100 * anteil.Value / summe).ToString() & " %", Me.Font, pinsel, 10, kreis.Bottom + 5 + 15 * i)
                End Using
                start += winkel
                i += 1
            Next
        End Sub
    End Class

End Namespace
