''' <summary>
''' Die Speicherangaben des Projekts, die die Speicherseiten lesen (aus den Aufrufern in GUI/PVSpeicher geschrieben).
''' </summary>
Partial Public Class Projekt

    ''' <summary>Eine Anlage des Projekts: ein Dach mit seinem Modul.</summary>
    Public Class AnlageMitModul
        Public Property PVModul As Galnelio.Artikel.PVModul
    End Class

    ''' <summary>Die Anlagen des Projekts, eine je Dach (Dachzeichnungen) mit dem Modul des Dachs.</summary>
    Public ReadOnly Property Anlagen As List(Of AnlageMitModul)
        Get
            Dim liste As New List(Of AnlageMitModul)
            For Each dach As Galnelio.Dachzeichnung.Data.Dachzeichnung In Me.Dachzeichnungen
                liste.Add(New AnlageMitModul With {.PVModul = TryCast(dach.PVModul, Galnelio.Artikel.PVModul)})
            Next
            Return liste
        End Get
    End Property

    ''' <summary>Der für das Projekt gewählte Speicher (PVSpeicher).</summary>
    Public Function getSpeicher() As Galnelio.Artikel.PvSpeicher
        Return Me.PVSpeicher
    End Function

End Class

Namespace Galnelio.Artikel

    Partial Public Class PvSpeicher
        ''' <summary>Ein DC-gekoppelter Speicher lädt auf der DC-Seite (Berechnungssystem DC_SYSTEM).</summary>
        Public Function isCharge_to_DCSide() As Boolean
            Return Galnelio.Typ.PVSpeicherBerechnungssystem.DC_SYSTEM.Equals(Me.Berechnungssystem)
        End Function
    End Class

    Partial Public Class PVModul
        ''' <summary>Die Einspeisung eines im Modul eingebauten Speichers (aus UserPVSpeicherFilter.2 geschrieben): gehaltener Wert, leer bis die Daten ihn setzen.</summary>
        Public Property PVSpeicherEinspeisung As String = String.Empty
    End Class

End Namespace

Namespace Galnelio.Ertragsberechnung.Zeitschritte

    Partial Public Class Rueckgabe
        ''' <summary>Die Zeitschritte, auf denen die Simulation lief (aus UserPVSpeicherPraesentation.3 geschrieben): gehaltener Wert, den die Simulation setzt.</summary>
        Public Property Zeitschritte As Object
    End Class

End Namespace
