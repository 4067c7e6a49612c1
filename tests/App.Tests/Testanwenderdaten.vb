' Die Tests laufen mit einem Anwenderdatenordner für sich (unter tests/, neben den gebauten Tests),
' der zu Beginn jedes Laufs leer ist: was das Programm auf diesem Rechner unter den Anwenderdaten
' gespeichert hat (Modulfilter, Einstellungen ...), liest kein Test.
<Assembly: Xunit.TestFramework("App.Tests.Testanwenderdaten", "App.Tests")>

''' <summary>
''' Das xunit-Framework der Tests, das vor dem Lauf den Anwenderdatenordner setzt
''' (XDG_CONFIG_HOME, woraus Mono den Ordner ApplicationData nimmt) und die Fehler sammelt, die an
''' Application.ThreadException gehen (wo der Start den Ausnahmedialog zeigt; ohne Empfänger zeigt Mono einen Dialog oder beendet die Anwendung).
''' Alle Tests laufen auf einem Thread, wie das Programm auf dem Thread seiner Oberfläche (siehe Oberflaechenthread).
''' </summary>
Public Class Testanwenderdaten
    Inherits Xunit.Sdk.XunitTestFramework

    Public Shared ReadOnly Ordner As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Anwenderdaten")

    Public Shared ReadOnly Ausnahmen As New List(Of Exception)

    Public Sub New(ByVal p_MessageSink As Xunit.Abstractions.IMessageSink)
        MyBase.New(p_MessageSink)
        If IO.Directory.Exists(Ordner) Then IO.Directory.Delete(Ordner, True)
        IO.Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, e) Ausnahmen.Add(e.Exception)
    End Sub

    Protected Overrides Function CreateExecutor(ByVal p_Assembly As Reflection.AssemblyName) As Xunit.Abstractions.ITestFrameworkExecutor
        Return New Oberflaechenthread(p_Assembly, SourceInformationProvider, DiagnosticMessageSink)
    End Function

    ''' <summary>
    ''' Führt den Lauf auf einem eigenen Thread mit dem Synchronisationskontext von Windows Forms aus. Sonst ging xunit
    ''' nach einem Test, dessen BackgroundWorker sein Ende noch nicht gemeldet hatte, auf dem Thread des Workers weiter:
    ''' Mono bindet jedes Fenster, auch das eine Control, über das der Kontext von Windows Forms Arbeit zurückgibt, an den
    ''' Thread, der es anlegte. Die Tests danach warteten auf das Ende ihrer Worker, das nie kam, und ein Invoke oder Hide
    ''' auf ein Fenster des alten Threads wartete ohne Ende (der Lauf stand still). Mit dem Kontext kommt das Ende eines
    ''' Workers wie im Programm auf diesem Thread an, wenn der Test oder der Lauf Nachrichten holt.
    ''' </summary>
    Private Class Oberflaechenthread
        Inherits Xunit.Sdk.XunitTestFrameworkExecutor

        Public Sub New(ByVal p_Assembly As Reflection.AssemblyName, ByVal p_Quellen As Xunit.Abstractions.ISourceInformationProvider, ByVal p_Meldungen As Xunit.Abstractions.IMessageSink)
            MyBase.New(p_Assembly, p_Quellen, p_Meldungen)
        End Sub

        Protected Overrides Sub RunTestCases(ByVal p_Faelle As IEnumerable(Of Xunit.Sdk.IXunitTestCase), ByVal p_Meldungen As Xunit.Abstractions.IMessageSink, ByVal p_Optionen As Xunit.Abstractions.ITestFrameworkExecutionOptions)
            Dim l_Thread As New Threading.Thread(
                Sub()
                    Threading.SynchronizationContext.SetSynchronizationContext(New System.Windows.Forms.WindowsFormsSynchronizationContext())
                    ' Der Mauszeiger steht für den ganzen Lauf abseits: unter Xvfb blieb das Malen beim Überfahren
                    ' (RadioButtonPicture MouseEnter/MouseLeave, Graphics.FromImage) im vollen Lauf hängen.
                    System.Windows.Forms.Cursor.Position = New System.Drawing.Point(0, 0)
                    Using l_Lauf As New Xunit.Sdk.XunitTestAssemblyRunner(TestAssembly, p_Faelle, DiagnosticMessageSink, p_Meldungen, p_Optionen)
                        Dim l_Ende As Threading.Tasks.Task = l_Lauf.RunAsync()
                        Do Until l_Ende.IsCompleted
                            System.Windows.Forms.Application.DoEvents()
                            Threading.Thread.Sleep(1)
                        Loop
                    End Using
                End Sub)
            l_Thread.SetApartmentState(Threading.ApartmentState.STA)
            l_Thread.Start()
        End Sub
    End Class

End Class
