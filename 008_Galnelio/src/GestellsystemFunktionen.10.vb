Partial Module GestellsystemFunktionen

    Partial Friend Class ai

    End Class

End Module
