Namespace Galnelio.PVGenerator

    Partial Public Class FilterWechselrichter

        ''' <summary>Ob die Netzsicherheits-Regelung (NSR) beachtet wird: der Haken BeachteNsr_checked.</summary>
        Public Property NSRBeachten As Boolean
            Get
                Return Me.BeachteNsr_checked
            End Get
            Set(ByVal value As Boolean)
                Me.BeachteNsr_checked = value
            End Set
        End Property

        ''' <summary>
        ''' Der Dimensionierungsfaktor der Wechselrichterauswahl; 0, solange ihn der Filterdialog
        ''' noch nicht gesetzt hat.
        ''' </summary>
        Public Property Dimensionierungsfaktor As Decimal

    End Class

End Namespace
