' Places fixing points for the rails of this module field and then checks cantilever overhangs
' against the mounting system limits. One placement routine spreads points evenly along each base
' rail from a target hook density; the other puts one point wherever a roof construction meets a
' base rail. Both append RafterPoint objects to the shared BefestigungsPunkte list. The cantilever
' check reads that list together with base and insert rails, so it gives meaningful results only
' after points have been placed.
#Region "Imports"

Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Berechnung
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Shapes
Imports Galnelio.Wirtschaftlichkeit
Imports System.Collections.Generic
Imports Galnelio.Helper.Math
Imports Galnelio.Statik
Imports Galnelio.Auslegung
Imports Galnelio.Druck
Imports Galnelio.CAD
Imports System.Linq
Imports PVScout.Montagesystemverwaltung
Imports Galnelio.Lizenz.service
Imports Calnovia.Montagesysteme

#End Region

Namespace welvinex.Modulfeld

Partial Public Class WasefixEinlegeSystemVertikal
    Inherits PVScout.Gestellsystem.StatischesModulfeld


#Region "Methoden"
    ''' <summary>
    ''' Setzt alle Befestigungspunkte auf den Dachflächen <br/>
    ''' </summary>
    Private Sub setzeBefestigungsmittelFreiAufDk()

        Dim randAbstand, gesamtLaenge, mittlererAbstand As Double

        'Abstand zw. den Befestigungsmitteln ausrechnen
        randAbstand = CDbl(Montagesystem.Randabstand)
        ' Usable length is each rail's length minus the edge distance at both ends, summed over
        ' all base rails, then shared among the hook count that the field area and hooks per
        ' square metre give.
        gesamtLaenge = 0
        For Each grundschiene As Rail In GrundSchienen
            gesamtLaenge = gesamtLaenge + grundschiene.Laenge_m - randAbstand * 2
        Next
        mittlererAbstand = gesamtLaenge / CInt(Flaeche * getHakenProQmTheoretisch())

        'Für alle Grundschienen die Befestigungsmittel anordnen
        For Each schiene As Rail In GrundSchienen
            Dim maxAbstand As Double = mittlererAbstand
            Dim mindestAbstand As Double = 0.1
            randAbstand = CDbl(Montagesystem.Randabstand)
            Dim schienenLaenge As Double = schiene.Laenge_m
            ' At least two points per rail; for example, length 3.0, edge distance 0.2 and spacing
            ' 0.8 give 2.6 / 0.8 + 1 = 4.25, rounded up to 5.
            Dim anzahl As Integer = CInt(System.Math.Ceiling(System.Math.Max((schienenLaenge - 2 * randAbstand) / maxAbstand + 1, 2)))
            ' The roof edge value is divided by 10 so it can be subtracted from Top_cm, and the
            ' difference is divided by 100 to compare it with Randbereich in the same unit as the
            ' rail length.
            Dim abstandOben As Double = System.Math.Abs(Dach.ObererRand / 10 - schiene.Top_cm) / 100
            Dim abstandUnten As Double = System.Math.Abs(Dach.UntererRand / 10 - schiene.Bottom_cm) / 100

            'im Randbereich mehr Befestigungsmittel setzen
            If abstandOben <= Randbereich OrElse abstandUnten <= Randbereich Then
                ' Rails near the top or bottom roof edge get 10 percent more points, rounded up,
                ' so 5 becomes 6.
                anzahl = CInt(System.Math.Ceiling(anzahl * 1.1))
            End If

            If anzahl > 2 Then
                ' The rail is shortened by 0.1 before dividing. The spacing in cm is floored and
                ' capped at the average spacing, and the rest is split between both ends with at
                ' least 0.05 each. Example: 3.0 becomes 2.9, 290 / 5 = 58 cm, the ends get (290 -
                ' 290) / 2 = 0, raised to 5 cm.
                schienenLaenge -= 0.1
                Dim abstandCm As Double = 100 * schienenLaenge / (anzahl - 1)
                abstandCm = System.Math.Floor(System.Math.Min(abstandCm, maxAbstand * 100))
                randAbstand = System.Math.Max((schienenLaenge * 100 - (anzahl - 1) * abstandCm) / 2 / 100, mindestAbstand / 2)
                Dim punkt As PointF = Nothing
                For i As Integer = 0 To anzahl - 1
                    ' Points lie on the rail's centre line, across its width for vertical rails
                    ' and across its height otherwise, stepping along the rail from its position.
                    If SchienenVertikal Then
                        punkt = New PointF(CSng(schiene.positionInCM.X + CDbl(schiene.RailSize.Width) * 0.5), CSng(schiene.positionInCM.Y + randAbstand * 100 + i * abstandCm))
                    Else
                        punkt = New PointF(CSng(schiene.positionInCM.X + randAbstand * 100 + i * abstandCm), CSng(schiene.positionInCM.Y + CDbl(schiene.RailSize.Height) * 0.5))
                    End If
                    Dim befestigung As New RafterPoint(punkt, Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
                    befestigung.Visible = True
                    BefestigungsPunkte.Add(befestigung)
                Next
            Else
                ' This branch runs with exactly two points on a rail outside the edge zone. The
                ' step is the average spacing, capped at the rail length minus 0.05 and reduced by
                ' the roof tolerance. The offset centres that span when the rail is longer than
                ' the spacing.
                Dim abstandY As Double = System.Math.Min(maxAbstand, schienenLaenge - mindestAbstand / 2) * 100 - Dach.Toleranz
                Dim versatz As Double = System.Math.Max((schienenLaenge - maxAbstand) / 2, 0)
                Dim punkt As PointF = Nothing
                For j As Integer = 0 To anzahl - 1
                    If SchienenVertikal Then
                        punkt = New PointF(CSng(schiene.positionInCM.X + CDbl(schiene.RailSize.Width) * 0.5), CSng(schiene.positionInCM.Y + mindestAbstand * 100 / 2 + j * abstandY + versatz * 100))
                    Else
                        punkt = New PointF(CSng(schiene.positionInCM.X + mindestAbstand * 100 / 2 + j * abstandY + versatz * 100), CSng(schiene.positionInCM.Y + CDbl(schiene.RailSize.Height) * 0.5))
                    End If
                    Dim befestigung As New RafterPoint(punkt, Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
                    befestigung.Visible = True
                    BefestigungsPunkte.Add(befestigung)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Setzt alle Befestigungspunkte auf den Dachkonstruktionen <br/>
    ''' </summary>
    Private Sub setzeBefestigungsmittelNachDK()
        Dim stempelKoordinaten As PointF

        For Each gs As Rail In GrundSchienen

            Dim result As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            If SchienenVertikal = False Then
                ' For horizontal rails, only constructions with reachable rails get a point;
                ' vertical rails keep every construction on the roof.
                result = Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(dk) GrundSchienen.Contains([gs]) AndAlso [dk].ErreichbareSchienen.Count > 0)
            Else
                result = Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(dk) GrundSchienen.Contains([gs]))
            End If

            For Each dk In result
                stempelKoordinaten = Nothing
                ' One coordinate comes from the construction edge, the other from the rail, each
                ' shifted by half the rail width.
                If SchienenVertikal Then
                    stempelKoordinaten = New PointF(CSng(CDbl(dk.left_cm) + CDbl(DatenZeichnung.SchienenBreite) * 0.5), CSng(gs.positionInCM.Y + CDbl(DatenZeichnung.SchienenBreite) * 0.5))
                Else
                    stempelKoordinaten = New PointF(CSng(gs.positionInCM.X + gs.RailSize.Width * 0.5), CSng(CDbl(dk.top_cm(True)) + CDbl(DatenZeichnung.SchienenBreite) * 0.5))
                End If
                Dim befestigungspunkt As New RafterPoint(stempelKoordinaten, Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
                befestigungspunkt.Visible = True
                BefestigungsPunkte.Add(befestigungspunkt)
            Next
        Next
    End Sub

    Private Sub kragArmPruefen()
        Dim innen As Boolean
        Dim schienen As New List(Of Rail)
        Dim Pvliste As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        schienen.AddRange(GrundSchienen)
        schienen.AddRange(EinlegeSchienen)
        innen = True

        ' On a purlin roof, inner cantilevers are checked only when they are both selected and
        ' allowed by the purlin data.
        If DatenZeichnung.KragarmInnen AndAlso DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.PfettenDaten.KragarmInnenErlaubt Then
            innen = False
        ElseIf DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not DatenZeichnung.KragarmInnen Then
            innen = False
        End If

        Dim maxKragArmX, maxKragArmY As Decimal
        ' Limits are divided by 1000 before the check.
        maxKragArmX = Montagesystem.MaxKragarmX / 1000
        maxKragArmY = Montagesystem.MaxKragarmY / 1000
        ' The module list goes through a local variable so the check can hand back a replaced
        ' list, which is then stored again.
        Pvliste = PvModule
        RoofElemente.UeberschrittenenKragarmPruefen(maxKragArmX, maxKragArmY, Pvliste, schienen, BefestigungsPunkte, Me.RoofElemente, innen)
        PvModule = Pvliste
    End Sub


#End Region


End Class
End Namespace
