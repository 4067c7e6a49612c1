Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung.Data.Kabel
Imports System.Drawing.Drawing2D

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

    'Variablen Kabel

    ''' <summary>
    ''' Erzeugt die Daten aus den Kabelelementen, die Koordinaten des Verlaufs der Kabel werden bezogen auf den unteren linken Eckpunkt der Bounding-Box in 'absoluten' Weltkoordinaten. Die Start- und Endpunkte der Kabel entsprechen dem Mittelpunkt der Anschlussdosen, durch die sie verlaufen. Weitere Angaben, wie Länge des Kabels, technische Angaben der Kabel folgen.
    ''' </summary>
    Private Sub toDatenDachzeichnungKabel(ByRef r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung,
                                          ByVal p_minX_mm As [Decimal],
                                          ByVal p_maxY_mm As [Decimal])

        'Kabelzwischen Anschlussdosen und Aysnchlussdose WR
        If m_listeKabel IsNot Nothing AndAlso m_listeKabel.Count > 0 Then

            Dim ScaleFactor As Single

            Dim offsetX As [Decimal]

            Dim traceKabelZwischenAnschlussdosen As PointF

            ScaleFactor = Me.m_ScaleFactor / Me.parentRoof.ScaleFactor

            ' The list is replaced on every call, so earlier cable data in the target object is
            ' dropped.
            r_DatenDachzeichnung.ListeKabelZwischenAnschlussDosenPVModul = New List(Of Data.Kabel)

            For Each kabelControl As Controls.Kabel In Me.m_listeKabel

                ' Each pair of neighbouring path points becomes its own Data.Kabel, so a path of n
                ' points gives n - 1 entries. A path with fewer than two points gives no entry at
                ' all.
                For i As Integer = 0 To kabelControl.listeVerlaufKabel.Count() - 2
                    'Neues Kabelelement für kabel zwischen Anschlussdosen
                    Dim cable As New Galnelio.Dachzeichnung.Data.Kabel()

                    'Liste der Eckpunkte aller Kabel
                    Dim allCableList As New List(Of PointF)
                    offsetX = 0 'alle bisherigen kabel auf 0 Meter versetzen, Kordinaten bleiben wie sie sind
                    Dim startpointCable As Single = kabelControl.listeVerlaufKabel_mm(i).X - offsetX
                    Dim starpointCable As Single = kabelControl.listeVerlaufKabel_mm(i).Y - offsetX
                    traceKabelZwischenAnschlussdosen = New PointF(startpointCable, starpointCable)

                    Dim stoppeCable As Single = kabelControl.listeVerlaufKabel_mm(i + 1).X - offsetX
                    Dim stoppointCable As Single = kabelControl.listeVerlaufKabel_mm(i + 1).Y - offsetX
                    Dim endpointOfCable As New PointF(stoppeCable, stoppointCable)

                    'Hier wird eine Kachsenförmige Eckpunktauswertung für die vier ecken des Kabels programmiert
                    If (traceKabelZwischenAnschlussdosen.X = endpointOfCable.X) Then

                        ' A vertical segment becomes a strip 1 mm wide. Upwards it extends to X -
                        ' 1, downwards to X + 1, so the strip side depends on the direction of
                        ' travel.
                        If (traceKabelZwischenAnschlussdosen.Y < endpointOfCable.Y) Then
                            'Senkrechtes Kabel von unten nach oben geht nach oben
                            allCableList.Add(New PointF(CSng(((endpointOfCable.X - 1.0F) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y) / 1000)))
                            allCableList.Add(New PointF(CSng(((endpointOfCable.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y) / 1000)))
                            allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y) / 1000)))
                            allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X - 1.0F) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y) / 1000)))


                        Else
                            'Senkrechtes Kabel geht von oben nach unten
                            allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y) / 1000)))
                            allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X + 1.0F) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y) / 1000)))
                            allCableList.Add(New PointF(CSng(((endpointOfCable.X + 1.0F) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y) / 1000)))
                            allCableList.Add(New PointF(CSng(((endpointOfCable.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y) / 1000)))

                        End If
                    ElseIf traceKabelZwischenAnschlussdosen.X > endpointOfCable.X Then

                        ' A right-to-left segment gets a strip 1 mm below it. Because Y is already
                        ' flipped, subtracting 1 mm moves downwards in roof coordinates.
                        allCableList.Add(New PointF(CSng(((endpointOfCable.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y - 1.0F) / 1000)))
                        allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y - 1.0F) / 1000)))
                        allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y) / 1000)))
                        allCableList.Add(New PointF(CSng(((endpointOfCable.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y) / 1000)))


                    Else

                        ' This branch also takes left-to-right segments and sloped ones. The strip
                        ' lies 1 mm above. A sloped segment gives a four-point shape along its two
                        ' ends rather than an axis-aligned rectangle.
                        allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y) / 1000)))
                        allCableList.Add(New PointF(CSng(((endpointOfCable.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y) / 1000)))
                        allCableList.Add(New PointF(CSng(((endpointOfCable.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - endpointOfCable.Y + 1.0F) / 1000)))
                        allCableList.Add(New PointF(CSng(((traceKabelZwischenAnschlussdosen.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - traceKabelZwischenAnschlussdosen.Y + 1.0F) / 1000)))

                    End If

                    cable.ListeEckpunkteVonLinksUnten_m = allCableList

                    Dim listCableMM As New List(Of PointF)
                    cable.listeVerlaufKabel_mm = listCableMM

                    'Anschlussdosen verbinden
                    cable.von = kabelControl.getcableFrom()
                    cable.nach = kabelControl.getcableTo()
                    cable.typ = kabelControl.getTyp()

                    'Alle Kabelverläufe übertragen
                    For Each verlaufPunkt As PointF In kabelControl.listeVerlaufKabel_mm
                        cable.listeVerlaufKabel_mm.Add(verlaufPunkt)
                    Next

                    'Kabel zeichnen
                    cable.IstKabelPlazieren = kabelControl.Placed

                    r_DatenDachzeichnung.ListeKabelZwischenAnschlussDosenPVModul.Add(cable)


                Next
            Next

        Else
            ' Without cables the result is an empty list rather than Nothing, so readers can
            ' iterate without a check.
            r_DatenDachzeichnung.ListeKabelZwischenAnschlussDosenPVModul = New List(Of Data.Kabel)
        End If

    End Sub

    ''' <summary>
    ''' Übergibt alle Elemente des Tools in die Datenhaltung.
    ''' </summary>
    Private Sub toDatenDachzeichnungAnschlussdosen(ByRef r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung,
                                                   ByVal p_minX_mm As [Decimal],
                                                   ByVal p_maxY_mm As [Decimal])

        ' Both a missing list and an empty list produce an empty list in the data.
        If m_listeAnschlussDosenPVModul IsNot Nothing Then
            If m_listeAnschlussDosenPVModul.Count > 0 Then
                r_DatenDachzeichnung.ListeAnschlussDosenPVModul = New List(Of Data.AnschlussDosePVModul)

                For Each anschlussdose As Controls.AnschlussDosePVModul In m_listeAnschlussDosenPVModul

                    Dim ad As New Data.AnschlussDosePVModul()

                    Dim liste As New List(Of PointF)
                    Dim position As PointF = New PointF(anschlussdose.positionInMM.X, anschlussdose.positionInMM.Y)
                    ' Corners run top-left, top-right, bottom-right, bottom-left as seen in the
                    ' drawing. After the Y flip, the first two points have the larger metre Y.
                    liste.Add(New PointF(CSng(((position.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - position.Y) / 1000)))
                    liste.Add(New PointF(CSng(((position.X + anschlussdose.Size.Width) - p_minX_mm) / 1000), CSng((p_maxY_mm - position.Y) / 1000)))
                    liste.Add(New PointF(CSng(((position.X + anschlussdose.Size.Width) - p_minX_mm) / 1000), CSng((p_maxY_mm - (position.Y + anschlussdose.Size.Height)) / 1000)))
                    liste.Add(New PointF(CSng(((position.X) - p_minX_mm) / 1000), CSng((p_maxY_mm - (position.Y + anschlussdose.Size.Height)) / 1000)))

                    ad.ListeEckpunkteVonLinksUnten_m = liste
                    ad.nr = anschlussdose.getNumberAnschlussDose

                    'Übergabe des PVM-Typen von der Anschlussdose an die Anschlussdose am Roof-Objekt
                    ad.typ = anschlussdose.getTypePVModul

                    ad.von = anschlussdose.getcableFrom()

                    'Hinzufügen der PVModul-Eigenschaft zur Datendachzeichnung
                    r_DatenDachzeichnung.ListeAnschlussDosenPVModul.Add(ad)
                Next

            Else
                r_DatenDachzeichnung.ListeAnschlussDosenPVModul = New List(Of Data.AnschlussDosePVModul)
            End If
        Else
            r_DatenDachzeichnung.ListeAnschlussDosenPVModul = New List(Of Data.AnschlussDosePVModul)
        End If

    End Sub

    ''' <summary>
    ''' Die bereits vorhandene Generatoreinheiten werden je PVModul in eine neue Liste überführt. Sie nutzen dabei (nun) nicht mehr die Koordinaten des Controls, sondern beziehen sich auf das jeweilige PVModul in dem sie liegen. Die Methode wird in der SaveAndUpdate Funktion aufgerufen. Hier wird dann die daraus entstehende Liste dem DachDaten-Oject zugewiesen und mit den Modul-Daten verbunden.
    ''' </summary>
    ''' <remarks>Dafür nicht nur das jeweilige PVModul zu verwenden, sondern alle PVModule in einer Liste anzufragen, grenzt am Wahnsinn. Es ist allerdings ein Kompromis.</remarks>
    Private Function toDatenDachzeichnungPvGeneratoreinheiten(einheiten As List(Of Controls.IGeneratorEinheit), pvmodule As List(Of Galnelio.Dachzeichnung.Data.PVModul)) As List(Of Data.IGeneratoreinheit)
        Dim generatoreinheiten As New List(Of Data.IGeneratoreinheit)()

        ' Each element is cast to BasisEinheit at run time. An IGeneratorEinheit of another type
        ' throws InvalidCastException. The whole module list goes to every unit, and the result
        ' keeps input order and count.
        For Each e As Controls.BasisEinheit In einheiten
            generatoreinheiten.Add(e.getData(pvmodule))
        Next

        Return generatoreinheiten
    End Function

    ''' <summary>
    ''' Liefert die Data-Module zu den Controls
    ''' </summary>
    Private Function getModule(modulControls As List(Of Controls.PVModul), datas As List(Of Data.PVModul)) As List(Of Data.PVModul)
        Dim liste As New List(Of Data.PVModul)

        ' The result follows the order of the controls. A control without a data record with the
        ' same ID is skipped, so the result can be shorter. With duplicate IDs only the first
        ' record is taken.
        For Each modulControl As Controls.PVModul In modulControls
            For Each modulData As Data.PVModul In datas
                If modulControl.ID = modulData.ID Then
                    liste.Add(modulData)
                    Exit For
                End If
            Next
        Next

        Return liste
    End Function


    ''' <summary>
    ''' Returns the smallest X and the largest drawing Y, the lower-left point in a Y-down drawing,
    ''' in metres. Y is not flipped here. Example: points (500, 4000) and (3000, 1000) give (0.5,
    ''' 4.0).
    ''' </summary>
    Public Function getPunktDesDachesUntenLinks_m() As PointF
        ' Despite its name, minY collects the largest Y. With no roof points the start values are
        ' returned divided by 1000.
        Dim minY As [Single] = [Single].MinValue
        Dim minX As [Single] = [Single].MaxValue

        If RoofpointsControls IsNot Nothing AndAlso RoofpointsControls.Count > 0 Then
            For Each punkt As Controls.Roofpoint In RoofpointsControls
                If minX > punkt.positionInMM.X Then
                    minX = punkt.positionInMM.X
                End If
                If minY < punkt.positionInMM.Y Then
                    minY = punkt.positionInMM.Y
                End If
            Next
        End If

        Return New PointF(minX / 1000, minY / 1000)
    End Function
End Class
