Namespace PVscout.Gestellsystem.RALLATIX

    Partial Class BasisGestellRallaTix

        ''' <summary>
        ''' Der Aufständerungswinkel, den die Dachzeichnung mit ihrem eigenen abgleicht (ModPVscout.2, nach dem Lesen der
        ''' Generatordaten): lesen gibt Aufstaenderungswinkel_Grad; die Module dieser Systeme liegen dachparallel (0), so
        ''' dass ein gesetzter Winkel hier nichts ändert.
        ''' </summary>
        Public Property Aufstaenderungswinkel As Decimal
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

    End Class

End Namespace
