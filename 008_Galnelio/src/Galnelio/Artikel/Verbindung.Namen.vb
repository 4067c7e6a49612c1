Namespace Galnelio.Artikel

    ''' <summary>
    ''' Das Anschlusssystem des Steckverbinders unter dem Namen, unter dem die Verkabelung
    ''' (ModPVscout.55) es liest, wie bei Freischalter und Modulverteiler.
    ''' </summary>
    Partial Public Class Verbindung

        ''' <summary>
        ''' Aus dem Aufrufer (Projekt.10, calcbuchsenundSteckerBuderus) geschrieben: eine Verbindung, die nur
        ''' unter ihrer Artikelnummer bekannt ist.
        ''' </summary>
        Public Sub New(ByVal p_Artikelnummer As String)
            Me.New()
            Me.Artikelnummer = p_Artikelnummer
        End Sub

        ''' <summary>Anschlusssystem des Steckverbinders (Anschlussart).</summary>
        Public ReadOnly Property DCAnschluss As Galnelio.Typ.Anschluss
            Get
                Return Me.Anschlussart
            End Get
        End Property

    End Class

End Namespace
