Namespace PVscout.Gestellsystem.Calnovia

    Partial Class BasisGestellCalnovia

        ''' <summary>
        ''' Der Aufständerungswinkel, den die Dachzeichnung mit ihrem eigenen abgleicht (ModPVscout.2, nach dem Lesen der
        ''' Generatordaten): lesen gibt Aufstaenderungswinkel_Grad; die dachparallelen Systeme (0) ändert ein gesetzter
        ''' Winkel nicht, die Aufständerung übernimmt ihn.
        ''' </summary>
        Public Overridable Property Aufstaenderungswinkel As Decimal
            Get
                Return Me.Aufstaenderungswinkel_Grad
            End Get
            Set(ByVal value As Decimal)
            End Set
        End Property

        ''' <summary>Ob es zum Modul des Systems End- und Mittelklemmen gibt (UserDachZeichnung.11 warnt sonst).</summary>
        Public ReadOnly Property KlemmenVorhanden As Boolean
            Get
                Return Me.getEndKlemme(Me.Modul) IsNot Nothing AndAlso Me.getMittelKlemme(Me.Modul) IsNot Nothing
            End Get
        End Property

        ''' <summary>Die Sparrenbreite des Dachs, die das System aus den Generatordaten übernimmt (ModPVscout.2).</summary>
        Public Property Sparrenbreite As Integer

    End Class

    Partial Class Aufstaenderung

        Public Overrides Property Aufstaenderungswinkel As Decimal
            Get
                Return m_Aufstaenderungswinkel_Grad
            End Get
            Set(ByVal value As Decimal)
                m_Aufstaenderungswinkel_Grad = value
            End Set
        End Property

    End Class

End Namespace
