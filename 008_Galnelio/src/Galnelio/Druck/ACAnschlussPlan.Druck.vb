Namespace Galnelio.ACAnschlussPlan

    Partial Public Class ACAnschlussPlan
        ''' <summary>
        ''' Ob die Wechselrichter phasenverschoben angeschlossen sind (der AC-Plan druckt dann die
        ''' Phasen L1, L2, L3, N); von den Ausdrucken her geschrieben, gehalten (False: symmetrisch).
        ''' </summary>
        Public Property bPhasenVerschiebung As Boolean

        ' Die Angaben zum Netzanschluss, die der AC-Plan in seinen allgemeinen Informationen druckt
        ' (aus PrintRangeACPlan.3 geschrieben).

        ''' <summary>Ob der Plan in Gebrauch ist: Wechselrichter hängen an den Phasen (sindWechselrichterVerschalten).</summary>
        Public ReadOnly Property IstAktiv As Boolean
            Get
                Return sindWechselrichterVerschalten()
            End Get
        End Property

        ''' <summary>Die AC-Nennleistung (VA) der Wechselrichter an der Unterverteilung p_UV_ID; -1: die direkt an der Hauptverteilung.</summary>
        Public ReadOnly Property Wechselrichterleistung(ByVal p_UV_ID As Integer) As Decimal
            Get
                Dim summe As Decimal = 0D
                If m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return summe
                For Each item As ItemWechselrichter In m_arrACAnschlussplanWechselrichterItem
                    If item IsNot Nothing AndAlso item.Wechselrichter IsNot Nothing AndAlso item.Unterverteilung = p_UV_ID Then summe += item.Wechselrichter.PacNenn_VA
                Next
                Return summe
            End Get
        End Property

        ''' <summary>Die Leistung, die die Anlage einspeist: die AC-Nennleistung aller Wechselrichter (VA).</summary>
        Public ReadOnly Property Einspeiseleistung As Decimal
            Get
                Return WechselrichterNennleistung_Summe_Watt
            End Get
        End Property

        ''' <summary>Verbraucher am Netzanschluss, Netzform und Lastfall: gehalten (0, bis sie gesetzt werden; nichts im Code setzt sie).</summary>
        Public Property AnzahlVerbraucher As Integer
        Public Property Netzform As Integer
        Public Property Lastfall As Integer
    End Class

End Namespace
