Option Strict Off
Option Explicit On

Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage


    'parent-referenz zurück auf das Dach, auf dem diese Elemente liegen

    ''' <summary>
    ''' Gibt alle Feldindizes oberhalb im Modulfelder zurück, die feldid halb anliegen.
    ''' Wenn es mehrere gibt, die den gleichen Abstand zum Feld aufeisen, werden all diese zurückgegeben
    ''' </summary>
    ''' <param name="feldid">Index des Bezugsgtrom_feld</param>
    ''' <returns>Indizes anliegender Module_felder</returns>
    ''' <remarks>-1 bedeutet: kein Bezugsfeld oben vorhanden</remarks>
    Public Function getModulfeldFeldIDUnterhalbAnliegend(ByVal feldid As Integer) As List(Of Integer)
        'zuerst das oberste Feld finden, die andern können nur gleinig weit vom Bezugsfeld weg liegen
        Dim tmp_begininingOffset As Integer = -1
        Dim i As Integer
        'Grössten oberen Offset eruieren
        For i = 0 To m_ListeModulFelder.Count - 1
            'wenn ungleich dem FeldId und das i-te feld oberhalb liegt und übers Feldi geht
            If i <> feldid AndAlso m_ListeModulFelder(feldid).Bottom_mm < m_ListeModulFelder(i).Top_mm AndAlso m_ListeModulFelder(feldid).Top_mm <> m_ListeModulFelder(i).Top_mm Then
                ' The three empty branches accept horizontal overlap: the left edge of feldid lies
                ' within field i, or its right edge does, or feldid spans i. Any other field is
                ' skipped.
                If m_ListeModulFelder(feldid).Left_mm >= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(i).Right_mm Then
                ElseIf m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm <= m_ListeModulFelder(i).Right_mm Then
                ElseIf m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(i).Right_mm Then
                Else : Continue For
                End If
                If tmp_begininingOffset <> -1 Then
                    ' The strict < keeps the first of several fields at equal distance. The second
                    ' pass collects all the fields at that distance.
                    If Math.Abs(m_ListeModulFelder(i).Top_mm - m_ListeModulFelder(feldid).Bottom_mm) < Math.Abs(m_ListeModulFelder(tmp_begininingOffset).Top_mm - m_ListeModulFelder(feldid).Bottom_mm) Then
                        tmp_begininingOffset = i
                    End If
                Else : tmp_begininingOffset = i
                End If
            End If
        Next
        'Alle Indizes, die gleich weit wie der kleinste sind, gelten auch als anliegende Feld-Indizes (halb anliegend an Element - feldid)
        Dim tmp_list As New List(Of Integer)
        ' This pass repeats the same filter and adds every field whose gap equals the smallest gap
        ' found. With no matching field the list stays empty. An empty field list returns an empty
        ' list without reading feldid.
        For i = 0 To m_ListeModulFelder.Count - 1
            'wenn ungleich dem FeldId und das i-te feld oberhalb liegt und übers Feldi geht
            If i <> feldid AndAlso m_ListeModulFelder(feldid).Bottom_mm < m_ListeModulFelder(i).Top_mm AndAlso m_ListeModulFelder(feldid).Top_mm <> m_ListeModulFelder(i).Top_mm Then
                If m_ListeModulFelder(feldid).Left_mm >= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(i).Right_mm Then
                ElseIf m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm <= m_ListeModulFelder(i).Right_mm Then
                ElseIf m_ListeModulFelder(feldid).Left_mm <= m_ListeModulFelder(i).Left_mm AndAlso m_ListeModulFelder(feldid).Right_mm >= m_ListeModulFelder(i).Right_mm Then
                Else : Continue For
                End If
                'prüfen, ob feld gleich weit weg wie tmp_begin-Feld ist, wenn ja, zum rückgabewert hinzufügen
                If tmp_begininingOffset <> -1 Then
                    If Math.Abs(m_ListeModulFelder(i).Top_mm - m_ListeModulFelder(feldid).Bottom_mm) = Math.Abs(m_ListeModulFelder(tmp_begininingOffset).Top_mm - m_ListeModulFelder(feldid).Bottom_mm) Then
                        If feldid = i Then
                            tmp_list.Add(-1)
                        Else
                            tmp_list.Add(i)
                        End If
                    End If
                Else
                    If feldid = i Then
                        tmp_list.Add(-1)
                    Else
                        tmp_list.Add(i)
                    End If
                End If
            End If
        Next
        Return tmp_list
    End Function

    Public Sub zeigeMeldungStatikWurdeManuelGeaender(ByVal sender As Object, ByVal e As EventArgs)
        ' Sender and e are passed on unchanged.
        RaiseEvent eventStatikWurdeManuellGeandert(sender, e)
    End Sub


    ''' <summary>
    ''' löst Event aus
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub spannWeitenPruefen()
        ' The EventArgs are Nothing, so handlers must not use e.
        RaiseEvent eventSpannWeitenPruefen(Me, Nothing)
    End Sub

    Public Sub clearUeberfluessigenSchatten()
        'wenn keine Schatten eingetragen sind: raus
        If m_arrSchatten Is Nothing OrElse m_arrSchatten.Count <= 0 Then
            Return
        End If
        ' This call also recalculates the module fields when the module height is positive.
        Dim tmp_shadows As List(Of IShady) = Me.getAllIShady(False)
        ' With no shady objects at all, every stored shadow is removed and a redraw
        ' happens.
        If tmp_shadows Is Nothing OrElse tmp_shadows.Count <= 0 Then
            m_arrSchatten.Clear()
            Me.Refresh()
            Return
        End If
        Dim tmp_primaryKeysOfShadows As New List(Of String)
        For Each iSh As IShady In tmp_shadows
            tmp_primaryKeysOfShadows.Add(iSh.getShadyID)
        Next
        Dim i As Integer
        ' The loop runs backwards so RemoveAt does not shift entries that have not been checked
        ' yet.
        For i = m_arrSchatten.Count - 1 To 0 Step -1
            Dim isInShadows As Boolean = False
            'wenn fehlend, den Schatten aus der Arr löschen
            For Each tmp_primaryShadow As String In tmp_primaryKeysOfShadows
                If m_arrSchatten(i).ShadyID = tmp_primaryShadow Then
                    isInShadows = True
                    Exit For
                End If
            Next
            If Not isInShadows Then
                m_arrSchatten.RemoveAt(i)
            End If
        Next
    End Sub

#Region "schatten"


    Public Sub clearSchatten(ByVal p_ShadyID As String)
        If m_arrSchatten Is Nothing Then Exit Sub
        Dim i As Integer = m_arrSchatten.Count - 1
        While i >= 0
            If m_arrSchatten(i).ShadyID.Equals(p_ShadyID) Then
                m_arrSchatten.RemoveAt(i)
            End If
            i = i - 1
        End While
        ' An emptied list is replaced by Nothing, so later checks see Nothing rather than an empty
        ' list.
        If m_arrSchatten.Count = 0 Then
            m_arrSchatten = Nothing
        End If
        ' The event fires only when no shadows remain. This includes a list that was already empty
        ' on entry.
        If m_arrSchatten Is Nothing OrElse m_arrSchatten.Count <= 0 Then
            RaiseEvent AllShadowsDeleted(Me)
        End If
    End Sub

    Public Sub clearSchatten()
        ' If the list is already Nothing, no event is raised.
        If Not m_arrSchatten Is Nothing Then
            m_arrSchatten.Clear()
            m_arrSchatten = Nothing
            If m_arrSchatten Is Nothing OrElse m_arrSchatten.Count <= 0 Then
                RaiseEvent AllShadowsDeleted(Me)
            End If
        End If
    End Sub
    Public Function getSchatten() As List(Of Galnelio.Dachzeichnung.Data.Shadow)

        ' This returns the stored list itself, so changes by the caller change this panel's
        ' shadows.
        Return m_arrSchatten

    End Function

    Public Sub setSchatten(ByVal p_list As List(Of Galnelio.Dachzeichnung.Data.Shadow), ByVal p_VerschattungsLegendeTitle As String, ByVal p_VerschattungsLegendeTime As String)


        ' The list is stored by reference and may be Nothing.
        m_arrSchatten = p_list
        m_VerschattungsLegendeTitle = p_VerschattungsLegendeTitle
        m_VerschattungsLegendeTime = p_VerschattungsLegendeTime
    End Sub
    ''' <summary>
    ''' Vergleicht die Minimal- mit der Maximalhöhe der Dachelemente.
    ''' Wenn keine Änderungen (alles nur so hoch wie am Anfang), wird true zurückgegeben, 
    ''' wenn unterschiedliche Höhen, wird false zurückgegeben.
    ''' 
    ''' (wird für die Legende beim Druck benötigt)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function checkLegendeOnlyDefaultMinToMax() As Boolean
        'jeder schatten hat per default den wert minimal, dieser muss überall gleich dem maximal sein, sonst: GelbeFelder nötig, aho false

        If Not (m_arrSchatten Is Nothing) Then
            If m_arrSchatten.Count > 1 Then
                ' Only the first and last entries are compared. Entries in between are not
                ' examined. Nothing or a single shadow gives True.
                If (m_arrSchatten(0).HeightStart_m = m_arrSchatten(m_arrSchatten.Count - 1).HeightStart_m) Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    Public Function getAllIShady() As List(Of Galnelio.Verschattung.IShady)
        Return getAllIShady(False)
    End Function
    Public Function getAllIShady(p_AurichtungKorrigiertWegenPVModuleQuerZumFirst As Boolean) As List(Of Galnelio.Verschattung.IShady)
        Dim tmp_return As New List(Of Galnelio.Verschattung.IShady)
        If ListeStoerObjekte IsNot Nothing AndAlso ListeStoerObjekte.Count > 0 Then
            Dim tmp_Objekt As IShady = Nothing
            For Each Objekt As Controls.Dachobjekt In ListeStoerObjekte
                ' Obstacles whose data is a triangle or a Viereck add no shading object. All
                ' others are added, together with their further shady objects.
                If TypeOf Objekt.getData(False) Is DreieckGleichschenkling Then
                ElseIf TypeOf Objekt.getData(False) Is DreieckRechterWinkelLinksOben Then
                ElseIf TypeOf Objekt.getData(False) Is DreieckRechterWinkelLinksUnten Then
                ElseIf TypeOf Objekt.getData(False) Is DreieckRechterWinkelRechtsOben Then
                ElseIf TypeOf Objekt.getData(False) Is DreieckRechterWinkelRechtsUnten Then

                ElseIf TypeOf Objekt.getData(False) Is Viereck Then
                Else
                    tmp_Objekt = Objekt
                    If Not tmp_Objekt Is Nothing Then
                        tmp_return.Add(tmp_Objekt)

                        Dim tmp_schaten As IShady() = tmp_Objekt.getFurtherShadyObjects
                        If Not tmp_schaten Is Nothing Then
                            tmp_return.AddRange(tmp_schaten)
                        End If
                    End If
                End If
            Next
        End If

        ' parentRoof must be set before this call.
        Dim rd As Dachzeichnung.Data.Dachzeichnung = Me.parentRoof.DatenZeichnung
        Dim senkrechteHoeheDerModule_m As Decimal = rd.getSenkrechteHoeheDerModule_m
        ' Module rows are only added when the vertical module height is positive.
        If senkrechteHoeheDerModule_m > 0 Then
            Dim eckeO_L_m As PointF = Me.getPunktDesDachesUntenLinks_m
            Dim x_mm As Single = eckeO_L_m.X * 1000.0!
            Dim y_mm As Single = eckeO_L_m.Y * 1000.0!
            ModulFelderBerechnen(False)
            ' Without PV modules the field list is cleared, so no rows are produced.
            If Me.ListePVModule Is Nothing OrElse Me.ListePVModule.Count <= 0 Then
                If Not ListeModulFelder Is Nothing Then ListeModulFelder.Clear()
            End If
            For Each cntMdl As Controls.ModulField In ListeModulFelder
                Dim dechtAbmessung_m As Decimal = rd.Gestellsystem.ModulAbmessungEffektiv_m(cntMdl.IstHochformat).Height
                Dim horizontalAbstand_m As Decimal = rd.Gestellsystem.VertikalAbstand_m(cntMdl.IstHochformat)

                ' With the correction flag, the module width is used as the row depth instead of
                ' the height.
                If p_AurichtungKorrigiertWegenPVModuleQuerZumFirst Then
                    'wenn module parallel zum first versetzt wurden bei der Ausrichtung

                    dechtAbmessung_m = rd.Gestellsystem.ModulAbmessungEffektiv_m(cntMdl.IstHochformat).Width
                    For ReiheModul As Integer = 0 To cntMdl.ModuleNebeneinander - 1
                        Dim nord_Logical As Boolean = False
                        Dim sud_Logical As Boolean = False
                        ' Only the first module of the field is read. 90 degrees sets the nord
                        ' flag, 270 sets the sud flag, and any other value sets neither. The field
                        ' must hold at least one module.
                        If getPVModulAusListe(cntMdl.arrPVmodule(0)).Ausrichtung_Grad = 90 Then
                            nord_Logical = True
                        ElseIf getPVModulAusListe(cntMdl.arrPVmodule(0)).Ausrichtung_Grad = 270 Then
                            sud_Logical = True
                        End If

                        ' Here each row is one module column along the field. X steps by the
                        ' module width plus spacing. For example, Left 2500 mm with x_mm 1000,
                        ' width 1.0 m, spacing 0.02 m: row 2 starts at 1.5 + 2 × 1.02 = 3.54 m.
                        tmp_return.Add(New PVModulRow(cntMdl.ID, ReiheModul, ((cntMdl.Left_mm - x_mm) / 1000.0!) + (ReiheModul * (dechtAbmessung_m + horizontalAbstand_m)), ((y_mm - cntMdl.Bottom_mm) / 1000.0!), dechtAbmessung_m, (cntMdl.Bottom_mm - cntMdl.Top_mm) / 1000.0!, senkrechteHoeheDerModule_m, p_AurichtungKorrigiertWegenPVModuleQuerZumFirst, nord_Logical, sud_Logical))
                    Next
                Else
                    For ReiheModul As Integer = 0 To cntMdl.ModuleUebereinander - 1
                        ' Here the rows are stacked. Y steps by the module height plus spacing,
                        ' and each row spans the whole field width. For example, y_mm 8000, Bottom
                        ' 6000, height 1.7 m, spacing 0.02 m: row 1 starts at 2.0 + 1.72 = 3.72 m.
                        tmp_return.Add(New PVModulRow(cntMdl.ID, ReiheModul, (cntMdl.Left_mm - x_mm) / 1000.0!, ((y_mm - cntMdl.Bottom_mm) / 1000.0!) + (ReiheModul * (dechtAbmessung_m + horizontalAbstand_m)), ((cntMdl.Right_mm - cntMdl.Left_mm) / 1000.0!), dechtAbmessung_m, senkrechteHoeheDerModule_m, p_AurichtungKorrigiertWegenPVModuleQuerZumFirst, False, False))
                    Next
                End If


            Next

        End If
        Return tmp_return
    End Function

    Private Function getAllIShady_Region2D_cm() As List(Of Region)
        Dim tmp_return As New List(Of Region)

        If m_arrSchatten Is Nothing OrElse m_arrSchatten.Count <= 0 Then
        Else
            Dim tmp_primaryKeysOfRegions As New List(Of String)
            For Each tmp_shadow As Dachzeichnung.Data.Shadow In m_arrSchatten
                If tmp_shadow Is Nothing Then
                    Continue For
                End If
                ' Only the first shadow per ShadyID becomes a region, and entries that are Nothing
                ' are skipped.
                If tmp_primaryKeysOfRegions.Contains(tmp_shadow.ShadyID) Then
                    Continue For
                Else
                    tmp_primaryKeysOfRegions.Add(tmp_shadow.ShadyID)
                End If
                Dim ps3DAnticlockwise_m As List(Of Verschattung.Point3D) = tmp_shadow.ShadyObjectPoints3DAnticlockwise_m
                Dim tmp_regionCurr As New Region
                ' Missing or empty points still add an empty region, so each distinct ShadyID gets
                ' exactly one entry.
                If ps3DAnticlockwise_m Is Nothing Then
                    tmp_regionCurr.MakeEmpty()
                ElseIf ps3DAnticlockwise_m.Count <= 0 Then
                    tmp_regionCurr.MakeEmpty()
                Else
                    Dim tmp_pointFs As New List(Of PointF)
                    For Each point3D As Verschattung.Point3D In ps3DAnticlockwise_m
                        ' Metres become centimetres (×100), and Z is dropped.
                        tmp_pointFs.Add(New PointF(point3D.X * 100, point3D.Y * 100))
                    Next
                    Using gP As New System.Drawing.Drawing2D.GraphicsPath
                        gP.AddPolygon(tmp_pointFs.ToArray)
                        tmp_regionCurr = New Region(gP)
                    End Using
                End If
                tmp_return.Add(tmp_regionCurr)
            Next
        End If

        Return tmp_return
    End Function

#End Region

    ''' <summary>
    ''' Matrix.Translate and Scale prepend by default, so a centimetre point passes through these
    ''' steps in reverse order: the Origin shift first, then the y flip, then the zoom, then the
    ''' centring and the user offset.
    ''' </summary>
    Public Function getTransformMatrixCMToPixel() As System.Drawing.Drawing2D.Matrix
        'Gdi+ benutzt screen-koordinaten, also x rechts und y runter positiv, um unser koordinatensystem als cm-Werte aufzuzeiusse, muss man die y-werte negatieren

        'Punkt mit Origin linkunten nach Koord: Literatur: Computergrafik, 282,283

        Dim tmp_matrixStartAtOriginLU As New System.Drawing.Drawing2D.Matrix

        'uses koordinatenursprung um wert des uesseren Abstandes translagere
        tmp_matrixStartAtOriginLU.Translate(Me.parentRoof.userOffset_upperLeft_IN_PIXEL.X, Me.parentRoof.userOffset_upperLeft_IN_PIXEL.Y)
        'wird als zoomoriginpoint benutzt, bestimmt welcher Punkt des Pictureboxes an immer gleicher Stellen (negativer Stelle im origin) bleibt
        tmp_matrixStartAtOriginLU.Translate(Me.Width / 2.0! + Me.ZoomHandVerschiebung.X, Me.Width / 2.0! + Me.ZoomHandVerschiebung.Y)
        'Zoom einbauen in wert, da schon in mm und nicht Pixel
        tmp_matrixStartAtOriginLU.Scale(Me.ScaleFactor / Me.parentRoof.ScaleFactor, Me.ScaleFactor / Me.parentRoof.ScaleFactor)
        'ganzes Koord-System an 0/0 spiegeln
        tmp_matrixStartAtOriginLU.Scale(1.0, -1.0)

        ' Because this shift runs before the flip, -Origin_cm.Y turns into +Origin_cm.Y. For
        ' example, point (10, 20) cm with Origin_cm (5, 30) becomes (15, 10) before the zoom.
        tmp_matrixStartAtOriginLU.Translate(Me.Origin_cm.X, -Me.Origin_cm.Y)
        Return tmp_matrixStartAtOriginLU
    End Function

End Class
