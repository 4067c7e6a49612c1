Namespace Galnelio.ACAnschlussPlan

    Partial Public Class ItemWechselrichter
        ''' <summary>
        ''' Die Stufe des Wechselrichters im AC-Plan (2: über Rundsteuerempfänger geregelt, vom Plan
        ''' farbig hinterlegt); von den Ausdrucken her geschrieben, gehalten (0, bis sie gesetzt wird).
        ''' </summary>
        Public Property TypStufe As Integer

        ''' <summary>
        ''' Die Stränge am Wechselrichter (die Beschriftung des AC-Plans): die der Verschaltung, aus der
        ''' der Plan den Eintrag angelegt hat (ModPVscout.60: ein Eintrag je Verschaltung der ersten
        ''' Kombination, die ID in dieser Reihenfolge); 0 ohne sie.
        ''' </summary>
        Public ReadOnly Property Strangzahl As Integer
            Get
                If ModPVscout.g_projekt Is Nothing OrElse ModPVscout.g_projekt.ItemVerschaltung Is Nothing Then Return 0
                Dim kombinationen As List(Of Galnelio.Auslegung.Kombination.Data) = ModPVscout.g_projekt.ItemVerschaltung.getKombinationen()
                If kombinationen Is Nothing OrElse kombinationen.Count = 0 OrElse kombinationen(0) Is Nothing Then Return 0
                Dim verschaltungen As List(Of Galnelio.Auslegung.Verschaltung) = kombinationen(0).getVerschaltungen(False)
                If verschaltungen Is Nothing OrElse Me.ID < 0 OrElse Me.ID >= verschaltungen.Count OrElse verschaltungen(Me.ID) Is Nothing Then Return 0
                Return verschaltungen(Me.ID).getAnzahlStraengeGesamt()
            End Get
        End Property
    End Class

End Namespace

Namespace Galnelio.PVscout

    ''' <summary>Was der Ausdruck des AC-Plans an der Wechselrichterliste des Projekts liest.</summary>
    Public Module WechselrichterlisteDruck

        ''' <summary>
        ''' Ob der Plan die Sicherungen der Wechselrichter beschriftet: ja, sobald die Liste Wechselrichter
        ''' hält (aus PrintRangeACPlan.9 geschrieben; kein Teil des Codes schaltet es ab).
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function BeschriftungAnzeigen(ByVal p_Liste As List(Of Galnelio.ACAnschlussPlan.ItemWechselrichter)) As Boolean
            Return p_Liste IsNot Nothing AndAlso p_Liste.Count > 0
        End Function

    End Module

End Namespace
