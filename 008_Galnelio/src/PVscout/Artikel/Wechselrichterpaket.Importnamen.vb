Namespace PVscout.Artikel

    ''' <summary>
    ''' Die Werte des Wechselrichterpakets unter den Namen, die der Import der Wechselrichterpakete
    ''' (PVscout/ModPVscout) setzt und die Stückliste und der Druck lesen.
    ''' </summary>
    Partial Public Class Wechselrichterpaket

        ''' <summary>Kennung des Pakets (beim Import neu vergeben).</summary>
        Public Property ID As Guid

        ''' <summary>Leistung des Pakets.</summary>
        Public Property Leistung As Double

        Public Property Bemerkung As String = String.Empty

        ''' <summary>Code des Herstellers, wie die Importdatei ihn führt.</summary>
        Public Property Herstellercode As String = String.Empty

        ''' <summary>Beschreibung in den Sprachen: die erste Beschreibung des Artikels, die ToString zeigt.</summary>
        Public Property Beschreibung As Galnelio.Datentypen.ArtikelText
            Get
                Return Beschreibung1
            End Get
            Set(value As Galnelio.Datentypen.ArtikelText)
                Beschreibung1 = value
            End Set
        End Property

        ''' <summary>Anzahl der Phasen, über die eingespeist wird (AnzahlPhasenFuerEinspeisung).</summary>
        Public ReadOnly Property Phasen As Integer
            Get
                Return AnzahlPhasenFuerEinspeisung
            End Get
        End Property

        ''' <summary>True, wenn das Paket einen Akkuwechselrichter nennt (ArtikelnummerWechselrichter).</summary>
        Public ReadOnly Property EnthaeltWechselrichter As Boolean
            Get
                Return Not String.IsNullOrEmpty(ArtikelnummerWechselrichter)
            End Get
        End Property

    End Class

End Namespace
