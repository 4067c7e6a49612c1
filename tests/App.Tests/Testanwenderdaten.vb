' Die Tests laufen mit einem Anwenderdatenordner für sich (unter tests/, neben den gebauten Tests),
' der zu Beginn jedes Laufs leer ist: was das Programm auf diesem Rechner unter den Anwenderdaten
' gespeichert hat (Modulfilter, Einstellungen ...), liest kein Test.
<Assembly: Xunit.TestFramework("App.Tests.Testanwenderdaten", "App.Tests")>

''' <summary>
''' Das xunit-Framework der Tests, das vor dem Lauf den Anwenderdatenordner setzt
''' (XDG_CONFIG_HOME, woraus Mono den Ordner ApplicationData nimmt) und die Fehler sammelt, die an
''' Application.ThreadException gehen (wo der Start den Ausnahmedialog zeigt; ohne Empfänger zeigt Mono einen Dialog oder beendet die Anwendung).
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

End Class
