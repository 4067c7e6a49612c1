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

        ''' <summary>Alle Kabelmaterialien, Verlegearten und Sicherungstypen (die gemeinsamen Einträge jeder Klasse), für die Auswahlen.</summary>
        Public Function bieteAlleKabeltypen() As Kabelmaterial()
            Return New Kabelmaterial() {Kabelmaterial.KUPFER, Kabelmaterial.ALUMINIUM}
        End Function

        Public Function bieteAlleKabelverlegearten() As KabelVerlegeart()
            Return New KabelVerlegeart() {KabelVerlegeart.AUFPUTZIMROHRODERKANAL, KabelVerlegeart.ERDVERLEGUNG}
        End Function

        Public Function bieteAlleSicherungstypen() As Sicherungstyp()
            Return Sicherungstyp.getItems()
        End Function

    End Module

End Namespace
