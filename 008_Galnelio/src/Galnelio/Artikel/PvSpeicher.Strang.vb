Namespace Galnelio.Artikel

    Partial Public Class PvSpeicher

        ''' <summary>
        ''' Grenzen eines DC-gekoppelten Speichers fuer den Strang, den er aufnimmt: hoechste
        ''' Strangspannung in V und hoechster Strangstrom in A; 0 heisst ohne Grenze (der
        ''' Speicherfilter blendet dann nichts aus).
        ''' </summary>
        Public Property MaxStrangspannung_V As Double

        Public Property MaxStrangstrom_A As Double

        ''' <summary>Ein Erweiterungsmodul eines Speichers, das der Speicherfilter nicht fuer sich allein zeigt.</summary>
        Public Property IstErweiterungsmodul As Boolean

        ''' <summary>Der Benutzer, der den Speicher zuletzt bearbeitet hat (der Speicherdialog setzt ihn beim Kopieren); gehaltener Wert.</summary>
        Public Property Benutzer As String = String.Empty

    End Class

End Namespace
