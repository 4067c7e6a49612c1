Namespace Galnelio.Typ

    ''' <summary>
    ''' Mehrsprachlichkeit der Typen: die Texte zu den Textschlüsseln der Typen holt die Funktion, die
    ''' das Programm beim Start (Splash, MehrsprachlichkeitSetzen) hier einträgt.
    ''' </summary>
    Public Module ModTyp

        Public funcGetTextByKey As Func(Of String, String)
        Public funcGetTextByNr As Func(Of Integer, String)

        Public Sub initMehrsprachlichkeit(ByVal p_funcGetTextByKey As Func(Of String, String), ByVal p_funcGetTextByNr As Func(Of Integer, String))
            funcGetTextByKey = p_funcGetTextByKey
            funcGetTextByNr = p_funcGetTextByNr
        End Sub

    End Module

End Namespace
