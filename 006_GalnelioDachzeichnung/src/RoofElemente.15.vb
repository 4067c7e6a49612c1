' Rebuilds the panel's drawing objects from a loaded Data.Dachzeichnung: rails, fastening points,
' Buegel, Verblechung, junction boxes and cables. Each reader replaces its target list with a new
' one and converts stored metre coordinates into the panel's space, flipping Y against
' Origin_cm.Y. After converting, it copies each element's saved id, and where stored, its
' selection. The junction-box reader matches boxes against the panel's own ListePVModule, so it
' relies on that list already holding the modules. The cable reader hands its result to
' parentRoof.RoofElemente1.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

    ''' <summary>
    ''' Places each rail by the top-left of its stored corners and draws it at the ratio of this
    ''' panel's scaleFactor to parentRoof.ScaleFactor.
    ''' </summary>
    Public Sub LeseSchienenEin(p_DatenDachzeichnung As Data.Dachzeichnung)
        Dim tmpId As Integer
        Dim tmpSelected As Boolean
        Dim tmpLetzteKoordinaty As Decimal
        Dim tmpLetzteKoordinatx As Decimal

        ListeSchienen = New List(Of Rail)

        For Each SchieneXMLDaten As Data.Rail In p_DatenDachzeichnung.ListeSchienen.ToArray()

            tmpId = SchieneXMLDaten.GetiId
            tmpSelected = SchieneXMLDaten.GetIsSelected
            ' Starting Y at the minimum and X at the maximum lets the first corner replace both.
            ' The loop ends with the largest Y and smallest X. Example: corners (1.0, 0.2), (1.0,
            ' 0.5) and (3.0, 0.5) give x = 1.0 and y = 0.5. These become (100, Origin_cm.Y - 50).
            ' With no corners the extremes remain, and multiplying them by 100 overflows Decimal.
            tmpLetzteKoordinaty = Decimal.MinValue
            tmpLetzteKoordinatx = Decimal.MaxValue

            For Each p As PointF In SchieneXMLDaten.ListeEckpunkteVonLinksUnten_m
                If tmpLetzteKoordinaty < p.Y Then
                    tmpLetzteKoordinaty = CDec(p.Y)
                End If
                If tmpLetzteKoordinatx > p.X Then
                    tmpLetzteKoordinatx = CDec(p.X)
                End If
            Next

            ' The stored size is divided by 10 before it is passed on; module field ids and rail
            ' position come straight from the data.
            m_ListeSchienen.Add(New Rail(New PointF(CSng(tmpLetzteKoordinatx * 100), Me.Origin_cm.Y - CSng(tmpLetzteKoordinaty * 100)), Me.scaleFactor / parentRoof.ScaleFactor, Me, New SizeF(SchieneXMLDaten.Size.Width / 10, SchieneXMLDaten.Size.Height / 10), SchieneXMLDaten.ModulfeldIDList, SchieneXMLDaten.SchienenPosition))
            ' Count - 1 is the rail just added, so it keeps its saved id, selection and kind.
            m_ListeSchienen(m_ListeSchienen.Count - 1).SetiId(tmpId)
            m_ListeSchienen(m_ListeSchienen.Count - 1).SetIsSelected(tmpSelected)
            m_ListeSchienen(m_ListeSchienen.Count - 1).ArtDerSchiene = SchieneXMLDaten.Art
        Next

    End Sub

    ''' <summary>
    ''' Every fastening point is read from its first stored corner, so an empty corner list throws
    ''' on index 0.
    ''' </summary>
    Public Sub LeseBefestigungsmittelEin(p_DatenDachzeichnung As Data.Dachzeichnung)
        Dim tmpId As Integer
        Dim tmpSelected As Boolean

        RafterPoints = New List(Of RafterPoint)
        For Each RafterpointXMLDaten As Data.RafterPoint In p_DatenDachzeichnung.ListeDachhaken
            tmpSelected = RafterpointXMLDaten.GetIsSelected
            tmpId = RafterpointXMLDaten.GetiId

            ' An id of -1 or less means the point is not tied to a line. The horizontal id is
            ' tested first, so it wins when both ids are set.
            If RafterpointXMLDaten.IdHorizontal <= -1 Then

                If RafterpointXMLDaten.IdVertikal <= -1 Then
                    ' A free point keeps both coordinates and gets width 10.
                    m_Rafterpoints.Add(New RafterPoint(New PointF(CSng(RafterpointXMLDaten.ListeEckpunkteVonLinksUnten_m(0).X * 100), Me.Origin_cm.Y - CSng(RafterpointXMLDaten.ListeEckpunkteVonLinksUnten_m(0).Y * 100)), Me.ScaleFactor, Me, -1, 10))
                Else
                    ' A point tied to a vertical line keeps only its X, with Y set to 0, and uses
                    ' BefestigungsBreite as its width.
                    m_Rafterpoints.Add(New RafterPoint(New PointF(CSng(RafterpointXMLDaten.ListeEckpunkteVonLinksUnten_m(0).X * 100), 0), Me.ScaleFactor, Me, RafterpointXMLDaten.IdVertikal, CInt(Me.BefestigungsBreite)))
                End If

            Else

                ' A point tied to a horizontal line keeps only its flipped Y, with X set to 0.
                m_Rafterpoints.Add(New RafterPoint(New PointF(0, Me.Origin_cm.Y - CSng(RafterpointXMLDaten.ListeEckpunkteVonLinksUnten_m(0).Y * 100)), Me.ScaleFactor, Me, RafterpointXMLDaten.IdHorizontal, CInt(Me.BefestigungsBreite)))

            End If
            Me.m_Rafterpoints(Me.m_Rafterpoints.Count - 1).SetiId(tmpId)
            Me.m_Rafterpoints(Me.m_Rafterpoints.Count - 1).SetIsSelected(tmpSelected)
            Me.m_Rafterpoints(Me.m_Rafterpoints.Count - 1).modulFeldId = RafterpointXMLDaten.ModulFeldID

        Next

    End Sub

    Public Sub LeseBuegelEin(p_DatenDachzeichnung As Data.Dachzeichnung)
        Dim i As Integer

        Me.ListeBuegel = New List(Of Buegel)
        For Each BuegelXMLDaten As Data.Buegel In p_DatenDachzeichnung.Buegel
            i = BuegelXMLDaten.GetiId
            ' Uses the first stored corner, converted from metres to centimetres with Y flipped,
            ' plus the stored direction and type.
            Me.ListeBuegel.Add(New Buegel(New PointF(CSng(BuegelXMLDaten.ListeEckpunkteVonLinksUnten_m(0).X * 100), Me.Origin_cm.Y - CSng(BuegelXMLDaten.ListeEckpunkteVonLinksUnten_m(0).Y * 100)), Me.ScaleFactor, Me, BuegelXMLDaten.Richtung, BuegelXMLDaten.Type))
            Me.ListeBuegel(Me.ListeBuegel.Count - 1).SetiId(i)
        Next

    End Sub

    Public Sub LeseVerblechungEin(p_DatenDachzeichnung As Data.Dachzeichnung)
        Dim i As Integer

        ListeVerblechungen = New List(Of Verblechung)
        For Each VerblechungXMLDaten As Data.Verblechung In p_DatenDachzeichnung.Verblechung
            i = VerblechungXMLDaten.GetiId
            ' Same conversion as for Buegel; width factor, length factor and module ids are passed
            ' through unchanged.
            Me.ListeVerblechungen.Add(New Verblechung(New PointF(CSng(VerblechungXMLDaten.ListeEckpunkteVonLinksUnten_m(0).X * 100), Me.Origin_cm.Y - CSng(VerblechungXMLDaten.ListeEckpunkteVonLinksUnten_m(0).Y * 100)), Me.ScaleFactor, Me, VerblechungXMLDaten.breitenfaktor, VerblechungXMLDaten.laengenfaktor, VerblechungXMLDaten.ModulIDs))
            Me.ListeVerblechungen(Me.ListeVerblechungen.Count - 1).SetiId(i)
        Next

    End Sub

    Public Sub LeseAnschlussDosenEin(p_DatenDachzeichnung As Data.Dachzeichnung)
        Dim modIds As List(Of Integer)
        Dim projektionPfad As Drawing2D.GraphicsPath
        Dim projektionRechteck As Rectangle
        Dim maxWidth As Decimal
        Dim istModulPassendPositioniert As Boolean
        Dim dummyDose As AnschlussDosePVModul
        Dim toleranz As Integer = 20
        Dim gefunden As Boolean ' Modul zu passender Dose


        ' Boxes are read only when both the module list and the box list are non-empty; otherwise
        ' the list is just emptied.
        If p_DatenDachzeichnung.ListePVModule IsNot Nothing AndAlso p_DatenDachzeichnung.ListePVModule.Count > 0 AndAlso p_DatenDachzeichnung.ListeAnschlussDosenPVModul IsNot Nothing AndAlso p_DatenDachzeichnung.ListeAnschlussDosenPVModul.Count > 0 Then

            listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
            modIds = New List(Of Integer)
            projektionPfad = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            For Each DosenDaten As Data.AnschlussDosePVModul In p_DatenDachzeichnung.ListeAnschlussDosenPVModul
                maxWidth = CDec(Me.scaleFactor / parentRoof.ScaleFactor)

                ' A box taller than it is wide is passed as the portrait flag.
                If DosenDaten.Size.Height > DosenDaten.Size.Width Then
                    istModulPassendPositioniert = True
                Else
                    istModulPassendPositioniert = False
                End If

                ' Converts to the box's own units: metres times 1000, origin cm times 10. Example:
                ' Origin_cm.X = 30 and Location_m.X = 2.5 give 300 + 2500 = 2800. The stored
                ' location is the lower edge, so the rounded height is subtracted to reach the top
                ' in the flipped Y.
                dummyDose = New AnschlussDosePVModul(New PointF(((Origin_cm.X * 10) + (DosenDaten.Location_m.X * 1000)), CSng(Origin_cm.Y * 10 - DosenDaten.Location_m.Y * 1000 - Math.Round(DosenDaten.Size.Height))), CSng(maxWidth), Me, New SizeF(CSng(Math.Round(DosenDaten.Size.Width)), CSng(Math.Round(DosenDaten.Size.Height))), istModulPassendPositioniert)

                dummyDose.SetiId((DosenDaten.GetiId))

                gefunden = False
                ' The first module is taken whose projection edges all lie within toleranz (20) of
                ' its own edges. Top is compared with GetY2 and Bottom with GetY. Modules already
                ' listed in modIds are skipped, so each module gets at most one box.
                For Each pv As PVModul In ListePVModule

                    projektionRechteck = GetProjektionRechteck(dummyDose, pv, CSng(maxWidth))

                    If Math.Abs(projektionRechteck.Left - pv.GetX) <= toleranz Then
                        If Math.Abs(projektionRechteck.Right - pv.GetX2) <= toleranz Then
                            If Math.Abs(projektionRechteck.Top - pv.GetY2) <= toleranz Then
                                If Math.Abs(projektionRechteck.Bottom - pv.GetY) <= toleranz Then
                                    If modIds.Contains(pv.GetiId) = False Then
                                        pv.SetAnschlussDoseId(DosenDaten.GetiId)
                                        modIds.Add(pv.GetiId)
                                        gefunden = True
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next

                dummyDose.DosenTyp = DosenDaten.DosenTyp
                dummyDose.Polaritaet = DosenDaten.Polaritaet

                ' A matched box is kept only if its path does not intersect the paths of boxes
                ' accepted so far. projektionPfad accumulates those accepted paths.
                If Not pfadeUeberschneidenSich(Me.Dachflaeche, projektionPfad, dummyDose.Pfad, False) Then
                    If gefunden Then
                        listeAnschlussDosenPVModul.Add(dummyDose)
                        projektionPfad.AddPath(dummyDose.Pfad, False)
                    End If
                End If

            Next
            projektionPfad.Dispose()

            ' All or nothing: unless every module ended up with a kept box, the whole box list is
            ' discarded.
            If listeAnschlussDosenPVModul.Count <> ListePVModule.Count Then
                listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
            End If
        Else
            listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)

        End If
    End Sub

    ''' <summary>
    ''' Builds cables from their stored millimetre paths and skips repeated cable ids and cables
    ''' whose path comes out empty.
    ''' </summary>
    Public Sub LeseKabelZwischenAnschlussDosenEin(p_DatenDachzeichnung As Data.Dachzeichnung)
        Dim dummyList As List(Of Kabel)
        Dim dummyModIds As List(Of Integer)

        If p_DatenDachzeichnung.ListeKabelZwischenAnschlussDosenPVModul IsNot Nothing Then
            Dim counter As Integer = 0
            If p_DatenDachzeichnung.ListeKabelZwischenAnschlussDosenPVModul.Count > 0 Then

                dummyModIds = New List(Of Integer)
                dummyList = New List(Of Kabel)
                ' This panel's list is reset here, but the filtered result is assigned at the end
                ' to parentRoof.RoofElemente1.
                listeKabel = New List(Of Kabel)

                For Each _kabeldaten As Data.Kabel In p_DatenDachzeichnung.ListeKabelZwischenAnschlussDosenPVModul

                    Dim neuesKabel As New Kabel(_kabeldaten.GetiId, _kabeldaten.listeVerlaufKabel_mm, Me, _kabeldaten.KabelTyp, _kabeldaten.GestecktVon)

                    ' Both axes use the same scale ratio as the other elements, together with this
                    ' panel's repeat width and height in centimetres.
                    neuesKabel.SetDrawScale(Me.scaleFactor / Me.parentRoof.ScaleFactor,
                                       Me.scaleFactor / Me.parentRoof.ScaleFactor,
                                       Me.cm_breite_wiederholung,
                                       Me.cm_hoehe_wiederholung)

                    ' Despite its name, dummyModIds holds cable ids; the first cable with a given
                    ' id is kept and later ones are dropped.
                    If dummyModIds.Contains(_kabeldaten.GetiId) = False Then
                        If neuesKabel.listeVerlaufKabel.Count > 0 Then
                            dummyList.Add(neuesKabel)
                            dummyModIds.Add(_kabeldaten.GetiId)
                        End If
                    End If


                Next


                CType(parentRoof.RoofElemente1, RoofElemente).listeKabel = dummyList

            Else

                listeKabel = New List(Of Kabel)

            End If

        Else

            ' A missing cable list is treated like an empty one.
            listeKabel = New List(Of Kabel)

        End If
    End Sub
End Class
