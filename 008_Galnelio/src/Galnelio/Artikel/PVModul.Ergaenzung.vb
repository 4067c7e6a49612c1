Namespace Galnelio.Artikel
    Partial Public Class PVModul
        ''' <summary>
        ''' Die Kennung des Moduls in den Listen des Moduleditors (FrmPVModule.3 buCopy_Click gibt einer Kopie eine neue,
        ''' wenn existiertPVModul sie schon vergeben findet); Guid.Empty, bis eine vergeben wird.
        ''' </summary>
        Public Property ID As Guid

        ''' <summary>
        ''' Der Benutzer, dem das Modul gehört (wie PvSpeicher.Benutzer): ein importiertes Modul eines anderen Benutzers
        ''' bekommt den angemeldeten (FrmPVModule.2 buImport_Click); Kopier- und Exportliste zeigen ihn in Spalte 1.
        ''' </summary>
        Public Property BenutzerName As String = String.Empty
    End Class
End Namespace

Namespace Galnelio.Artikel
    Partial Public Class PVModul
        ''' <summary>
        ''' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.7, ZeigeMppTrackerWerteAn):
        ''' die Grenzen eines Modulwechselrichter-Strangs zum Modul, je Netzanschluss (einphasig, dreiphasig):
        ''' größter Strom und größte Anzahl am Strang. Die Datenbank führt sie nicht; sie sind 0, bis sie gesetzt werden.
        ''' </summary>
        Public ReadOnly Property Artikel As New ModulwechselrichterGrenzen

        Public Class ModulwechselrichterGrenzen
            Public Property MaxStromEinphasig As Decimal
            Public Property MaxAnzahlEinphasig As Integer
            Public Property MaxStromDreiphasig As Decimal
            Public Property MaxAnzahlDreiphasig As Integer
        End Class
    End Class
End Namespace
