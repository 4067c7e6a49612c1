Namespace Galnelio.Artikel

    ' The module article is the module the roof drawing holds (Data.Dachzeichnung.PVModul As Zeichnung.IPVModul; UserRoofComplete.setzePVModul,
    ' ModPVscout.18/Projekt.2/.5 read it there): its values under the drawing's names.
    Partial Public Class PVModul
        Implements Galnelio.Interface.Zeichnung.IPVModul

        Private ReadOnly Property Zeichnung_Modulneigung_grad As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Modulneigung_grad
            Get
                Return 0D
            End Get
        End Property

        Private ReadOnly Property Zeichnung_Technologie As Galnelio.Typ.Zellen Implements Galnelio.Interface.Zeichnung.IPVModul.Technologie
            Get
                Return Me.Technologie
            End Get
        End Property

        Private ReadOnly Property Zeichnung_Zellenmaterial As Galnelio.Typ.Zellenmaterial Implements Galnelio.Interface.Zeichnung.IPVModul.Zellenmaterial
            Get
                Return Me.Zellenmaterial
            End Get
        End Property

        Private ReadOnly Property Zeichnung_Laenge_mm As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Laenge_mm, Galnelio.Interface.Zeichnung.IPVModul.Length
            Get
                Return Me.Laenge_mm
            End Get
        End Property

        Private ReadOnly Property Zeichnung_Breite_mm As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Breite_mm, Galnelio.Interface.Zeichnung.IPVModul.Width
            Get
                Return Me.Breite_mm
            End Get
        End Property

        Private ReadOnly Property Zeichnung_Hersteller As String Implements Galnelio.Interface.Zeichnung.IPVModul.Hersteller
            Get
                Return Me.Hersteller
            End Get
        End Property

        Private ReadOnly Property Zeichnung_Typ As String Implements Galnelio.Interface.Zeichnung.IPVModul.Typ
            Get
                Return Me.Typ
            End Get
        End Property

        Private ReadOnly Property Zeichnung_leistung As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.leistung, Galnelio.Interface.Zeichnung.IPVModul.Peak
            Get
                Return Me.Leistung
            End Get
        End Property

        Private Function Zeichnung_getName() As String Implements Galnelio.Interface.Zeichnung.IPVModul.getName
            Return Me.getName()
        End Function

        ' Used by ModPVscout.18, which compares the stored BIM modules by name: the module's name.
        Public Function getName() As String
            Return Me.Name
        End Function

        ' Used by ModPVscout.36, which reads Datenblatt.Artikelnummer: the data sheet's values are the article's own.
        Public ReadOnly Property Datenblatt As PVModul
            Get
                Return Me
            End Get
        End Property

        ' Used by ModPVscout.36, which hands it to the Calnovia clamp systems: the module frame's height in mm, 0 until the data sets it.
        Public Property Rahmenhoehe As Decimal

        ' Used by ModPVscout.14, the article export's column Zusatzgarantie: whether the module carries an additional guarantee, held; False until the data sets it.
        Public Property Zusatzgarantie As Boolean

    End Class

End Namespace
