' Places fixing points for the base rails of a horizontal insert-rail field and checks the
' cantilever. One placement spreads points evenly along each base rail, using a spacing derived
' from the field area and the theoretical hooks per square metre. The other puts one point
' wherever a roof-construction element crosses a base rail. Both add fixed RafterPoint objects, in
' centimetres, to the shared BefestigungsPunkte list. The cantilever check passes that list, with
' all rails and modules, to RoofElemente.UeberschrittenenKragarmPruefen, so it sees only points
' added before it runs.
#Region "Imports"

Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVScout
Imports Galnelio.Typ
Imports PVScout.Gestellsystem
Imports System.Xml.Serialization
Imports System.Drawing


#End Region

Namespace welvinex.Modulfeld
Partial Public Class SewafixEinlegeSystemHorizontal
    Inherits StatischesModulfeld

#Region "Properties"

    Private Sub setzeBefestigungsmittelFreiAufDk()
        Dim laenge As Double
        Dim einhalteLaenge As Double

        einhalteLaenge = CDbl(Me.Gestelldaten.Einhaltelaenge)
        laenge = 0

        ' The usable length of each base rail, less the keep-clear length at both ends, is summed
        ' in metres so the field's theoretical hook count can be shared across all rails.
        For Each schiene As Rail In Me.GrundSchienen
            laenge = laenge + schiene.Laenge_m - einhalteLaenge * 2
        Next

        ' Spacing is total usable length over the rounded hook count; for example, 12 m over 10
        ' hooks gives 1.2 m.
        Dim maxAbstand As Double = laenge / CInt(Me.GeneratorFlaeche_m2 * Me.getHakenProQmTheoretisch())

        For Each schiene As Rail In Me.GrundSchienen
            Dim abstand As Double = maxAbstand
            Dim randAbstand As Double = 0.1
            einhalteLaenge = CDbl(Me.Gestelldaten.Einhaltelaenge)
            Dim schienenLaenge As Double = schiene.Laenge_m

            ' Each rail gets at least two points; for a 3.1 m rail with 0.2 m keep-clear and 1 m
            ' spacing, (3.1 - 0.4) / 1 + 1 = 3.7 rounds up to 4.
            Dim anzSchienen As Integer = CInt(Math.Ceiling(Math.Max((schienenLaenge - 2 * einhalteLaenge) / abstand + 1, 2)))
            ' Roof edges are in millimetres and rail edges in centimetres; both distances end up
            ' in metres to compare with Randabstand.
            Dim abstandRechts As Double = Math.Abs(Me.Roofelemente.Roofright_mm / 10 - schiene.Right_cm) / 100
            Dim abstandUnten As Double = Math.Abs(Me.Roofelemente.RoofBottom_mm / 10 - schiene.Bottom_cm) / 100

            ' A rail within Randabstand of the right or bottom roof edge gets ten percent more
            ' points, rounded up, so 4 becomes 5.
            If abstandRechts <= Me.Randabstand OrElse abstandUnten <= Me.Randabstand Then
                anzSchienen = CInt(Math.Ceiling(anzSchienen * 1.1))
            End If

            If anzSchienen > 2 Then
                schienenLaenge -= 0.1
                ' The spacing is measured in centimetres over the rail shortened by 10 cm, then
                ' floored and capped at the target spacing; in the 4-point example, 300 / 3 = 100
                ' cm.
                Dim au As Double = 100 * schienenLaenge / (anzSchienen - 1)
                au = Math.Floor(Math.Min(au, abstand * 100))
                ' The leftover is split between both ends but never below 5 cm: (300 - 3 * 100) /
                ' 2 = 0, so the points sit at 5, 105, 205 and 305 cm.
                einhalteLaenge = Math.Max((schienenLaenge * 100 - (anzSchienen - 1) * au) / 2 / 100, randAbstand / 2)

                Dim position As PointF = New PointF
                For j As Integer = 0 To anzSchienen - 1
                    ' Flat-roof rails run along Y, others along X. Points sit half the rail width
                    ' across the rail.
                    If Me.IstFlachdach Then
                        position = New PointF(CSng(schiene.positionInCM.X + CDbl(schiene.RailSize.Width) * 0.5), CSng(schiene.positionInCM.Y + einhalteLaenge * 100 + j * au))
                    Else
                        position = New PointF(CSng(schiene.positionInCM.X + einhalteLaenge * 100 + j * au), CSng(schiene.positionInCM.Y + CDbl(schiene.RailSize.Height) * 0.5))
                    End If

                    Dim punkt As RafterPoint = New RafterPoint(position, Me.Roofelemente.ScaleFactor, Me.Roofelemente, -1, 10)
                    punkt.Fixiert = True

                    Me.BefestigungsPunkte.Add(punkt)
                Next
            Else
                ' With exactly two points, the step is the target spacing, or the rail length less
                ' 5 cm if that is shorter, minus the fastener width.
                Dim teilung As Double = Math.Min(abstand, schienenLaenge - randAbstand / 2) * 100 - Me.Roofelemente.BefestigungsmittelBreite
                ' A rail longer than the spacing shifts both points inward by half the surplus.
                Dim versetzt As Double = Math.Max((schienenLaenge - abstand) / 2, 0)

                Dim position As PointF = New PointF
                For j As Integer = 0 To anzSchienen - 1
                    If Me.IstFlachdach Then
                        position = New PointF(CSng(schiene.positionInCM.X + CDbl(schiene.RailSize.Width) * 0.5), CSng(schiene.positionInCM.Y + randAbstand * 100 / 2 + j * teilung + versetzt * 100))
                    Else
                        position = New PointF(CSng(schiene.positionInCM.X + randAbstand * 100 / 2 + j * teilung + versetzt * 100), CSng(schiene.positionInCM.Y + CDbl(schiene.RailSize.Height) * 0.5))
                    End If

                    Dim punkt As RafterPoint = New RafterPoint(position, Me.Roofelemente.ScaleFactor, Me.Roofelemente, -1, 10)
                    punkt.Fixiert = True

                    Me.BefestigungsPunkte.Add(punkt)
                Next
            End If
        Next


    End Sub

    Private Sub setzeBefestigungsmittelNachDK()
        Dim punkt As RafterPoint
        Dim position As PointF
        For Each grundSchiene As Rail In Me.GrundSchienen
            Dim deckLeisten As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            ' Pitched roofs use elements whose NoDK is false, while flat roofs use only those with
            ' NoDK set; in both cases the element must pass Kreuzt for this rail.
            If Not Me.IstFlachdach Then
                deckLeisten = Me.Roofelemente.GesamteDachkonstruktionAufDach.FindAll(Function(c) Not c.NoDK AndAlso c.Kreuzt(grundSchiene))
            Else
                deckLeisten = Me.Roofelemente.GesamteDachkonstruktionAufDach.FindAll(Function(c) c.NoDK AndAlso c.Kreuzt(grundSchiene))
            End If

            For Each deckLeiste As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In deckLeisten
                position = New PointF

                ' On a flat roof the point sits at the element's left edge plus half the fastening
                ' width. Otherwise it sits on the rail's centre line at the element's top plus
                ' that half width.
                If Me.IstFlachdach Then
                    position = New PointF(CSng(CDbl(deckLeiste.left_cm) + CDbl(Me.DatenZeichnung.Befestigungsbreite) * 0.5), CSng(grundSchiene.positionInCM.Y + CDbl(Me.DatenZeichnung.Befestigungsbreite) * 0.5))
                Else
                    position = New PointF(CSng(grundSchiene.positionInCM.X + grundSchiene.RailSize.Width * 0.5), CSng(CDbl(deckLeiste.top_cm(True)) + CDbl(Me.DatenZeichnung.Befestigungsbreite) * 0.5))
                End If

                punkt = New RafterPoint(position, Me.Roofelemente.ScaleFactor, Me.Roofelemente, -1, 10)
                punkt.Fixiert = True

                Me.BefestigungsPunkte.Add(punkt)
            Next
        Next
    End Sub

    Private Sub kragArmPruefen()

        Dim dK As Boolean
        Dim alleSchienen As New List(Of Rail)
        alleSchienen.AddRange(Me.GrundSchienen)
        alleSchienen.AddRange(Me.EinlegeSchienen)
        dK = True

        ' dK is false for a purlin roof when it is rafter-mounted with an unknown rafter position,
        ' or when it is not rafter-mounted.
        If Me.DatenZeichnung.IstAufsparrenMontage AndAlso Me.DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.Sparrenlage.IstBekannt Then
            dK = False
        ElseIf Me.DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.IstAufsparrenMontage Then
            dK = False
        End If

        ' The cantilever limits from Gestelldaten are divided by 1000 before being handed over.
        Dim maxKragarm As Decimal = Me.Gestelldaten.MaxKragarm / 1000D
        Dim minKragarm As Decimal = Me.Gestelldaten.MinKragarm / 1000D
        Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(maxKragarm, minKragarm, Me.PvModule, alleSchienen, Me.BefestigungsPunkte, Me.Roofelemente, dK)


    End Sub

#End Region

End Class
End Namespace
