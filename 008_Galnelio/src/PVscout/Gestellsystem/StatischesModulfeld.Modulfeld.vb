' Each read of ModulTyp builds a new ModulTypDaten from the drawing's module. It sets the
' orientation first, then length and width in mm, then the weight if the module is a PVModul
' article. The nested Masse and DatenblattDaten classes hold those values. The outer class offers
' them under several names (Abmessung/Abmessungen, Gewicht/Gewicht_kg), which all read the same
' data.
Namespace PVscout.Gestellsystem

    Partial Public MustInherit Class StatischesModulfeld

        ' Written from the makers' fields (Me.ModulTyp / Me.Modultyp): the module article of the
        ' drawing the field lies in, under the names the fields read it by. Sizes are in mm, as
        ' most fields divide them by 1000; the weight is the article's where the drawing holds a
        ' module article.
        Public Class ModulTypDaten
            Public Class Masse
                Public Property Laenge_mm As Decimal
                Public Property Breite_mm As Decimal
                ''' <summary>
                ''' Laenge and Breite return the millimetre values unchanged rather than metres: a
                ''' module 1700 mm long reads 1700 through both Laenge_mm and Laenge.
                ''' </summary>
                Public ReadOnly Property Laenge As Decimal
                    Get
                        Return Me.Laenge_mm
                    End Get
                End Property
                Public ReadOnly Property Breite As Decimal
                    Get
                        Return Me.Breite_mm
                    End Get
                End Property
            End Class
            Public Class DatenblattDaten
                Public Property Gewicht_kg As Decimal
            End Class
            Public ReadOnly Property Abmessungen As New Masse
            Public ReadOnly Property Datenblatt As New DatenblattDaten
            Public Property IstHochkant As Boolean
            Public ReadOnly Property Abmessung As Masse
                Get
                    Return Me.Abmessungen
                End Get
            End Property
            Public ReadOnly Property Gewicht_kg As Decimal
                Get
                    Return Me.Datenblatt.Gewicht_kg
                End Get
            End Property
            Public ReadOnly Property Gewicht As Decimal
                Get
                    Return Me.Datenblatt.Gewicht_kg
                End Get
            End Property
            ' Module area in m².
            Public ReadOnly Property Flaeche As Double
                Get
                    ' The product is formed in Decimal before the conversion to Double. For
                    ' example, 1700 mm × 1000 mm = 1,700,000, and divided by 1,000,000 that gives
                    ' 1.7. Without a module both sizes are 0, so the area is 0.
                    Return CDbl(Me.Abmessungen.Laenge_mm * Me.Abmessungen.Breite_mm) / 1000000.0
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Every access builds a new object, so changes made to a returned ModulTypDaten are lost
        ''' on the next read.
        ''' </summary>
        Protected ReadOnly Property ModulTyp As ModulTypDaten
            Get
                Dim daten As New ModulTypDaten
                ' The orientation is copied before the null check, so even a result with no
                ' drawing or module carries the field's orientation.
                daten.IstHochkant = Me.ModulausrichtungHochkant
                If Me.DatenZeichnung Is Nothing OrElse Me.DatenZeichnung.Modul Is Nothing Then Return daten
                daten.Abmessungen.Laenge_mm = Me.DatenZeichnung.Modul.Laenge_mm
                daten.Abmessungen.Breite_mm = Me.DatenZeichnung.Modul.Breite_mm
                ' TryCast yields Nothing when the module is not a PVModul; the weight then stays
                ' 0, while the sizes are already filled in.
                Dim artikel As Galnelio.Artikel.PVModul = TryCast(CObj(Me.DatenZeichnung.Modul), Galnelio.Artikel.PVModul)
                If artikel IsNot Nothing Then daten.Datenblatt.Gewicht_kg = artikel.Gewicht_Kg
                Return daten
            End Get
        End Property

    End Class

End Namespace
