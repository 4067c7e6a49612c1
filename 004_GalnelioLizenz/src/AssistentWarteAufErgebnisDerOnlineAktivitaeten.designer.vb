<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentWarteAufErgebnisDerOnlineAktivitaeten
    Inherits AssistentBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AssistentWarteAufErgebnisDerOnlineAktivitaeten))
        Me.proBarOnlineAktivierung = New System.Windows.Forms.ProgressBar()
        Me.bgwProgressBar = New System.ComponentModel.BackgroundWorker()
        Me.labSpeicherort = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'proBarOnlineAktivierung
        '
        Me.proBarOnlineAktivierung.BackColor = System.Drawing.Color.White
        Me.proBarOnlineAktivierung.ForeColor = System.Drawing.Color.Blue
        Me.proBarOnlineAktivierung.Location = New System.Drawing.Point(8, 158)
        Me.proBarOnlineAktivierung.Name = "proBarOnlineAktivierung"
        Me.proBarOnlineAktivierung.Size = New System.Drawing.Size(408, 20)
        Me.proBarOnlineAktivierung.TabIndex = 2
        '
        'bgwProgressBar
        '
        Me.bgwProgressBar.WorkerReportsProgress = True
        Me.bgwProgressBar.WorkerSupportsCancellation = True
        '
        'labSpeicherort
        '
        Me.labSpeicherort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labSpeicherort.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.labSpeicherort.Location = New System.Drawing.Point(8, 48)
        Me.labSpeicherort.Margin = New System.Windows.Forms.Padding(8)
        Me.labSpeicherort.Multiline = True
        Me.labSpeicherort.Name = "labSpeicherort"
        Me.labSpeicherort.ReadOnly = True
        Me.labSpeicherort.Size = New System.Drawing.Size(408, 99)
        Me.labSpeicherort.TabIndex = 17
        '
        'AssistentWarteAufErgebnisDerOnlineAktivitaeten
        '
        Me.Controls.Add(Me.labSpeicherort)
        Me.Controls.Add(Me.proBarOnlineAktivierung)
        Me.Name = "AssistentWarteAufErgebnisDerOnlineAktivitaeten"
        Me.Controls.SetChildIndex(Me.proBarOnlineAktivierung, 0)
        Me.Controls.SetChildIndex(Me.labSpeicherort, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents proBarOnlineAktivierung As System.Windows.Forms.ProgressBar
    Friend WithEvents bgwProgressBar As System.ComponentModel.BackgroundWorker
    Friend WithEvents labSpeicherort As System.Windows.Forms.TextBox
End Class
