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
    ''' Führt p_Aktion aus und schließt jedes Fenster, das sie dabei modal öffnet (z. B. ein MsgBox),
    ''' über einen Timer, den die modale Nachrichtenschleife bedient; gibt die Titel der geschlossenen
    ''' Fenster zurück.
    ''' </summary>
    Friend Function MitFensterSchliessen(ByVal p_Aktion As Action) As List(Of String)
        Dim l_Geschlossen As New List(Of String)
        Using l_Timer As New Timer() With {.Interval = 200}
            AddHandler l_Timer.Tick, Sub()
                                         For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                             l_Geschlossen.Add(l_Form.Text)
                                             l_Form.Close()
                                         Next
                                     End Sub
            l_Timer.Start()
            p_Aktion()
        End Using
        Return l_Geschlossen
    End Function

    Friend Function NeueDatei(ByVal p_Endung As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & p_Endung)
    End Function

End Module
