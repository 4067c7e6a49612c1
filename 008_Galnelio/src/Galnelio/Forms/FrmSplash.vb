' Base splash form for program start: a derived form overrides the start steps, and OnShown runs
' them in a fixed order on the UI thread, advancing the progress bar once per step. OnShown then
' calls the create delegate, hides the splash, calls the show delegate only if creation succeeded,
' and closes the splash. The Boolean that each start step returns is not read by OnShown; only the
' create delegate's result decides whether the main window is shown.
Namespace Galnelio.Forms

    ''' <summary>
    ''' Grundform des Startbildschirms: zeigt Programmname, Version und den Ladefortschritt, führt beim
    ''' Laden die Startschritte der abgeleiteten Form der Reihe nach aus und legt danach über die beiden
    ''' Delegaten das Hauptfenster an und zeigt es.
    ''' </summary>
    Public Class FrmSplash
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' A False result means the main window was not created, so OnShown skips the show
        ''' delegate.
        ''' </summary>
        Public Delegate Function HauptfensterAnlegenHandler() As Boolean
        Public Delegate Sub HauptfensterAnzeigenHandler()

        ''' <summary>
        ''' Both are Nothing when the parameterless constructor is used; OnShown then treats
        ''' creation as successful and shows nothing.
        ''' </summary>
        Private ReadOnly m_HauptfensterAnlegen As HauptfensterAnlegenHandler
        Private ReadOnly m_HauptfensterAnzeigen As HauptfensterAnzeigenHandler

        Friend WithEvents labProgrammName As System.Windows.Forms.Label
        Friend WithEvents labProgrammVersion As System.Windows.Forms.Label
        Friend WithEvents labProgrammCopyright As System.Windows.Forms.Label
        Friend WithEvents proBarLadevorgang As System.Windows.Forms.ProgressBar

        ''' <summary>
        ''' Builds the controls in code rather than through a designer; the progress bar's Maximum
        ''' is left for OnShown, because it depends on the number of steps.
        ''' </summary>
        Public Sub New()
            Me.labProgrammName = New System.Windows.Forms.Label()
            Me.labProgrammVersion = New System.Windows.Forms.Label()
            Me.labProgrammCopyright = New System.Windows.Forms.Label()
            Me.proBarLadevorgang = New System.Windows.Forms.ProgressBar()
            Me.SuspendLayout()
            Me.labProgrammName.AutoSize = True
            Me.labProgrammName.Name = "labProgrammName"
            Me.labProgrammName.Text = Application.ProductName
            Me.labProgrammVersion.Name = "labProgrammVersion"
            Me.labProgrammVersion.Text = Application.ProductVersion
            Me.labProgrammCopyright.AutoSize = True
            Me.labProgrammCopyright.Name = "labProgrammCopyright"
            Me.labProgrammCopyright.Text = My.Application.Info.Copyright
            Me.proBarLadevorgang.Name = "proBarLadevorgang"
            Me.proBarLadevorgang.Minimum = 0
            Me.proBarLadevorgang.Step = 1
            Me.Controls.Add(Me.labProgrammName)
            Me.Controls.Add(Me.labProgrammVersion)
            Me.Controls.Add(Me.labProgrammCopyright)
            Me.Controls.Add(Me.proBarLadevorgang)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.ShowInTaskbar = False
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' Me.New() must run first so that the labels and the progress bar exist before the
        ''' delegates are stored.
        ''' </summary>
        Public Sub New(ByVal p_HauptfensterAnlegen As HauptfensterAnlegenHandler, ByVal p_HauptfensterAnzeigen As HauptfensterAnzeigenHandler)
            Me.New()
            m_HauptfensterAnlegen = p_HauptfensterAnlegen
            m_HauptfensterAnzeigen = p_HauptfensterAnzeigen
        End Sub

#Region "Startschritte"

        ''' <summary>Die Sprache der gelesenen Einstellungen einstellen.</summary>
        Protected Overridable Function MehrsprachlichkeitSetzen() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Every step returns True by default and does nothing; derived forms override only the
        ''' steps they need.
        ''' </summary>
        Public Overridable Function HardwareIDsEinlesen() As Boolean
            Return True
        End Function

        Public Overridable Function AnwenderdatenVerschieben() As Boolean
            Return True
        End Function

        Public Overridable Function DefaultStandorteKopieren() As Boolean
            Return True
        End Function

        Public Overridable Function KreditKonditionenKopieren() As Boolean
            Return True
        End Function

        Public Overridable Function DatenbankenKopieren() As Boolean
            Return True
        End Function

        Public Overridable Function initStandorte() As Boolean
            Return True
        End Function

        Public Overridable Function initLaenderfreigaben() As Boolean
            Return True
        End Function

        Public Overridable Function DatenbankenEinlesen() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' It is Protected like MehrsprachlichkeitSetzen, yet OnShown can still reach it through
        ''' AddressOf because the call is inside the class.
        ''' </summary>
        Protected Overridable Function SyncDbWithNetwork() As Boolean
            Return True
        End Function

        Public Overridable Function LizenzGueltig() As Boolean
            Return True
        End Function

#End Region

        ''' <summary>
        ''' Führt die Startschritte der Reihe nach aus, legt dann das Hauptfenster an und zeigt es.
        ''' Der Startbildschirm wird geschlossen, sobald das Hauptfenster gezeigt wird. Das geschieht,
        ''' sobald er auf dem Schirm steht (Shown), damit er während der Schritte zu sehen ist.
        ''' </summary>
        Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
            MyBase.OnShown(e)

            ' The order of this list is the order in which the steps run; a new step must be added
            ' here to run at all.
            Dim schritte As New List(Of Func(Of Boolean)) From {
                AddressOf MehrsprachlichkeitSetzen,
                AddressOf HardwareIDsEinlesen,
                AddressOf AnwenderdatenVerschieben,
                AddressOf DefaultStandorteKopieren,
                AddressOf KreditKonditionenKopieren,
                AddressOf DatenbankenKopieren,
                AddressOf initStandorte,
                AddressOf initLaenderfreigaben,
                AddressOf DatenbankenEinlesen,
                AddressOf SyncDbWithNetwork,
                AddressOf LizenzGueltig}

            ' There are 11 steps plus 1 for creating the main window, so Maximum is 12; starting
            ' from Minimum 0 with Step 1, the twelfth PerformStep fills the bar.
            proBarLadevorgang.Maximum = schritte.Count + 1
            ' The steps block the UI thread, so the splash is shown, painted and given one pass of
            ' the message queue beforehand; without this it could stay undrawn during the steps.
            Me.Show()
            Me.Refresh()
            System.Windows.Forms.Application.DoEvents()

            For Each schritt As Func(Of Boolean) In schritte
                schritt()
                proBarLadevorgang.PerformStep()
                ' The bar is redrawn explicitly because no messages are processed until the loop
                ' ends.
                proBarLadevorgang.Refresh()
            Next

            Dim angelegt As Boolean = True
            If m_HauptfensterAnlegen IsNot Nothing Then
                angelegt = m_HauptfensterAnlegen()
            End If
            proBarLadevorgang.PerformStep()

            ' The splash is hidden before the main window appears so that it does not stay on top
            ' of it.
            Me.Hide()

            If angelegt AndAlso m_HauptfensterAnzeigen IsNot Nothing Then
                m_HauptfensterAnzeigen()
            End If

            ' Close runs only after the show delegate has returned.
            Me.Close()
        End Sub

    End Class

End Namespace
