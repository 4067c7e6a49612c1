' Maps the eleven picture boxes placed by the designer onto the stage fields picStufe0 to
' picStufe5 and the cable fields picStufe01 to picStufe45, then exposes many read-only aliases so
' that the row and the wiring row can reach the same few boxes and header labels under their own
' names. Every alias getter returns the field as it stands at the moment of the call, so
' verbindeStufenbilder has to run before any alias is read or used for drawing. Because several
' names point to one box, a change made through one name shows up under every other name for that
' box. erzeugeBeschriftungen only creates the label objects the wiring row writes into.
Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem

    ' Die Zeile zeigt eine Verschaltung als Kette von Stufen, von links nach rechts: Wechselrichter
    ' (Stufe 0), DC-Freischalter (1), erster Modulverteiler (2), zweiter Modulverteiler (3),
    ' Y-Stecker (4), PV-Generator (5), dazwischen die Leitungen (01, 12, 23, 34, 45). Der Designer
    ' legt die elf Bilder in dieser Reihenfolge an (pbBorList, pbSpalte1 bis pbSpalte10).

    ''' <summary>Die Bilder des Designers werden die Bilder der Stufen.</summary>
    Private Sub verbindeStufenbilder()
        ' The designer boxes alternate between component and cable: pbSpalte(2k) becomes stage k
        ' and pbSpalte(2k-1) becomes the cable from stage k-1 to k. For example, pbSpalte4 becomes
        ' stage 2 (first module distributor) and pbSpalte5 becomes cable 23.
        picStufe0 = pbBorList
        picStufe01 = pbSpalte1
        picStufe1 = pbSpalte2
        picStufe12 = pbSpalte3
        picStufe2 = pbSpalte4
        picStufe23 = pbSpalte5
        picStufe3 = pbSpalte6
        picStufe34 = pbSpalte7
        picStufe4 = pbSpalte8
        picStufe45 = pbSpalte9
        picStufe5 = pbSpalte10
    End Sub

    ' Die Beschriftungen der Zeile (UserAuslegungItem.2.vb), an die die Verkabelungszeile ihre
    ' Klicks hängt und in die setTitle schreibt: kein Designer legt sie an, so warf jede
    ' Darstellung der Verkabelungszeile (NullReference) und die Seite Verkabelung blieb leer.
    Private Sub erzeugeBeschriftungen()
        ' Each call creates fresh objects. Handlers attached with AddHandler to earlier labels do
        ' not carry over, so any hooking up has to follow this call. Nothing here sizes these
        ' labels or adds them to Controls. labKombinationNummer and labWR are plain Label, and the
        ' rest are LabelLanguage.
        labKombination = New Galnelio.Controls.LabelLanguage
        labKombinationNummer = New Galnelio.Controls.Label
        labPVModuleInfo = New Galnelio.Controls.LabelLanguage
        labWRInfo = New Galnelio.Controls.LabelLanguage
        labDCFInfo = New Galnelio.Controls.LabelLanguage
        labMV1Info = New Galnelio.Controls.LabelLanguage
        labMV2Info = New Galnelio.Controls.LabelLanguage
        labYSteckerInfo = New Galnelio.Controls.LabelLanguage
        labWR = New Galnelio.Controls.Label
    End Sub

    ' Die Namen, unter denen die Teile der Zeile und der Verkabelungszeile die Bilder der Stufen
    ' lesen.
    Protected ReadOnly Property pbZeichnung As Galnelio.Controls.PictureBox
        Get
            ' pbZeichnung, picWR, picWechselrichter and pnlWechselrichter all return the inverter
            ' box of stage 0, so an image or handler set through one of them is seen through all
            ' four.
            Return picStufe0
        End Get
    End Property

    Protected ReadOnly Property picWR As Galnelio.Controls.PictureBox
        Get
            Return picStufe0
        End Get
    End Property

    Protected ReadOnly Property picWechselrichter As Galnelio.Controls.PictureBox
        Get
            Return picStufe0
        End Get
    End Property

    Protected ReadOnly Property pnlWechselrichter As Galnelio.Controls.PictureBox
        Get
            Return picStufe0
        End Get
    End Property

    ''' <summary>
    ''' Stage 1 is the DC disconnector box. picDCTrennschalter, PictureBoxStufe1, picKomponente1 and
    ''' pnlDCF all return it.
    ''' </summary>
    Protected ReadOnly Property picDCTrennschalter As Galnelio.Controls.PictureBox
        Get
            Return picStufe1
        End Get
    End Property

    Protected ReadOnly Property picMV1 As Galnelio.Controls.PictureBox
        Get
            Return picStufe2
        End Get
    End Property

    Protected ReadOnly Property picMV2 As Galnelio.Controls.PictureBox
        Get
            Return picStufe3
        End Get
    End Property

    Protected ReadOnly Property picYStecker As Galnelio.Controls.PictureBox
        Get
            Return picStufe4
        End Get
    End Property

    ''' <summary>
    ''' picPV, picPVGenerator, pic_Erzeuger and pnlGenerator all return stage 5, the PV generator
    ''' box at the right end of the row.
    ''' </summary>
    Protected ReadOnly Property picPV As Galnelio.Controls.PictureBox
        Get
            Return picStufe5
        End Get
    End Property

    Protected ReadOnly Property picPVGenerator As Galnelio.Controls.PictureBox
        Get
            Return picStufe5
        End Get
    End Property

    Protected ReadOnly Property pic_Erzeuger As Galnelio.Controls.PictureBox
        Get
            Return picStufe5
        End Get
    End Property

    Protected ReadOnly Property pnlGenerator As Galnelio.Controls.PictureBox
        Get
            Return picStufe5
        End Get
    End Property

    ''' <summary>
    ''' The PictureBoxStufe and pnlStufe names mix cables and components. pnlStufe23 and pnlStufe34
    ''' return cable boxes, while pnlStufe3 returns the second module distributor.
    ''' </summary>
    Protected ReadOnly Property PictureBoxStufe01 As Galnelio.Controls.PictureBox
        Get
            Return picStufe01
        End Get
    End Property

    Protected ReadOnly Property PictureBoxStufe1 As Galnelio.Controls.PictureBox
        Get
            Return picStufe1
        End Get
    End Property

    Protected ReadOnly Property PictureBoxStufe12 As Galnelio.Controls.PictureBox
        Get
            Return picStufe12
        End Get
    End Property

    Protected ReadOnly Property PictureBoxStufe2 As Galnelio.Controls.PictureBox
        Get
            Return picStufe2
        End Get
    End Property

    Protected ReadOnly Property pnlStufe23 As Galnelio.Controls.PictureBox
        Get
            Return picStufe23
        End Get
    End Property

    Protected ReadOnly Property pnlStufe3 As Galnelio.Controls.PictureBox
        Get
            Return picStufe3
        End Get
    End Property

    Protected ReadOnly Property pnlStufe34 As Galnelio.Controls.PictureBox
        Get
            Return picStufe34
        End Get
    End Property

    ' Die Beschriftungen über den Stufen (LblKopf1 bis LblKopf6: Wechselrichter, DC-Freischalter,
    ' Modulverteiler 1 und 2, Y-Stecker, PV-Generator).
    Protected ReadOnly Property lblWR As Galnelio.Controls.LabelLanguage
        Get
            ' The header labels follow the stages from left to right: LblKopf1 is the inverter and
            ' LblKopf6 is the PV generator. lblWR and lblBezeichnungWR are the same label, and
            ' aktualisiereTexte writes the inverter name into it.
            Return LblKopf1
        End Get
    End Property

    Protected ReadOnly Property lblBezeichnungWR As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf1
        End Get
    End Property

    Protected ReadOnly Property lblDCF As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf2
        End Get
    End Property

    Protected ReadOnly Property lblBezeichnungDC As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf2
        End Get
    End Property

    Protected ReadOnly Property lblMV1 As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf3
        End Get
    End Property

    Protected ReadOnly Property lblMV2 As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf4
        End Get
    End Property

    Protected ReadOnly Property lblYStecker As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf5
        End Get
    End Property

    Protected ReadOnly Property lblPV As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf6
        End Get
    End Property

    ''' <summary>
    ''' lblPV, lblModulanzahl and lblGenerator all return LblKopf6. aktualisiereTexte writes the
    ''' module count through lblModulanzahl, which replaces any text set through the other two
    ''' names.
    ''' </summary>
    Protected ReadOnly Property lblModulanzahl As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf6
        End Get
    End Property

    Protected ReadOnly Property lblGenerator As Galnelio.Controls.LabelLanguage
        Get
            Return LblKopf6
        End Get
    End Property

    ' Die Leitungen zwischen den Stufen (Linie01 .. Linie45, picKabel01 .. picKabel45, die
    ' Verkabelungsbilder von Stufe zu Stufe) und die Bauteile 1 bis 3 unter den Namen der Verkabelungszeile.
    Protected ReadOnly Property Linie01 As Galnelio.Controls.PictureBox
        Get
            ' Each of the five cable boxes has three names here: LinieXY, picKabelXY and
            ' picVerkabelung...bis..., each returning the field of cable XY. For example, Linie23,
            ' picKabel23 and picVerkabelungMV1bisMV2 are the same box.
            Return picStufe01
        End Get
    End Property

    Protected ReadOnly Property Linie12 As Galnelio.Controls.PictureBox
        Get
            Return picStufe12
        End Get
    End Property

    Protected ReadOnly Property Linie23 As Galnelio.Controls.PictureBox
        Get
            Return picStufe23
        End Get
    End Property

    Protected ReadOnly Property Linie34 As Galnelio.Controls.PictureBox
        Get
            Return picStufe34
        End Get
    End Property

    Protected ReadOnly Property Linie45 As Galnelio.Controls.PictureBox
        Get
            Return picStufe45
        End Get
    End Property

    Protected ReadOnly Property picKabel01 As Galnelio.Controls.PictureBox
        Get
            Return picStufe01
        End Get
    End Property

    Protected ReadOnly Property picKabel12 As Galnelio.Controls.PictureBox
        Get
            Return picStufe12
        End Get
    End Property

    Protected ReadOnly Property picKabel23 As Galnelio.Controls.PictureBox
        Get
            Return picStufe23
        End Get
    End Property

    Protected ReadOnly Property picKabel34 As Galnelio.Controls.PictureBox
        Get
            Return picStufe34
        End Get
    End Property

    Protected ReadOnly Property picKabel45 As Galnelio.Controls.PictureBox
        Get
            Return picStufe45
        End Get
    End Property

    Protected ReadOnly Property picVerkabelungWRbisDCTrennschalter As Galnelio.Controls.PictureBox
        Get
            Return picStufe01
        End Get
    End Property

    Protected ReadOnly Property picVerkabelungDCTrennschalterbisMV1 As Galnelio.Controls.PictureBox
        Get
            Return picStufe12
        End Get
    End Property

    Protected ReadOnly Property picVerkabelungMV1bisMV2 As Galnelio.Controls.PictureBox
        Get
            Return picStufe23
        End Get
    End Property

    Protected ReadOnly Property picVerkabelungMV2bisYStecker As Galnelio.Controls.PictureBox
        Get
            Return picStufe34
        End Get
    End Property

    Protected ReadOnly Property picVerkabelungYSteckerbisPV As Galnelio.Controls.PictureBox
        Get
            Return picStufe45
        End Get
    End Property

    ''' <summary>
    ''' picKomponente1 to picKomponente3 return stages 1 to 3, the boxes between the inverter and
    ''' the Y-connector, and never the cable boxes.
    ''' </summary>
    Protected ReadOnly Property picKomponente1 As Galnelio.Controls.PictureBox
        Get
            Return picStufe1
        End Get
    End Property

    Protected ReadOnly Property picKomponente2 As Galnelio.Controls.PictureBox
        Get
            Return picStufe2
        End Get
    End Property

    Protected ReadOnly Property picKomponente3 As Galnelio.Controls.PictureBox
        Get
            Return picStufe3
        End Get
    End Property

    Protected ReadOnly Property pnlDCF As Galnelio.Controls.PictureBox
        Get
            Return picStufe1
        End Get
    End Property

    ''' <summary>
    ''' pnlYStecker returns stage 4, the same box as picYStecker and pbVerkabelungYStecker.
    ''' </summary>
    Protected ReadOnly Property pnlYStecker As Galnelio.Controls.PictureBox
        Get
            Return picStufe4
        End Get
    End Property

End Class
End Namespace
