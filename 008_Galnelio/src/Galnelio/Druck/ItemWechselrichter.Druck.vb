Namespace Galnelio.ACAnschlussPlan

    Partial Public Class ItemWechselrichter
        ''' <summary>
        ''' Die Stufe des Wechselrichters im AC-Plan (2: über Rundsteuerempfänger geregelt, vom Plan
        ''' farbig hinterlegt); von den Ausdrucken her geschrieben, gehalten (0, bis sie gesetzt wird).
        ''' </summary>
        Public Property TypStufe As Integer
    End Class

End Namespace
