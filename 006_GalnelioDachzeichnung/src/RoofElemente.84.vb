Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Felder"

#End Region

#Region "Methoden aus Module_Sperrverkabelung_Verbinden"

    ''' <summary>
    ''' Every variant builds points from the first module's minus point to the second module's plus
    ''' point. It adds the cable to listeKabel and then registers the same guid with both boxes. The
    ''' guid comes from the constructed cable, so registration must follow construction.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolAlsGeradeLinieErzeugen(
         ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul,
         ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul,
         ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        'Nachdem die Sperrverkabelung(Anlegeart) geprüft wurde wird jetzt
        'das Kabel angelegt mit Einstellung nach der Anlegeart
        '
        'Anschlusspunkte der Kabelführung festlegen (Anschlusspunkte bilden die Länge und Form des Kabels)
        Dim listePoint_PVModulVerbindung As New List(Of PointF)

        'Minuspunkt des ersten Moduls....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul1.Loetpunkt_Minus1)

        'Pluspunkt des zweiten Moduls....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul2.Loetpunkt_Plus1)

        'Kabel anlegen
        Dim myKabel As New Controls.Kabel(Me.getNextIDKabel(), listePoint_PVModulVerbindung, Me, New Decimal(Me.Width / 2.0F + Me.Left),
                                          New Decimal(Me.Width / 2.0F + Me.Top), New Decimal(m_ScaleFactor / parentRoof.ScaleFactor),
                                          p_AnlegeArtDesKabels, enumFormDesKabels.Linie)

        'Kabel in die Kabelliste aufnehmen
        Me.listeKabel.Add(myKabel)

        'Kabel an den Modulminuspol anschliessen
        Call p_AnschlussDoseModul1.LoetpunktAnschliessen_Minus1(myKabel.guid)

        'Kabel an den Modulpluspol anschliessen
        Call p_AnschlussDoseModul2.LoetpunktAnschliessen_Plus1(myKabel.guid)

    End Sub

    ''' <summary>
    ''' Bends the cable over the top. The horizontal run sits at intY, which is the first module's
    ''' minus Y minus its plus-tab height minus three quarters of BorderWidth. For example, Y 100,
    ''' tab height 20 and BorderWidth 8 give 100 - 20 - 6 = 74. The run lies above the plus point
    ''' only while that point's Y is greater than intY.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenObenrumErzeugen(
         ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul,
         ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul,
         ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        'Linienverlauf um das jeweilige Modul legen....um das oberste Modul rum...
        Dim intY As Decimal = p_AnschlussDoseModul1.Loetpunkt_Minus1.Y - p_AnschlussDoseModul1.Loetlasche_Plus.Height - Me.BorderWidth * 0.75

        'Anschlusspunkte der Kabelführung festlegen (Anschlusspunkte bilden die Länge und Form des Kabels)
        Dim listePoint_PVModulVerbindung As New List(Of PointF)

        'Minuspunkt des ersten Moduls....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul1.Loetpunkt_Minus1)

        'Kabelführung......
        listePoint_PVModulVerbindung.Add(New PointF(CSng(p_AnschlussDoseModul1.Loetpunkt_Minus1.X + Me.BorderWidth), p_AnschlussDoseModul1.Loetpunkt_Minus1.Y))
        ' Rise at BorderWidth to the right of the minus point, up or down to the bend height.
        listePoint_PVModulVerbindung.Add(New PointF(CSng(p_AnschlussDoseModul1.Loetpunkt_Minus1.X + Me.BorderWidth), CSng(intY)))
        listePoint_PVModulVerbindung.Add(New PointF(CSng(p_AnschlussDoseModul2.Loetpunkt_Plus1.X - Me.BorderWidth), CSng(intY)))
        ' Drop from the bend height to the plus point's Y, BorderWidth to the left of the plus
        ' point, before the final segment.
        listePoint_PVModulVerbindung.Add(New PointF(CSng(p_AnschlussDoseModul2.Loetpunkt_Plus1.X - Me.BorderWidth), p_AnschlussDoseModul2.Loetpunkt_Plus1.Y))

        'Pluspunkt des zweiten Moduls.....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul2.Loetpunkt_Plus1)

        'Kabel anlegen
        Dim myKabel As New Controls.Kabel(Me.getNextIDKabel(), listePoint_PVModulVerbindung, Me,
                                          New Decimal(Me.Width / 2.0F + Me.Left),
                                          New Decimal(Me.Width / 2.0F + Me.Top),
                                          New Decimal(m_ScaleFactor / parentRoof.ScaleFactor),
                                          p_AnlegeArtDesKabels, enumFormDesKabels.BogenNachOben)

        'Kabel in die Kabelliste aufnehmen
        Me.listeKabel.Add(myKabel)

        'Kabel an den Modulminuspol anschliessen
        Call p_AnschlussDoseModul1.LoetpunktAnschliessen_Minus1(myKabel.guid)

        'Kabel an den Modulpluspol anschliessen
        Call p_AnschlussDoseModul2.LoetpunktAnschliessen_Plus1(myKabel.guid)

    End Sub

    ''' <summary>
    ''' Forms a U below both poles. Each pole gets a point BorderWidth lower at the same X, so the
    ''' ends run vertically and the bottom leg joins the two offset points.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenUntenrumErzeugen(
         ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul,
         ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul,
         ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        'Anschlusspunkte der Kabelführung festlegen (Anschlusspunkte bilden die Länge und Form des Kabels)
        Dim listePoint_PVModulVerbindung As New List(Of PointF)

        'Minuspunkt des ersten Moduls.....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul1.Loetpunkt_Minus1)

        'Kabelführung unterhalb des Minuspunkts.....
        listePoint_PVModulVerbindung.Add(New PointF(p_AnschlussDoseModul1.Loetpunkt_Minus1.X,
                                        CSng(p_AnschlussDoseModul1.Loetpunkt_Minus1.Y + Me.BorderWidth)))

        'Kabelführung unterhalb des Pluspunkts.....
        listePoint_PVModulVerbindung.Add(New PointF(p_AnschlussDoseModul2.Loetpunkt_Plus1.X,
                                        CSng(p_AnschlussDoseModul2.Loetpunkt_Plus1.Y + Me.BorderWidth)))

        'Pluspunkt des zweiten Moduls.....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul2.Loetpunkt_Plus1)

        'Kabel anlegen
        Dim myKabel As New Controls.Kabel(Me.getNextIDKabel(), listePoint_PVModulVerbindung, Me,
                                          New Decimal(Me.Width / 2.0F + Me.Left),
                                          New Decimal(Me.Width / 2.0F + Me.Top),
                                          New Decimal(m_ScaleFactor / parentRoof.ScaleFactor),
                                          p_AnlegeArtDesKabels, enumFormDesKabels.BogenNachUnten)

        'Kabel in die Kabelliste aufnehmen
        Me.listeKabel.Add(myKabel)

        'Kabel an den Modulminuspol anschliessen
        Call p_AnschlussDoseModul1.LoetpunktAnschliessen_Minus1(myKabel.guid)

        'Kabel an den Modulpluspol anschliessen
        Call p_AnschlussDoseModul2.LoetpunktAnschliessen_Plus1(myKabel.guid)

    End Sub

    ''' <summary>
    ''' The cable leaves downward from the minus point, runs right past the module and enters the
    ''' plus point from above.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenRechtsrumErzeugen(
         ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul,
         ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul,
         ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        'Anschlusspunkte der Kabelführung festlegen (Anschlusspunkte bilden die Länge und Form des Kabels)
        Dim listePoint_PVModulVerbindung As New List(Of PointF)

        'Minuspunkt des ersten Moduls....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul1.Loetpunkt_Minus1)

        'Führung des Kabels über den Rand des Moduls hinaus
        listePoint_PVModulVerbindung.Add(New PointF(p_AnschlussDoseModul1.Loetpunkt_Minus1.X,
                                        CSng(p_AnschlussDoseModul1.Loetpunkt_Minus1.Y + Me.BorderWidth)))
        ' The cable turns right past the module edge by the solder-tab width plus BorderWidth. For
        ' example, minus (50, 200), BorderWidth 8 and tab width 10 give (68, 208).
        listePoint_PVModulVerbindung.Add(New PointF(p_AnschlussDoseModul1.Loetpunkt_Minus1.X + p_AnschlussDoseModul1.Loetlasche_Plus.Width + CSng(Me.BorderWidth),
                                        CSng(p_AnschlussDoseModul1.Loetpunkt_Minus1.Y + Me.BorderWidth)))
        ' The return leg uses the plus point's X plus the same solder-tab width and border offset
        ' as the outward leg, so both vertical runs of the loop share one distance from their
        ' poles. It runs at plus Y minus BorderWidth, so the cable enters the plus point from
        ' above.
        listePoint_PVModulVerbindung.Add(New PointF(p_AnschlussDoseModul2.Loetpunkt_Plus1.X + p_AnschlussDoseModul1.Loetlasche_Plus.Width + CSng(Me.BorderWidth),
                                        CSng(p_AnschlussDoseModul2.Loetpunkt_Plus1.Y - Me.BorderWidth)))
        listePoint_PVModulVerbindung.Add(New PointF(p_AnschlussDoseModul2.Loetpunkt_Plus1.X,
                                        CSng(p_AnschlussDoseModul2.Loetpunkt_Plus1.Y - Me.BorderWidth)))

        'Pluspunkt des zweiten Moduls....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul2.Loetpunkt_Plus1)

        'Kabel anlegen
        Dim myKabel As New Controls.Kabel(Me.getNextIDKabel(), listePoint_PVModulVerbindung, Me,
                                          New Decimal(Me.Width / 2.0F + Me.Left),
                                          New Decimal(Me.Width / 2.0F + Me.Top),
                                          New Decimal(m_ScaleFactor / parentRoof.ScaleFactor),
                                          p_AnlegeArtDesKabels, enumFormDesKabels.BogenUntenNachObenRechts)

        'Kabel in die Kabelliste aufnehmen
        Me.listeKabel.Add(myKabel)

        'Kabel an den Modulminuspol anschliessen
        Call p_AnschlussDoseModul1.LoetpunktAnschliessen_Minus1(myKabel.guid)

        'Kabel an den Modulpluspol anschliessen
        Call p_AnschlussDoseModul2.LoetpunktAnschliessen_Plus1(myKabel.guid)

    End Sub

    ''' <summary>
    ''' Takes the cable out to the left of the minus point by BorderWidth, then to the height of the
    ''' plus point, giving three segments.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenLinksrumErzeugen(
         ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul,
         ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul,
         ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        'Anschlusspunkte der Kabelführung festlegen (Anschlusspunkte bilden die Länge und Form des Kabels)
        Dim listePoint_PVModulVerbindung As New List(Of PointF)
        Dim Kabel As Controls.Kabel
        '
        'Minuspunkt des ersten Moduls....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul1.Loetpunkt_Minus1)

        'Führung des Kabels links am Modul vorbei
        listePoint_PVModulVerbindung.Add(New PointF(CSng(p_AnschlussDoseModul1.Loetpunkt_Minus1.X - Me.BorderWidth),
                                        p_AnschlussDoseModul1.Loetpunkt_Minus1.Y))
        ' The corner keeps the left offset and takes the plus point's Y, so the last segment runs
        ' horizontally into the plus point.
        listePoint_PVModulVerbindung.Add(New PointF(CSng(p_AnschlussDoseModul1.Loetpunkt_Minus1.X - Me.BorderWidth),
                                        p_AnschlussDoseModul2.Loetpunkt_Plus1.Y))

        'Pluspunkt des zweiten Moduls....
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul2.Loetpunkt_Plus1)

        'Kabel anlegen
        Kabel = New Controls.Kabel(Me.getNextIDKabel(), listePoint_PVModulVerbindung, Me,
                                   New Decimal(Me.Width / 2.0F + Me.Left),
                                   New Decimal(Me.Width / 2.0F + Me.Top),
                                   New Decimal(m_ScaleFactor / parentRoof.ScaleFactor),
                                   p_AnlegeArtDesKabels, enumFormDesKabels.BogenUntenNachObenLinks)

        'Kabel in die Kabelliste aufnehmen
        Me.listeKabel.Add(Kabel)

        'Kabel an den Modulminuspol anschliessen
        Call p_AnschlussDoseModul1.LoetpunktAnschliessen_Minus1(Kabel.guid)

        'Kabel an den Modulpluspol anschliessen
        Call p_AnschlussDoseModul2.LoetpunktAnschliessen_Plus1(Kabel.guid)

    End Sub

    Private Sub VerbindungZwischenMinusUndPlusPolAlsSenkrechteLinieErzeugen(
         ByVal p_AnschlussDoseModul1 As Controls.AnschlussDosePVModul,
         ByVal p_AnschlussDoseModul2 As Controls.AnschlussDosePVModul,
         ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        'Nachdem die Sperrverkabelung(Anlegeart) geprüft wurde wird jetzt
        'das Kabel angelegt mit Einstellung nach der Anlegeart

        'Anschlusspunkte der Kabelführung festlegen (Anschlusspunkte bilden die Länge und Form des Kabels)
        Dim listePoint_PVModulVerbindung As New List(Of PointF)

        ' Same two-point list and the same Linie form as the straight variant. Whether the cable
        ' is vertical depends only on where the two poles lie.
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul1.Loetpunkt_Minus1)
        ' The plus point must stay last, because the point order runs from minus to plus as in
        ' every other variant.
        listePoint_PVModulVerbindung.Add(p_AnschlussDoseModul2.Loetpunkt_Plus1)

        'Kabel anlegen
        Dim myKabel As New Controls.Kabel(Me.getNextIDKabel(), listePoint_PVModulVerbindung, Me,
                                          New Decimal(Me.Width / 2.0F + Me.Left),
                                          New Decimal(Me.Width / 2.0F + Me.Top),
                                          New Decimal(m_ScaleFactor / parentRoof.ScaleFactor),
                                          p_AnlegeArtDesKabels, enumFormDesKabels.Linie)

        'Kabel in die Kabelliste aufnehmen
        Me.listeKabel.Add(myKabel)

        'Kabel an den Modulminuspol anschliessen
        Call p_AnschlussDoseModul1.LoetpunktAnschliessen_Minus1(myKabel.guid)

        'Kabel an den Modulpluspol anschliessen
        Call p_AnschlussDoseModul2.LoetpunktAnschliessen_Plus1(myKabel.guid)

    End Sub

#End Region

End Class
