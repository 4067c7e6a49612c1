Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachzeichnung

    Public Property yEckenversatzInMM As Object

    Public Property kniestockEckeInMM As Object

    Public Property rotationDXdiff As Object

    Public Property rotationDYdiff As Object

    Public Property myStartposition As Object

    Public Property Dachbezeichnung As Object

    Public Property vorversatzInMM As Integer

    Public Property rotationDXdiffInMM As Integer

    Public Property dachkantenversatzInMM As Integer

    Public Property rotationGrad As Integer

    Public Property ausVorlage As Boolean

    Public Property Languedo As Object

    Public Property DachBreite_m As Object

    Public Property DachHoehe_m As Object

    Public Property DachLaenge_m As Object

    Public Property Firsthoehe_m As Object

    Public Property Traufhoehe_m As Object

    ''' <summary>Die Gebaeudehoehe (mm) in Metern, unter dem Namen, den die Datei trägt.</summary>
    Public Property Gebaeudehoehe_m As Decimal
        Get
            Return Me.Gebaeudehoehe / 1000D
        End Get
        Set(ByVal value As Decimal)
            Me.Gebaeudehoehe = CInt(value * 1000D)
        End Set
    End Property

    ''' <summary>The roof construction under the name the reader uses (DachKonstruktion).</summary>
    Public Property Dachkonstruktionsart As Global.Galnelio.Typ.Dachkonstruktion
        Get
            Return m_DachKonstruktion
        End Get
        Set(ByVal value As Global.Galnelio.Typ.Dachkonstruktion)
            m_DachKonstruktion = value
        End Set
    End Property

    ''' <summary>
    ''' Copy through the drawing's own XML, so the copy shares no list or object with the original. Only this class's
    ''' WriteXml writes it, as this class's reader reads only that: a derived record's own elements (a mounting system's
    ''' nested Gestellsystem without a Type) would stop the read and leave the copy empty; a derived class copies its own data.
    ''' </summary>
    Public Sub New(ByVal p_Dachzeichnung As Dachzeichnung)
        Me.New()
        Dim text As New System.Text.StringBuilder()
        Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(text)
            writer.WriteStartElement("Dachzeichnung")
            p_Dachzeichnung.WriteXmlDerZeichnung(writer)
            writer.WriteEndElement()
        End Using
        Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(text.ToString()))
            reader.MoveToContent()
            Me.ReadXml(reader)
        End Using
    End Sub

    ''' <summary>Writes the drawing with this class's WriteXml alone, whatever class the record is.</summary>
    Private Sub WriteXmlDerZeichnung(ByVal p_writer As System.Xml.XmlWriter)
        MyClass.WriteXml(p_writer)
    End Sub

    Public Property AusrichtungIgnorieren As Boolean

    ''' <summary>Rollposition der Ansicht je Rahmen (Name), gemerkt vor dem Verschieben von Modulen.</summary>
    Public ReadOnly Property ScrollPositionen As New Dictionary(Of String, Point)

    Public Property Dachgroesse As Object

    Public Property Gebaeudehoehe As Integer

    ''' <summary>Modules can be wired only when the drawing holds modules.</summary>
    Public Function IstModulVerschaltungMoeglich() As Boolean
        Return Me.ListePVModule IsNot Nothing AndAlso Me.ListePVModule.Count > 0
    End Function

    Public Property BaseModulAbmessung_m As SizeF

    Public Property RandLinks As Object

    Public Property RandRechts As Object

    Public Property RandUnten As Object

    Public Property RandOben As Object

    Public Property Trapez As Object

    Public Property Farbe As Integer

    ''' <summary>The roof's outer extent in mm (width, depth).</summary>
    Public ReadOnly Property Dachflaeche As SizeF
        Get
            Return Me.getDachabmessungen_mm()
        End Get
    End Property

    ''' <summary>Writes one value of the drawing as an element of that name.</summary>
    Public Sub m_writeToXml(ByVal p_writer As System.Xml.XmlWriter, ByVal p_Name As String, ByVal p_Wert As String)
        p_writer.WriteElementString(p_Name, p_Wert)
    End Sub

    ''' <summary>The roof's area in m² (from its outline).</summary>
    Public ReadOnly Property Dachflaeche_m2 As Decimal
        Get
            Return Me.getFlacheDach_qm()
        End Get
    End Property

    Public Property Standort As Object

    ''' <summary>The roof's outer extent in mm: width and depth of the box around its corners.</summary>
    Public Function getDachabmessungen_mm() As System.Drawing.SizeF
        Return New SizeF(CSng((getDachRechts_m() - getDachLinks_m()) * 1000), CSng((getDachOben_m() - getDachUnten_m()) * 1000))
    End Function

    ''' <summary>Largest X of the roof corners in m (0 without corners).</summary>
    Public Function getDachRechts_m() As Decimal
        Dim punkte As List(Of PointF) = getDachPunkteFuerDachabmessungen_mm()
        If punkte.Count = 0 Then Return 0D
        Return CDec(punkte.Max(Function(p) p.X)) / 1000D
    End Function

    ''' <summary>Largest Y of the roof corners in m (Y up from the lower left).</summary>
    Public Function getDachOben_m() As Decimal
        Dim punkte As List(Of PointF) = getDachPunkteFuerDachabmessungen_mm()
        If punkte.Count = 0 Then Return 0D
        Return CDec(punkte.Max(Function(p) p.Y)) / 1000D
    End Function

    ''' <summary>Smallest X of the roof corners in m.</summary>
    Public Function getDachLinks_m() As Decimal
        Dim punkte As List(Of PointF) = getDachPunkteFuerDachabmessungen_mm()
        If punkte.Count = 0 Then Return 0D
        Return CDec(punkte.Min(Function(p) p.X)) / 1000D
    End Function

    ''' <summary>Smallest Y of the roof corners in m.</summary>
    Public Function getDachUnten_m() As Decimal
        Dim punkte As List(Of PointF) = getDachPunkteFuerDachabmessungen_mm()
        If punkte.Count = 0 Then Return 0D
        Return CDec(punkte.Min(Function(p) p.Y)) / 1000D
    End Function

    ''' <summary>
    ''' The roof outline in m measured from its top edge (Y downwards), closed by repeating the
    ''' first corner, as the area formula (getFlache_mQuadrat) takes it.
    ''' </summary>
    Public Function DachPunkteVonOben() As System.Drawing.PointF()
        Dim oben_m As Single = CSng(getDachOben_m())
        Dim punkte As List(Of PointF) = getDachPunkteFuerDachabmessungen_mm().Select(Function(p) New PointF(p.X / 1000, oben_m - p.Y / 1000)).ToList()
        If punkte.Count > 0 Then punkte.Add(punkte(0))
        Return punkte.ToArray()
    End Function

    ''' <summary>A copy of the drawing (Copy under the name the drawing's undo uses).</summary>
    Public Function Kopie() As Dachzeichnung
        Return Me.Copy()
    End Function

    Public Property DachkoordinatensystemMassstab As Object

    Public Property DachPerspektive As Object

    Public Property RoofRotation As Object

    Public Property ProjDachneigung As Object

    Public Property ProjDachausrichtung As Object

    Public Property ProjektNverschatteteStunden As Object

    Public Property DachzeichnungCheckSum As Object

    Public Property Dachtyp As Object

    Public Property DachzeichnungBreite As Integer

    Public Property DachzeichnungHoehe As Integer

    Public Property ProjektID As Object

    Public Property Lattenabstand As Object

    Public Property StanderMaximalBelegung As Boolean

    Public Property DachmodulMasstabAuswahl As Object

    Public Property DachmodulMasstab As Object

    Public Property ZoomFaktor As Object

    Public Property HintergrundbildZoomFaktor As Object

    Public Property HintergrundbildTransparenz As Object

    Public Property PVModulTyp As Object

    Public Property WechselrichterKonfiguration As Object

    Public Property Drehwinkel As Single

    Public Property Ausrichtung As Single

    Public Property UnverschalteteModulanzahl As Integer

    Public Property PfettenVertikal As Boolean

    Public Property pvConfig As Object

    Public Property istBlechdach As Boolean

    ''' <summary>The drawing's height in m (Hoehe_mm / 1000).</summary>
    Public Property Hoehe_m As Decimal
        Get
            Return CDec(Me.Hoehe_mm) / 1000D
        End Get
        Set(ByVal value As Decimal)
            Me.Hoehe_mm = CInt(value * 1000D)
        End Set
    End Property

    ''' <summary>The modules' own tilt in degrees (getModulNeigung_grad(True)).</summary>
    Public ReadOnly Property ModulNeigung_Grad As Integer
        Get
            Return Me.getModulNeigung_grad(True)
        End Get
    End Property

    ''' <summary>
    ''' Die eben beim Legen des Gestells erstellte Bedarfsliste (008 UserDachZeichnung, Schienen verlängern) wird die
    ''' Bedarfsliste der Zeichnung, wie es zusaetzlicheInformationenSpeichern nach dem Legen aller Modulfelder tut.
    ''' </summary>
    Public Sub LetzteBedarfsListeErstellen(ByVal p_Liste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        Me.BedarfsListe = p_Liste
    End Sub

End Class

End Namespace
