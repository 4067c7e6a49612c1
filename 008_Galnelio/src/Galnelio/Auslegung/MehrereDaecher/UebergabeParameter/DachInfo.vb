Namespace Galnelio.Auslegung.MehrereDaecher.UebergabeParameter

    ''' <summary>
    ''' Ein Dach (bzw. eine Modulausrichtung eines Daches), wie es der Auslegung übergeben wird:
    ''' Modulanzahl, Ausrichtung, Neigung, Modul und der erlaubte Spielraum der Modulanzahl.
    ''' </summary>
    Public Class DachInfo

        Public Property DachID As Integer
        ''' <summary>Der MPP-Tracker, an dem das Dach hängt (von den Ausdrucken gelesen; 0, bis eine Verschaltung ihn setzt).</summary>
        Public Property MPP As Integer
        ''' <summary>ID des gezeichneten Daches, aus dem dieser Eintrag stammt.</summary>
        Public Property OriginaleDachID As Integer
        Public Property Dachname As String
        Public Property AnzahlModule As Integer
        ''' <summary>Gesamtausrichtung der Module in Grad.</summary>
        Public Property Ausrichtung As Integer
        ''' <summary>Modulneigung in Grad.</summary>
        Public Property Neigung As Integer
        ''' <summary>Das Modul des Daches, wie das Dach es hält.</summary>
        Public Property IPVModul As Object

        ''' <summary>Um so viele Module darf die Modulvarianz die Anzahl verringern.</summary>
        Public Property ModulAnzahlVariationNegativ As Integer
        ''' <summary>Um so viele Module darf die Modulvarianz die Anzahl erhöhen.</summary>
        Public Property ModulAnzahlVariationPositiv As Integer
        Public Property ModulAnzahlVariationSchrittweite As Integer

        Public Sub New()
        End Sub

        ''' <summary>Ein Eintrag mit allen Werten, in der Reihenfolge, in der die Modulvarianz sie kopiert.</summary>
        Public Sub New(ByVal p_DachID As Integer, ByVal p_PVModul As Object, ByVal p_AnzahlModule As Integer, ByVal p_Ausrichtung As Integer, ByVal p_Neigung As Integer, ByVal p_OriginaleDachID As Integer, ByVal p_Dachname As String, ByVal p_ModulAnzahlVariationNegativ As Integer, ByVal p_ModulAnzahlVariationPositiv As Integer, ByVal p_ModulAnzahlVariationSchrittweite As Integer)
            DachID = p_DachID
            IPVModul = p_PVModul
            AnzahlModule = p_AnzahlModule
            Ausrichtung = p_Ausrichtung
            Neigung = p_Neigung
            OriginaleDachID = p_OriginaleDachID
            Dachname = p_Dachname
            ModulAnzahlVariationNegativ = p_ModulAnzahlVariationNegativ
            ModulAnzahlVariationPositiv = p_ModulAnzahlVariationPositiv
            ModulAnzahlVariationSchrittweite = p_ModulAnzahlVariationSchrittweite
        End Sub

        ' Die Namen, unter denen ModPVscout die Einträge liest: ID ist die Nummer, unter der die
        ' Verschaltungen den Eintrag nennen, DID die Nummer des gezeichneten Daches.
        Public ReadOnly Property ID As Integer
            Get
                Return DachID
            End Get
        End Property

        Public ReadOnly Property DachNummer As Integer
            Get
                Return DachID
            End Get
        End Property

        Public Function getDachID() As Integer
            Return DachID
        End Function

        Public ReadOnly Property DID As Integer
            Get
                Return OriginaleDachID
            End Get
        End Property

        Public ReadOnly Property DachPVM As Object
            Get
                Return IPVModul
            End Get
        End Property

        Public ReadOnly Property Modul As Object
            Get
                Return IPVModul
            End Get
        End Property

        Public Function getNeigung() As Integer
            Return Neigung
        End Function

        Public Function getAusrichtung() As Integer
            Return Ausrichtung
        End Function

    End Class

End Namespace
