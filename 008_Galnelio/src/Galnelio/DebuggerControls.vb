Namespace Galnelio

    ''' <summary>
    ''' Meldet angelegte Controls an den Debugger.
    ''' </summary>
    Public Module DebuggerControls

        ''' <summary>Schreibt den Typ des angelegten Controls in die Debug-Ausgabe (nur in Debug-Builds).</summary>
        Public Sub setDebug(ByVal p_Control As Object)
            System.Diagnostics.Debug.WriteLine("Control angelegt: " & p_Control.GetType().FullName)
        End Sub

    End Module

End Namespace
