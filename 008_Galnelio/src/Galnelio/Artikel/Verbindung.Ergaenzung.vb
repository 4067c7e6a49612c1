Namespace Galnelio.Artikel

    Partial Public Class Verbindung

        ' Geschrieben nach dem Aufrufer (Galnelio/Kombination.4, calcbuchsenundSteckerRalberel): zwei
        ' Steckverbinder-Artikel unter ihrem Namen, nur unter ihrer Artikelnummer bekannt (wie
        ' Projekt.10s Verbindung("")); ToArtikel holt den Artikel aus der Datenbank der Verbindungen.

        ''' <summary>Das DC-Anlagensteckerpaar.</summary>
        Public Shared ReadOnly Property ANLAGENSTECKER_DC_PAAR As Verbindung
            Get
                Return New Verbindung("ANLAGENSTECKER_DC_PAAR")
            End Get
        End Property

        ''' <summary>Die PV-Leitung zum Modul.</summary>
        Public Shared ReadOnly Property PV_LEITUNG_RUBMODUL_NEU As Verbindung
            Get
                Return New Verbindung("PV_LEITUNG_RUBMODUL_NEU")
            End Get
        End Property

        ''' <summary>Der verfügbare Artikel dieser Artikelnummer aus der Datenbank (Nothing, wenn sie ihn nicht führt).</summary>
        Public Function ToArtikel() As Verbindung
            Return ModPVscout.getVerbindungAusDB(Me.Artikelnummer)
        End Function

    End Class

End Namespace
