Namespace Galnelio.ERP

    ''' <summary>Die Werte des Auftrags unter den Namen, unter denen die Übernahme (ModPVscout.12) sie liest.</summary>
    Partial Public Class OrderData
        ''' <summary>Der Kunde des Auftrags (= Costumer).</summary>
        Public ReadOnly Property Kundendaten As Kontakt.Kundendaten
            Get
                Return Me.Costumer
            End Get
        End Property
        ''' <summary>Die Projekt- und Lieferdaten des Auftrags (= DeliveryAddress).</summary>
        Public ReadOnly Property Projektdaten As Kontakt.Projektdaten
            Get
                Return Me.DeliveryAddress
            End Get
        End Property
    End Class

End Namespace
