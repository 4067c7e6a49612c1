' Builds cable polylines that join the minus pole of one PV-module junction box to the plus pole
' of another on this roof panel. One method handles a vertical layout and one a left-to-right
' horizontal layout. Each method measures the gap between the two boxes' midpoints along its
' layout axis and uses a third of it as the bend offset. It then picks a point sequence from where
' the boxes sit relative to each other and, for the horizontal layout, from
' IstDirekteVerbindungMoeglich. The points, this panel's origin and scale, and a shape value go
' into a new Kabel that gets its ID from getNextIDKabel; the cable is added to listeKabel and its
' ID is written back to both boxes.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.enumExtensionmethods
Imports Galnelio.Dachzeichnung.Controls.Kabel
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage




    ''' <summary>
    ''' Routes the cable along the vertical axis, with the bend a third of the vertical midpoint gap
    ''' away from the minus pole. p_istBogenUnten is ByRef and tells the caller which branch ran: it
    ''' is False when module 1's midpoint Y is greater than or equal to module 2's, and True
    ''' otherwise.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolErzeugenSenkrechteDarstellung(
                                                        ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul,
                                                        ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul,
                                                        ByRef p_istBogenUnten As Boolean,
                                                        ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        Dim neuesKabel As Kabel
        Dim PointsPlusPol As List(Of PointF)

        Dim art As enumFormDesKabels

        Dim d_differenz As Decimal
        Dim mitte As Decimal


        PointsPlusPol = New List(Of PointF)

        ' Only the Y gap counts here, so the X distance has no effect on the bend height. Example:
        ' midpoint Y values 300 and 150 give a gap of 150 and a mitte of 50.
        d_differenz = Math.Abs(p_AnschlussDoseModul1.getMittelpunkt().Y - p_AnschlussDoseModul2.getMittelpunkt().Y)
        mitte = d_differenz / 3

        ' Equal Y values fall into this branch with a mitte of 0, so the cross run stays on the
        ' minus pole's Y.
        If p_AnschlussDoseModul1.getMittelpunkt().Y >= p_AnschlussDoseModul2.getMittelpunkt().Y Then

            ' The path goes out KabelAbstand_cm in +X, then to mitte less than the minus pole's Y,
            ' across to the plus pole's X, and straight to the plus pole. In the example, the
            ' cross run lies at the minus pole's Y minus 50.
            PointsPlusPol.Add(p_AnschlussDoseModul1.getMinusPolPunkt())
            PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + KabelAbstand_cm),
                                         p_AnschlussDoseModul1.getMinusPolPunkt().Y))
            PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + KabelAbstand_cm),
                                         CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - mitte)))
            PointsPlusPol.Add(New PointF(p_AnschlussDoseModul2.getPlusPolPunkt().X,
                                         CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - mitte)))
            PointsPlusPol.Add(p_AnschlussDoseModul2.getPlusPolPunkt())

            p_istBogenUnten = False
            art = enumFormDesKabels.BogenUntenNachObenRechts

        Else

            ' The path goes to mitte more than the minus pole's Y, across to KabelAbstand_cm short
            ' of the plus pole's X, along that column to the plus pole's Y, and then in to the
            ' plus pole.
            PointsPlusPol.Add(p_AnschlussDoseModul1.getMinusPolPunkt())
            PointsPlusPol.Add(New PointF(p_AnschlussDoseModul1.getMinusPolPunkt().X,
                                         CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y + mitte)))
            PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul2.getPlusPolPunkt().X - KabelAbstand_cm),
                                         CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y + mitte)))
            PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul2.getPlusPolPunkt().X - KabelAbstand_cm),
                                         p_AnschlussDoseModul2.getPlusPolPunkt().Y))
            PointsPlusPol.Add(p_AnschlussDoseModul2.getPlusPolPunkt())

            p_istBogenUnten = True
            art = enumFormDesKabels.BogenObenNachUntenLinks

        End If

        ' The offset is half the cable width plus the drawing origin. The scale is this
        ' panel's factor divided by parentRoof.ScaleFactor.
        neuesKabel = New Kabel(Me.getNextIDKabel(),
                               PointsPlusPol,
                               Me,
                               CDec(KabelBreite / 2.0F + NullpunktX),
                               CDec(KabelBreite / 2.0F + NullpunktY),
                               CDec(m_ScaleFactor / parentRoof.ScaleFactor),
                               p_AnlegeArtDesKabels,
                               art)

        ' Adding the cable to listeKabel keeps it with this panel, and the two box fields set next
        ' link each box to it by ID.
        listeKabel.Add(neuesKabel)

        ' The ID is read back from the constructed cable, so these assignments must follow the
        ' constructor. Only module 1's minus side and module 2's plus side are touched.
        p_AnschlussDoseModul1.KabelIdMinusPol = neuesKabel.KabelId
        p_AnschlussDoseModul2.KabelIdPlusPol = neuesKabel.KabelId
    End Sub


    ''' <summary>
    ''' This is the horizontal counterpart: the bend offset is a third of the X gap between
    ''' midpoints. In each direction, IstDirekteVerbindungMoeglich chooses between a short route and
    ''' a detour, and no bend flag is handed back to the caller.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolErzeugenWaagrechteDarstellungBeiVonLinksNachRechts(
        ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul,
            ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul,
        ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        Dim neuesKabel As Kabel
        Dim PointsPlusPol As List(Of PointF)

        Dim d_differenz As Decimal
        Dim mitte As Decimal
        Dim art As enumFormDesKabels


        PointsPlusPol = New List(Of PointF)

        ' Example: midpoint X values 100 and 400 give a gap of 300 and a mitte of 100.
        d_differenz = Math.Abs(p_AnschlussDoseModul1.getMittelpunkt().X - p_AnschlussDoseModul2.getMittelpunkt().X)
        mitte = d_differenz / 3

        ' The test is strictly greater, so equal X values go to the Else part with a mitte of 0.
        If p_AnschlussDoseModul1.getMittelpunkt().X > p_AnschlussDoseModul2.getMittelpunkt().X Then

            If IstDirekteVerbindungMoeglich(p_AnschlussDoseModul1, p_AnschlussDoseModul2) Then

                ' When module 1 lies at the larger X, the direct route goes mitte toward smaller X
                ' and twice KabelAbstand_cm toward smaller Y. It then runs across to the plus
                ' pole's X and ends at the plus pole.
                PointsPlusPol.Add(p_AnschlussDoseModul1.getMinusPolPunkt())
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X - mitte),
                                             p_AnschlussDoseModul1.getMinusPolPunkt().Y))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X - mitte),
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - KabelAbstand_cm * 2)))
                PointsPlusPol.Add(New PointF(p_AnschlussDoseModul2.getPlusPolPunkt().X,
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - KabelAbstand_cm * 2)))
                PointsPlusPol.Add(p_AnschlussDoseModul2.getPlusPolPunkt())

                art = enumFormDesKabels.BogenObenNachUntenRechts

            Else

                ' The detour goes KabelAbstand_cm toward larger Y and three times KabelAbstand_cm
                ' toward larger X. It then goes to three times KabelAbstand_cm less than the minus
                ' pole's Y and across to KabelAbstand_cm short of module 2's minus pole X. From
                ' there it follows that column to the plus pole's Y. Both sub-branches here use
                ' the same shape value.
                PointsPlusPol.Add(p_AnschlussDoseModul1.getMinusPolPunkt())
                PointsPlusPol.Add(New PointF(p_AnschlussDoseModul1.getMinusPolPunkt().X,
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y + KabelAbstand_cm)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + KabelAbstand_cm * 3),
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y + KabelAbstand_cm)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + KabelAbstand_cm * 3),
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - KabelAbstand_cm * 3)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul2.getMinusPolPunkt().X - KabelAbstand_cm),
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - KabelAbstand_cm * 3)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul2.getMinusPolPunkt().X - KabelAbstand_cm),
                                             p_AnschlussDoseModul2.getPlusPolPunkt().Y))
                PointsPlusPol.Add(p_AnschlussDoseModul2.getPlusPolPunkt())

                art = enumFormDesKabels.BogenObenNachUntenRechts

            End If

        Else

            If IstDirekteVerbindungMoeglich(p_AnschlussDoseModul1, p_AnschlussDoseModul2) Then

                ' When module 1 is at a smaller or equal X, the direct route steps KabelAbstand_cm
                ' toward smaller X and three times KabelAbstand_cm toward smaller Y. It then runs
                ' to the minus pole's X plus mitte and follows that column to the plus pole's Y.
                ' In the example, that column is 100 past the minus pole's X.
                PointsPlusPol.Add(p_AnschlussDoseModul1.getMinusPolPunkt())
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X - KabelAbstand_cm),
                                             p_AnschlussDoseModul1.getMinusPolPunkt().Y))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X - KabelAbstand_cm),
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - KabelAbstand_cm * 3)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + mitte),
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y - KabelAbstand_cm * 3)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + mitte),
                                             p_AnschlussDoseModul2.getPlusPolPunkt().Y))
                PointsPlusPol.Add(p_AnschlussDoseModul2.getPlusPolPunkt())

                art = enumFormDesKabels.BogenObenNachUntenLinks

            Else

                ' The non-direct route goes KabelAbstand_cm toward larger Y instead, then mitte
                ' toward larger X, then along that column to the plus pole's Y. In the example,
                ' this is the minus pole's X plus 100.
                PointsPlusPol.Add(p_AnschlussDoseModul1.getMinusPolPunkt())
                PointsPlusPol.Add(New PointF(p_AnschlussDoseModul1.getMinusPolPunkt().X,
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y + KabelAbstand_cm)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + mitte),
                                             CSng(p_AnschlussDoseModul1.getMinusPolPunkt().Y + KabelAbstand_cm)))
                PointsPlusPol.Add(New PointF(CSng(p_AnschlussDoseModul1.getMinusPolPunkt().X + mitte),
                                             p_AnschlussDoseModul2.getPlusPolPunkt().Y))
                PointsPlusPol.Add(p_AnschlussDoseModul2.getPlusPolPunkt())

                art = enumFormDesKabels.BogenObenNachUntenLinks

            End If

        End If

        ' The offset and scale arguments match those in the vertical method, so both layouts hand
        ' Kabel the same origin and scale values.
        neuesKabel = New Kabel(Me.getNextIDKabel(),
                               PointsPlusPol,
                               Me,
                               CDec(KabelBreite / 2.0F + NullpunktX),
                               CDec(KabelBreite / 2.0F + NullpunktY),
                               CDec(m_ScaleFactor / parentRoof.ScaleFactor),
                               p_AnlegeArtDesKabels,
                               art)

        listeKabel.Add(neuesKabel)

        ' As in the vertical method, the IDs are set only after the cable exists and has been
        ' added to listeKabel.
        p_AnschlussDoseModul1.KabelIdMinusPol = neuesKabel.KabelId
        p_AnschlussDoseModul2.KabelIdPlusPol = neuesKabel.KabelId
    End Sub
End Class
