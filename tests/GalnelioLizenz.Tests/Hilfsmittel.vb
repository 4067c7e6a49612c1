Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Hilfsmittel

    ''' <summary>
    ''' Führt p_Aktion mit umgeleiteter Konsole aus und gibt die Ausgabe zurück.
    ''' </summary>
    Friend Function Konsole(ByVal p_Aktion As Action) As String
        Dim l_Alt As IO.TextWriter = Console.Out
        Dim l_Ausgabe As New IO.StringWriter()
        Console.SetOut(l_Ausgabe)
        Try
            p_Aktion()
        Finally
            Console.SetOut(l_Alt)
        End Try
        Return l_Ausgabe.ToString()
    End Function

    ''' <summary>
    ''' Führt p_Aktion in einem eigenen STA-Thread aus und schließt jedes Fenster, das sie dabei
    ''' modal öffnet (z. B. ein MsgBox); gibt die Titel und Texte der geschlossenen Fenster zurück.
    ''' </summary>
    Friend Function MitFensterSchliessen(ByVal p_Aktion As Action) As List(Of String)
        Dim l_Geschlossen As New List(Of String)
        Dim l_Fehler As System.Exception = Nothing
        Dim l_Thread As New Thread(Sub()
                                       Try
                                           p_Aktion()
                                       Catch ex As System.Exception
                                           l_Fehler = ex
                                       End Try
                                   End Sub)
        l_Thread.SetApartmentState(ApartmentState.STA)
        l_Thread.Start()
        Dim l_Ende As Date = Now.AddSeconds(60)
        Do While l_Thread.IsAlive AndAlso Now < l_Ende
            Thread.Sleep(200)
            For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToList()
                Try
                    l_Form.Invoke(Sub()
                                      l_Geschlossen.Add(l_Form.Text)
                                      l_Form.Close()
                                  End Sub)
                Catch ex As System.Exception
                End Try
            Next
        Loop
        Assert.False(l_Thread.IsAlive, "Die Aktion ist nicht fertig geworden.")
        If l_Fehler IsNot Nothing Then Throw New Reflection.TargetInvocationException(l_Fehler)
        Return l_Geschlossen
    End Function

    Friend Function NeueDatei(ByVal p_Endung As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & p_Endung)
    End Function

End Module
