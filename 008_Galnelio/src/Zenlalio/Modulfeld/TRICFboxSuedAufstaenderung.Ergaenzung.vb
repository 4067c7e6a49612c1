Namespace Zenlalio.Modulfeld

    ' Members the TRICF box south field calls and that no file declares; written from its
    ' callers, joined to its own routines where they exist.
    Partial Public Class TRICFboxSuedAufstaenderung

        ' The rails: ground rails, then the module carriers.
        Private Sub erzeugeSchienen()
            Me.setzeBodenschienen()
            Me.setzeModulTraeger()
        End Sub

        ' The overview areas: each TRICF module's gaps to its neighbours (.7, with the system's gaps in cm,
        ' from Unbekannt), the modules' areas (.6), then their ballast by area.
        Private Sub berechneUebersichtBereiche()
            For Each m As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF In Me.PvModule.OfType(Of Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)()
                m.StatusAbstandLinks = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                m.StatusAbstandRechts = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                m.StatusAbstandOben = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                m.StatusAbstandUnten = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                Me.AbstaendePruefen(m, CDbl(Me.Gestellsystem.VertikalAbstand_m(Me.ModulausrichtungHochkant)) * 100.0, CDbl(Me.Gestellsystem.HorizontalAbstand_m(Me.ModulausrichtungHochkant)) * 100.0)
            Next
            Me.setzeBereicheDerModule()
            Me.setzeBallastwerte()
        End Sub

        ' The module's statics data: the distances of its front and rear supports in m, without
        ' which the ballast step (.3) gives the module no ballast value.
        Private Sub setzeStuetzen(ByVal p_Modul As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, ByVal p_AbstandVorne_m As Double, ByVal p_AbstandHinten_m As Double)
            p_Modul.Statikdaten = New Tuple(Of Double, Double)(p_AbstandVorne_m, p_AbstandHinten_m)
        End Sub
        ' The supports themselves are laid with the ground rails (setzeBodenschienen, .2) into
        ' Stuetzen, which anzahlStuetzen counts: nothing is left for this step.
        Private Sub erzeugeStuetzen()
        End Sub
        ' Every row gets its rear walls (anzahlRueckwand counts them), so the ballast (.3) is
        ' reckoned with rear wall.
        Private Sub erzeugeRueckwaende()
            Me.mitRueckwand = Me.anzahlRueckwand > 0
        End Sub

        ' The rear walls run along the rows: their length is the field's width in m.
        Private ReadOnly Property getrueckwandLaengeVorne As Double
            Get
                Return Me.MaximaleBreite_m
            End Get
        End Property
        Private ReadOnly Property getrueckwandLaengeHinten As Double
            Get
                Return Me.MaximaleBreite_m
            End Get
        End Property

        Public Property mitRueckwand As Boolean

        ' The side neighbours of a module anew from the field's modules within the system's gap, before
        ' setzeBereicheDerModule (.6) reads them (as the TRICF duo south field's AktualisiereNachbarModule).
        Private Sub vermerkeAbstand(ByVal p_Modul As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            Dim abstand_mm As Double = CDbl(Me.Gestellsystem.HorizontalAbstand_m(Me.ModulausrichtungHochkant)) * 1000.0 * 1.01
            Dim links As Double = p_Modul.PositionInMM.X
            Dim rechts As Double = p_Modul.PositionInMM.X + p_Modul.sizeInMM.Width
            p_Modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
            p_Modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
            For Each m As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                If m Is p_Modul Then Continue For
                If m.PositionInMM.Y + m.sizeInMM.Height < p_Modul.PositionInMM.Y OrElse m.PositionInMM.Y > p_Modul.PositionInMM.Y + p_Modul.sizeInMM.Height Then Continue For
                If m.PositionInMM.X + m.sizeInMM.Width < links AndAlso m.PositionInMM.X + m.sizeInMM.Width + abstand_mm >= links Then p_Modul.LinkeNachbarn.Add(m)
                If m.PositionInMM.X > rechts AndAlso m.PositionInMM.X - abstand_mm <= rechts Then p_Modul.RechteNachbarn.Add(m)
            Next
        End Sub

        ' The passes of the older area split (setzeBereicheDerModuleAlt, .4): a module starts in the plain
        ' area of its grid cell, the edge check runs both of .5's passes, and the area its grid cell ends
        ' with becomes the module's area.
        Private Function PruefeUndSetzeNormalBereich(ByVal p_pvm As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, ByVal p_Modulfeldaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten) As Boolean
            p_pvm.RasterBereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Normal
            p_pvm.RasterBereichNummer = 0
            Me.setzeDatenInUebersichtBereiche(New System.Drawing.Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe), p_pvm.RasterBereich, p_pvm.RasterBereichNummer)
            Return True
        End Function
        Private Function PruefeUndSetzeRandBereich(ByVal p_pvm As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, ByVal p_Modulfeldaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten) As Boolean
            Return Me.PruefeUndSetzeRandBereichErsterDurchlauf(p_pvm, p_Modulfeldaten) OrElse Me.PruefeUndSetzeRandBereichZweiterDurchlauf(p_pvm, p_Modulfeldaten)
        End Function
        Private Function PruefeUndSetzeRasterBereich(ByVal p_pvm As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, ByVal p_Modulfeldaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten) As Boolean
            Dim zelle As New System.Drawing.Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)
            If Me.UebersichtBereiche Is Nothing OrElse Not Me.UebersichtBereiche.ContainsKey(zelle) Then Return False
            p_pvm.RasterBereich = Me.UebersichtBereiche(zelle).Item1
            p_pvm.RasterBereichNummer = Me.UebersichtBereiche(zelle).Item2
            p_pvm.Bereich = p_pvm.RasterBereich
            Return True
        End Function

        ' Where each module stands in the field's grid (column, row from 1): its orientation and id (.6).
        Public ReadOnly Property Modulraster As New Dictionary(Of System.Drawing.Point, Tuple(Of Integer, Integer))
        Private Sub setzeModulInRaster(ByVal p_Position As System.Drawing.Point, ByVal p_Ausrichtung As Integer, ByVal p_ModulID As Integer)
            Me.Modulraster(p_Position) = New Tuple(Of Integer, Integer)(p_Ausrichtung, p_ModulID)
        End Sub

        ' Texts of the labels, by key.
        Private Class Uebersetzung
            Public Shared Function getText(ByVal p_TextKey As String) As String
                Return PVscout.Sprache.Sprache.getText(p_TextKey)
            End Function
        End Class

    End Class

End Namespace
