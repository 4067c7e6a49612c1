Namespace Galnelio.PVGenerator

    ' Used by ModPVscout.28, which moves filters still held in the settings into the filter list when one is set: which parts of the filter are set, read from its own switches.
    Partial Public Class FilterPVModule

        Public ReadOnly Property HatHerstellerFilter As Boolean
            Get
                Return Me.NurZenlalioArtikelAnzeigen
            End Get
        End Property

        ''' <summary>Der Modultyp ist die Technologie (m_Technologie 'Modultyp).</summary>
        Public ReadOnly Property HatModultypFilter As Boolean
            Get
                Return Me.Technologie_checked
            End Get
        End Property

        Public ReadOnly Property HatLeistungFilter As Boolean
            Get
                Return Me.LeistungsBereich_checked
            End Get
        End Property

        Public ReadOnly Property HatTechnologieFilter As Boolean
            Get
                Return Me.Technologie_checked
            End Get
        End Property

        Public ReadOnly Property HatSonstigeFilter As Boolean
            Get
                Return Me.SpannungsBereich_checked OrElse Me.StromBereich_checked OrElse Me.BreiteBereich_checked OrElse Me.LaengeBereich_checked OrElse Me.Rahmen_checked
            End Get
        End Property

    End Class

End Namespace
