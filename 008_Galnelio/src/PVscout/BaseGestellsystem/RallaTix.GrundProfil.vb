Namespace PVscout.BaseGestellsystem
    Partial Public Class RallaTix
        ' Written from its caller getEndKlemmabstand_mm: the base-rail profile of the rack, i.e. its GrundProfilArt.
        Public ReadOnly Property GrundProfil As Global.RALLATIX.Typ.Schienentyp
            Get
                Return Me.GrundProfilArt
            End Get
        End Property
    End Class
End Namespace
