Namespace Datentypen

    Partial Public Class Anschlussklemme

        ''' <summary>
        ''' Die Nummer der Stranggruppe, die der DC-Plan hinter jeden ihrer Stränge schreibt (aus
        ''' PrintRangeDCPlan.8 geschrieben): der MPP-Tracker der Klemme ab 1; 0 für eine Klemme ohne
        ''' Stränge, die der Plan übergeht.
        ''' </summary>
        Public ReadOnly Property ID As Integer
            Get
                If Me.AnzahlStrings <= 0 Then Return 0
                Return Me.Mppt + 1
            End Get
        End Property

    End Class

End Namespace
