' Prints one info block per roof object and then one per module field, placing as many as fit in
' the printing area. If a block no longer fits, the method stops, and the next call continues from
' there. m_aktuellerBlockIndex is the state shared between calls: the loop reads it as its start
' and the method writes the next unprinted index back. Each block has a headline, the roof outline
' with the object or field drawn in the left half, and label, value and unit rows in the right
' half. The Boolean result tells the caller whether another page is needed.
Imports Galnelio.PVscout.Extension
Imports Galnelio.PVscout.PrintEngine
Imports Galnelio.PVscout.ConstantsPrinting
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Data
Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung


#Region "drucke_InfoBloecke()"

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Function drucke_InfoBloecke(ByVal p_printingArea As RectangleF, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Boolean
        '-------------------------------------------------------------------------------------------------------------
        ' beschreibung     : infobloecke drucken  (dreispaltig untereinander)
        '-------------------------------------------------------------------------------------------------------------
        ' uebergabe     e/a: p_printingArea           Bereich zum drucken
        '               e/a: p_DDZ                    Dachdaten
        ' rueckgabe        : bool                     true:   alle bloecke gedruckt
        '                                             false:  fortsetzung kommt auf neuer seite
        '------------------------------------------------------------------------------------------------------
        Dim rc As RectangleF
        Dim rcWert As RectangleF
        Dim rcEinheit As RectangleF

        Dim aktuellerY As Single
        Dim blockY As Single
        Dim zeilenHoehe As Single
        Dim hoeheTitel As Single
        Dim hoeheInfoblock As Single

        Dim SpaltenAbstand As Integer
        Dim ObjektAbstand As Integer
        Dim BlockAbstand As Integer
        Dim breiteInfoZeile As Integer
        Dim anzahlZeilenInfoblock As Integer

        Dim anzahlDachobjekte As Integer
        Dim anzahlModulfelder As Integer
        Dim anzahlBloecke As Integer
        Dim i As Integer

        Dim text As String
        Dim sizeText As SizeF

        Dim pktdachkontur As PointF()
        Dim brushFeld As Brush
        Dim penFeldRand As Pen
        Dim istModulfeld As Boolean

        Dim pAnt As PointF
        Dim gesamtflaeche As Single
        Dim pfadeModulfeld As GraphicsPath()
        Dim pfadeDachobjekt As GraphicsPath()

        Dim modul As Modulfield
        Dim dacheinfuegung As Dachobjekt

        Dim objGiebelgaube As Giebelgaube
        Dim objSchleppgaube As Schleppgaube
        Dim objKaminEckig As KaminEckig
        Dim objKaminRund As KaminRund
        Dim objDachfenster As Dachfenster

        '-------------------------------------------------------------------------------------------------------------

        aktuellerY = p_printingArea.Top
        SpaltenAbstand = 6
        ' The left half holds the drawing and the right half holds the text rows, minus half the
        ' column gap. For example, a width of 180 gives 90 - 3 = 87.
        breiteInfoZeile = CInt(p_printingArea.Width / 2 - SpaltenAbstand / 2)
        ' Every block reserves 13 rows, however many it prints. A module field prints at most 10
        ' rows and a roof object at most 6, so blocks keep a uniform height.
        anzahlZeilenInfoblock = 13

        ' hoehe des titels und einer zeile bestimmen
        hoeheTitel = PrintEngine.doPrintHeadlineSub(False, p_printingArea, "")
        sizeText = PrintEngine.MeasureString("", m_FontInfoblock)
        zeilenHoehe = sizeText.Height

        ObjektAbstand = 3
        BlockAbstand = 2

        ' gesamthoehe eines infoblocks
        hoeheInfoblock = hoeheTitel + ObjektAbstand + anzahlZeilenInfoblock * zeilenHoehe + BlockAbstand

        i = 0
        anzahlDachobjekte = p_DDZ.ListeDachobjekte.Count
        anzahlModulfelder = p_DDZ.ListeModulfelder.Count
        ' Block indices 0 to anzahlDachobjekte - 1 are roof objects, and the indices after them
        ' are module fields. For example, 2 objects and 3 fields give 5 blocks, and index 3 is
        ' module field 1.
        anzahlBloecke = anzahlDachobjekte + anzahlModulfelder

        ' Starting at m_aktuellerBlockIndex continues where the previous page stopped. If it is
        ' already at or past anzahlBloecke, the loop body is skipped and i keeps that start value.
        For i = m_aktuellerBlockIndex To anzahlBloecke - 1

            ' passt der block noch auf die seite ?
            If aktuellerY + hoeheInfoblock > p_printingArea.Bottom Then
                ' Exit For leaves i on the first block that did not fit, so that block is printed
                ' first on the next page.
                Exit For
            End If

            istModulfeld = True
            If i < anzahlDachobjekte Then
                istModulfeld = False
            End If

            ' titel des blocks
            If istModulfeld Then
                ' Module fields are numbered from 1 again, so index 3 with 2 roof objects gets the
                ' number 2.
                text = getText("") & (i - anzahlDachobjekte + 1).ToString()
            Else
                text = getText("") & (i + 1).ToString()
            End If

            ' The rectangle has zero height because the headline call returns the height it used.
            ' That height moves aktuellerY down to where the block body starts.
            rc = New RectangleF(p_printingArea.Left, aktuellerY, p_printingArea.Width, 0.0F)
            aktuellerY += PrintEngine.doPrintHeadlineSub(True, rc, text)
            blockY = aktuellerY

            ' dachkontur zeichnen
            pktdachkontur = p_DDZ.getDachkonturPunkte()
            ' The outline is fitted into the left column over the full 13-row height. The same
            ' outline is drawn again in every block.
            rc = New RectangleF(p_printingArea.Left, blockY, breiteInfoZeile, anzahlZeilenInfoblock * zeilenHoehe)

            brushFeld = m_brushDachSchraegdach
            penFeldRand = m_penDachRand

            ' Flat roofs, with or without a slope, get a different fill and border pen than
            ' pitched roofs.
            If p_DDZ.Dachform.IstFlachdach Or p_DDZ.Dachform.IstFlachdachMitNeigung Then
                brushFeld = m_brushDachFlachdach
            End If

            If p_DDZ.Dachform.IstFlachdach Or p_DDZ.Dachform.IstFlachdachMitNeigung Then
                penFeldRand = m_penFlachdachRand
            End If

            ' The returned point is passed with gesamtflaeche to drucke_Dachzeichnung_Pfade below,
            ' so the field or object lands in the same place on the outline just drawn.
            pAnt = drucke_Dachzeichnung_Dachkontur(pktdachkontur, rc, brushFeld, penFeldRand, 0.0F, 0.0F, 0.0F, gesamtflaeche, True, False, False, p_DDZ, False)

            ' spalten: bezeichnung / wert / einheit
            rc = New RectangleF(p_printingArea.X + breiteInfoZeile, blockY, breiteInfoZeile, zeilenHoehe)
            ' The value column starts one column gap to the right of the label rectangle and takes
            ' three quarters of the half width. The unit column follows at rcWert.Right and takes
            ' the remaining quarter.
            rcWert = New RectangleF(p_printingArea.X + breiteInfoZeile + SpaltenAbstand, blockY, CSng(breiteInfoZeile * 3 / 4), zeilenHoehe)
            rcEinheit = New RectangleF(rcWert.Right, blockY, CSng(breiteInfoZeile * 1 / 4), zeilenHoehe)

            If istModulfeld Then

                ' modulfeld zeichnen
                pfadeModulfeld = p_DDZ.getModulfeldPfade(i - anzahlDachobjekte)
                ' Only the paths of this one module field are drawn over the outline, in the
                ' module field brush, with no dimensioning.
                drucke_Dachzeichnung_Pfade(pAnt, pktdachkontur, pfadeModulfeld, m_brushModulFeld, m_penModulFeldRand, gesamtflaeche, False, False, BemassungsArtenDachzeichnung.Keine)

                ' i is shifted by the number of roof objects to get the position in
                ' ListeModulfelder, the same offset as getModulfeldPfade above.
                modul = p_DDZ.ListeModulfelder(i - anzahlDachobjekte)

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.PositionHorizontal_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                ' doPrintDreispaltig returns the label rectangle for the next row. Only its Y is
                ' copied to the value and unit rectangles, so all three columns stay on the same
                ' line. Every later row repeats this.
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.PositionVertikal_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.Breite_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.Tiefe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.Neigung), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                ' The module count is converted to Decimal before it becomes text.
                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(CDec(modul.PVModuleNebeneinander)), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(CDec(modul.PVModuleUebereinander)), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(CDec(modul.getAnzahlPVModuleGesamt())), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                ' The simplified print leaves out the spacing rows, so it shows only the eight
                ' position, size, tilt and count rows.
                If Not IstVereinfachterDruck() Then

                    ' Elevated mounting prints row spacing and module spacing. Otherwise
                    ' horizontal and vertical module spacing is printed. Both values are
                    ' multiplied by 100, so 0.02 prints as 2.
                    If p_DDZ.IstAufgestaendert Then

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.ReihenAbstand * 100), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.ModulAbstand * 100), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                    Else

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.ModulAbstandHorizontal * 100), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(modul.ModulAbstandVertikal * 100), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                    End If

                End If

            Else

                ' dachobjekt zeichnen
                pfadeDachobjekt = p_DDZ.getDachobjektPfade(i)
                ' Roof object paths use the obstacle brush and pen. Here i indexes the objects
                ' directly, because objects come first.
                drucke_Dachzeichnung_Pfade(pAnt, pktdachkontur, pfadeDachobjekt, m_brushStoerobjekt, m_penStoerobjektRand, gesamtflaeche, False, False, BemassungsArtenDachzeichnung.Keine)

                dacheinfuegung = p_DDZ.ListeDachobjekte(i)

                ' The position is the first corner of ListeEckpunkteVonLinksUnten_m. DirectCast
                ' raises an InvalidCastException if the object is not an Item, and index 0 needs
                ' at least one corner.
                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(DirectCast(dacheinfuegung, Item).ListeEckpunkteVonLinksUnten_m(0).X), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(DirectCast(dacheinfuegung, Item).ListeEckpunkteVonLinksUnten_m(0).Y), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                ' The name row is printed for every roof object before the rows for its specific
                ' type.
                rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), p_DDZ.ListeDachobjekte(i).Name, PrintEngine.getText(""), rc, rcWert, rcEinheit)
                rcWert.Y = rc.Y
                rcEinheit.Y = rc.Y

                ' Branches are tested in order and only the first match runs. Gable dormers add
                ' width, slope and height. Shed dormers and square chimneys add width, depth and
                ' height. Round chimneys add width and height, and roof windows add width and
                ' depth.
                If TypeOf dacheinfuegung Is Giebelgaube Then

                    objGiebelgaube = TryCast(dacheinfuegung, Giebelgaube)

                    If objGiebelgaube IsNot Nothing Then

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objGiebelgaube.a_Breite_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objGiebelgaube.d_Schraege_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objGiebelgaube.h_Hoehe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                    End If

                ElseIf TypeOf dacheinfuegung Is Schleppgaube Then

                    objSchleppgaube = TryCast(dacheinfuegung, Schleppgaube)

                    If objSchleppgaube IsNot Nothing Then

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objSchleppgaube.a_Breite_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objSchleppgaube.b_Tiefe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objSchleppgaube.h_Hoehe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                    End If

                ElseIf TypeOf dacheinfuegung Is KaminEckig Then

                    objKaminEckig = TryCast(dacheinfuegung, KaminEckig)

                    If objKaminEckig IsNot Nothing Then

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objKaminEckig.a_Breite_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objKaminEckig.b_Tiefe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objKaminEckig.h_Hoehe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                    End If

                ElseIf TypeOf dacheinfuegung Is KaminRund Then

                    objKaminRund = TryCast(dacheinfuegung, KaminRund)

                    If objKaminRund IsNot Nothing Then

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objKaminRund.a_Breite_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objKaminRund.h_Hoehe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                    End If

                ElseIf TypeOf dacheinfuegung Is Dachfenster Then

                    objDachfenster = TryCast(dacheinfuegung, Dachfenster)

                    If objDachfenster IsNot Nothing Then

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objDachfenster.a_Breite_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                        rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(objDachfenster.b_Tiefe_m), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                        rcWert.Y = rc.Y
                        rcEinheit.Y = rc.Y

                    End If

                Else

                    ' sonstiges hindernis: abmessungen in m
                    rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(dacheinfuegung.Groesse.Width / 1000), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                    rcWert.Y = rc.Y
                    rcEinheit.Y = rc.Y

                    ' Height is scaled in the same way as the width above. For example, a Groesse
                    ' height of 1200 prints as 1.2.
                    rc = PrintEngine.doPrintDreispaltig(PrintEngine.getText(""), CStr(dacheinfuegung.Groesse.Height / 1000), PrintEngine.getText(""), rc, rcWert, rcEinheit)
                    rcWert.Y = rc.Y
                    rcEinheit.Y = rc.Y

                End If

            End If

            ' The body advances by the fixed 13 rows plus the block gap, not by the rows actually
            ' printed. The headline height was already added before the body.
            aktuellerY += anzahlZeilenInfoblock * zeilenHoehe + BlockAbstand

        Next

        rc.Y = aktuellerY

        ' After a complete loop, i equals anzahlBloecke, and after Exit For it is the block that
        ' did not fit. Either way, it is the next index to print.
        m_aktuellerBlockIndex = i

        ' When every block is printed, the index stays at anzahlBloecke, so any further call would
        ' print nothing and return True again.
        If m_aktuellerBlockIndex >= anzahlBloecke Then
            Return True
        End If

        ' False tells the caller to start a new page and call again, which continues from the
        ' saved index.
        Return False

    End Function

#End Region

End Class
End Namespace
