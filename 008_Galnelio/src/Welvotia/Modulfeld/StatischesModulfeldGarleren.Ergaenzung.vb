Namespace Welvotia.Modulfeld

    Partial Public Class StatischesModulfeldGarleren
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        Private ReadOnly Property HatModule As Boolean
            Get
                Return Me.AnzahlModule > 0
            End Get
        End Property

        ' Ob das Feld asymmetrisch bzw. doppelreihig ist (die Warnungen der Dachzeichnung, UserDachZeichnung.12, lesen es);
        ' gehaltene Werte, nein bis gesetzt.
        Public Property Asymmetrisch As Boolean
        Public Property Doppelreihig As Boolean

        ''' <summary>
        ''' Breite des Modulfelds von der linken bis zur rechten Modulkante.
        ''' </summary>
        Private ReadOnly Property Breite_m As Double
            Get
                Return Me.Rechts_m - Me.Links_m
            End Get
        End Property

        ''' <summary>
        ''' Höhe des Modulfelds von der oberen bis zur unteren Modulkante.
        ''' </summary>
        Private ReadOnly Property Höhe_m As Double
            Get
                Return Me.Unten_m - Me.Oben_m
            End Get
        End Property

    End Class

End Namespace

Namespace Welvotia.Modulfeld

    ' Members the Garleren field calls.
    ' Sheet sizes, extra clips and distances are article values with no source here: held
    ' (0 / SizeF.Empty until the data set them).
    Partial Public Class StatischesModulfeldGarleren

        ' A standing clip at the position, as the clip placement lays any clip.
        Private Sub SetzeBuegelStehend(ByVal p_Position_cm As PointF, ByVal p_Variante As Global.Galnelio.Dachzeichnung.BuegelVariante)
            Me.erzeugeBuegelAnPos(p_Position_cm, p_Variante)
        End Sub

        ' The cross batten under the module's top edge, or Nothing.
        Private Function getQuerlattung(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
            For Each lattung As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In Me.Querlattungen
                If lattung.top_cm <= p_Modul.Bottom_cm AndAlso lattung.Bottom_cm >= p_Modul.Top_cm AndAlso
                   lattung.left_cm <= p_Modul.Right_cm AndAlso lattung.right_cm >= p_Modul.Left_cm Then
                    Return lattung
                End If
            Next
            Return Nothing
        End Function

        ' The clips along the top of the field: one at the top left of each module without an
        ' upper neighbour.
        Private Sub erzeugeBuegelOben()
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                If modul.ObereNachbarn.Count = 0 Then
                    Me.erzeugeBuegelAnPos(New PointF(modul.Left_cm, modul.Top_cm), Global.Galnelio.Dachzeichnung.BuegelVariante.Oben)
                End If
            Next
        End Sub

        ' The ridge and side sheets: the flashing laid module by module after its neighbours
        ' (corner, top and side pieces come together there).
        Private Sub erzeugeFirstbleche()
            Me.erzeugeVerblechung()
        End Sub
        Private Sub erzeugeSeitenbleche()
        End Sub

        Public Property ZusatzbuegelHauptdach As Integer
        Public Property ZusatzbuegelDachstein As Integer
        Public Property ZusatzbuegelUeberstand As Integer
        Public Property Modulabstand_Piste As Double
        Public Property Modulabstand_Seite As Double
        Public Property Verblechungshoehe As Double
        Public Property RandabstandLinks As SizeF
        Public Property RandabstandRechts As SizeF
        Public Property AnschlussblechOben As SizeF
        Public Property AnschlussblechObenLinks As SizeF
        Public Property AnschlussblechObenRechts As SizeF
        Public Property AblaufanschlageckeLinks As SizeF
        Public Property AblaufanschlageckeRechts As SizeF
        Public Property AblaufblechUntendrunter As SizeF
        Public Property EckblechObenLinks As SizeF

        ' Suction coefficients by roof pitch for the normal and edge areas of pitched and
        ' mono-pitch roofs; held, 0 until set.
        Public Property SogbeiwertNormal As Double
        Public Property SogbeiwertRand As Double
        Public Property SogbeiwertPultdachNormal As Double
        Public Property SogbeiwertPultdachRand As Double
        Private Function getSogbeiwertNormal(ByVal p_Dachneigung As Double) As Double
            Return Me.SogbeiwertNormal
        End Function
        Private Function getSogbeiwertRand(ByVal p_Dachneigung As Double) As Double
            Return Me.SogbeiwertRand
        End Function
        Private Function getSogbeiwertPultdachNormal(ByVal p_Dachneigung As Double) As Double
            Return Me.SogbeiwertPultdachNormal
        End Function
        Private Function getSogbeiwertPultdachRand(ByVal p_Dachneigung As Double) As Double
            Return Me.SogbeiwertPultdachRand
        End Function

        ' The roof's size in mm (its grid), as the area test compares module edges with it.
        Private Class Dachraster
            Public RasterSize As SizeF
        End Class
        Private ReadOnly Property Dach As Dachraster
            Get
                Return New Dachraster With {.RasterSize = New SizeF(CSng(Me.RoofElemente.Roofright_mm - Me.RoofElemente.RoofLeft_mm), Me.RoofElemente.DachHoehe_mm)}
            End Get
        End Property

        ' The field's left edge in mm.
        Private ReadOnly Property X_mm As Double
            Get
                Return Me.Links_m * 1000
            End Get
        End Property

        Private Function ueberlappt(ByVal p_Flaeche1 As RectangleF, ByVal p_Flaeche2 As RectangleF) As Boolean
            Return p_Flaeche1.IntersectsWith(p_Flaeche2)
        End Function
        Private Function Links(ByVal p_Kante As Galnelio.Dachzeichnung.Strecke) As Double
            Return p_Kante.Start
        End Function
        Private Function Laenge(ByVal p_Kante As Galnelio.Dachzeichnung.Strecke) As Double
            Return p_Kante.Laenge
        End Function
        ' Top edge of the collector (the field) in cm.
        Private Function firsthoeheKollektorCM(ByVal p_RoofElemente As Object) As Single
            Return CSng(Me.Oben_m * 100)
        End Function

        ' Written from StatischesModulfeldGarleren.2.vb: the most modules in one row and in one
        ' column of the field.
        Private ReadOnly Property MaxAnzahlModuleProReihe As Integer
            Get
                Dim anzahl As Integer = 0
                For Each reihen As List(Of Galnelio.Dachzeichnung.Controls.ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each reihe As Galnelio.Dachzeichnung.Controls.ModulReihe In reihen
                        anzahl = Math.Max(anzahl, reihe.AnzahlElemente)
                    Next
                Next
                Return anzahl
            End Get
        End Property
        Private ReadOnly Property MaxAnzahlModuleProSpalte As Integer
            Get
                Dim anzahl As Integer = 0
                For Each spalten As List(Of Galnelio.Dachzeichnung.Controls.ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    For Each spalte As Galnelio.Dachzeichnung.Controls.ModulSpalte In spalten
                        anzahl = Math.Max(anzahl, spalte.AnzahlElemente)
                    Next
                Next
                Return anzahl
            End Get
        End Property

    End Class

    ' The module's dimensions as the Garleren field reads them from the drawing's module.
    Public Class ModulAbmessung
        Public Property Seitenverhaeltnis As Double
    End Class
    Friend Module ModulAbmessungErweiterung
        ' Used by StatischesModulfeldGarleren.4.vb: length over width.
        <System.Runtime.CompilerServices.Extension()>
        Public Function Abmessung(ByVal p_Modul As Galnelio.Interface.Zeichnung.IPVModul) As ModulAbmessung
            If p_Modul Is Nothing OrElse p_Modul.Breite_mm = 0 Then Return New ModulAbmessung
            Return New ModulAbmessung With {.Seitenverhaeltnis = CDbl(p_Modul.Laenge_mm / p_Modul.Breite_mm)}
        End Function
    End Module

End Namespace

Namespace PVscout.Gestellsystem.Welvotia
    ' Written from the Garleren field's callers (Welvotia/Modulfeld/StatischesModulfeldGarleren.3.vb):
    ' edge distance on/off and the system version; held.
    Partial Public Class Garleren
        Public Property MitRandabstand As Boolean
        Public Property Version As Double
    End Class
End Namespace
