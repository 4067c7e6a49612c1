Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte, die der Dialog der eigenen Modulverteiler (FrmModulverteiler) erfasst und wieder
    ''' anzeigt, und die set-Methoden, mit denen er einen neuen Modulverteiler aus seinen Feldern
    ''' aufbaut. Der Anschluss ist der DC-Anschluss des Verteilers.
    ''' </summary>
    Partial Public Class Modulverteiler

        Public Property Hoehe As Double
        Public Property Breite As Double
        Public Property Tiefe As Double
        Public Property Anzahl_Anschlüsse As Double
        Public Property maxModule As Double
        Public Property Stückzahl As Integer
        Public Property UnterkonstruktionFestpreis As Double
        Public Property Ueberspannungsschutz As Boolean
        Public Property Trennschalter As Boolean

        Public Property Anschluss As Galnelio.Typ.Anschluss
            Get
                Return Me.DCAnschluss
            End Get
            Set(ByVal value As Galnelio.Typ.Anschluss)
                Me.DCAnschluss = value
            End Set
        End Property

        Public Sub setHoehe(ByVal p_Wert As Double)
            Me.Hoehe = p_Wert
        End Sub

        Public Sub setBreite(ByVal p_Wert As Double)
            Me.Breite = p_Wert
        End Sub

        Public Sub setTiefe(ByVal p_Wert As Double)
            Me.Tiefe = p_Wert
        End Sub

        Public Sub setAnzahl_Anschlüsse(ByVal p_Wert As Double)
            Me.Anzahl_Anschlüsse = p_Wert
        End Sub

        Public Sub setMaxModule(ByVal p_Wert As Double)
            Me.maxModule = p_Wert
        End Sub

        Public Sub setStückzahl(ByVal p_Wert As Integer)
            Me.Stückzahl = p_Wert
        End Sub

        Public Sub setUnterkonstruktionFestpreis(ByVal p_Wert As Double)
            Me.UnterkonstruktionFestpreis = p_Wert
        End Sub

        Public Sub setUeberspannungsschutz(ByVal p_Wert As Boolean)
            Me.Ueberspannungsschutz = p_Wert
        End Sub

        Public Sub setTrennschalter(ByVal p_Wert As Boolean)
            Me.Trennschalter = p_Wert
        End Sub

        Public Sub setAnschluss(ByVal p_Anschluss As Galnelio.Typ.Anschluss)
            Me.Anschluss = p_Anschluss
        End Sub

        ''' <summary>Die Bezeichnung als Text der eingestellten Sprache.</summary>
        Public Sub setBezeichnung(ByVal p_Bezeichnung As String)
            If Me.Bezeichnung Is Nothing Then Me.Bezeichnung = New Galnelio.Datentypen.ArtikelText()
            Me.Bezeichnung.Bezeichnung = p_Bezeichnung
        End Sub

        Public Sub setArtikeltext(ByVal p_ArtikelText As Galnelio.Datentypen.ArtikelText)
            Me.ArtikelText = p_ArtikelText
        End Sub

        Public Sub setPreis(ByVal p_Preis As Double)
            Me.Preis = CDec(p_Preis)
        End Sub

        Public Sub setUnit(ByVal p_Einheit As Galnelio.Typ.Unit)
            Me.Einheit = p_Einheit
        End Sub

        Public Sub setDatum(ByVal p_Datum As Date)
            Me.UpdateDatum = p_Datum
        End Sub

        Public Sub setArtikelnummer(ByVal p_Artikelnummer As String)
            Me.Artikelnummer = p_Artikelnummer
        End Sub

        ''' <summary>Kennung des Modulverteilers in der Benutzerdatenbank (der Dialog vergibt bei einer Kopie eine neue).</summary>
        Public Property ID As Guid

        ''' <summary>Herkunftskennung; Standardartikel tragen "[MelvaTo]" und lassen sich nicht importieren.</summary>
        Public Property Kennung As String = String.Empty

        ''' <summary>Name des Modulverteilers (der Text der ersten Beschreibung), wie PVModul.Name.</summary>
        Public ReadOnly Property Name As String
            Get
                Return getBeschreibung1()
            End Get
        End Property

    End Class

End Namespace
