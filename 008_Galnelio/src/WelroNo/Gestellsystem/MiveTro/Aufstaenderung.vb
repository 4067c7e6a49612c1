' Computes the geometry and parts list for a rack that props modules up at a tilt angle, on top of
' the shared base rack and the one-dimensional rack interface. The tilt angle, the roof pitch and
' the sun incidence angle give each module's projected height and the gap needed between rows.
' AbstandModulspitzeZuModulspitze and getLaengeRueckblech_m build on those two values.
' getStueckliste turns a roof drawing's demand list and module count into bill-of-materials items
' looked up by fixed article numbers. The three own fields are set by the constructors, copied by
' Copy, round-tripped through XML and compared in Equals, while the base class handles everything
' else.
Imports System.Xml
Imports Galnelio.Interface.Gestellsystem
Namespace PVscout.Gestellsystem.MiveTro
Partial Public Class Aufstaenderung
    Inherits BasisGestellMiveTro
    Implements IEindimensionalesGestellsystem

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Hands the load, roof and fastener settings to the base class and keeps the three
    ''' tilt-specific settings here; the integer tilt angle is widened into the Decimal field.
    ''' </summary>
    Public Sub New(ByVal p_Befestigungsmittel As Global.MiveTro.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_Holzschraube As Global.MiveTro.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_jedeXteDk As Integer, ByVal p_AufstaenderungsWinkel As Integer, ByVal p_SonnenEinfallswinkel_Grad As Integer, ByVal p_SeitenblechVerwenden As Boolean, ByVal p_Bautenschutz As Global.MiveTro.Typ.Bautenschutz)
        MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv, p_jedeXteDk, p_Bautenschutz)
        m_AufstaenderungsWinkel = p_AufstaenderungsWinkel
        m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
        m_SeitenblechVerwenden = p_SeitenblechVerwenden
    End Sub

    ''' <summary>
    ''' Copy constructor used by Copy: the base part is copied from the template first, then the
    ''' three fields of this class.
    ''' </summary>
    Public Sub New(ByVal p_Vorlage As Aufstaenderung)
        MyBase.New(p_Vorlage)
        m_AufstaenderungsWinkel = p_Vorlage.m_AufstaenderungsWinkel
        m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
        m_SeitenblechVerwenden = p_Vorlage.m_SeitenblechVerwenden
    End Sub

    ''' <summary>
    ''' Sun incidence angle in degrees; it enters VertikalAbstand_m as gamma, where a larger angle
    ''' shortens the row gap.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Integer
    ''' <summary>
    ''' Tilt angle in degrees; it drives the projected module height, the row gap, the back plate
    ''' length and the choice of side plate.
    ''' </summary>
    Private m_AufstaenderungsWinkel As Decimal
    ''' <summary>
    ''' When True, getStueckliste adds side plates to the parts list.
    ''' </summary>
    Private m_SeitenblechVerwenden As Boolean

#Region "Schienen"

#Region "Properties"

    Public Property SeitenblechVerwenden As Boolean
        Get
            Return Me.m_SeitenblechVerwenden
        End Get
        Set(value As Boolean)
            Me.m_SeitenblechVerwenden = value
        End Set
    End Property

    Public Property Sonneneinfallswinkwel_Grad As Integer
        Get
            Return Me.m_SonnenEinfallswinkel_Grad
        End Get
        Set(value As Integer)
            Me.m_SonnenEinfallswinkel_Grad = value
        End Set
    End Property

    ''' <summary>
    ''' Always the first entry of the rail type table, whatever the module, loads or orientation.
    ''' </summary>
    Public ReadOnly Property SchienenTyp As Global.MiveTro.Typ.Schienentyp
        Get
            Return ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp.Item(0)
        End Get
    End Property

#End Region

#End Region

#Region "Aufstaenderung"

#Region "Properties"

    Default Public Overrides ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal
        Get
            ' Row pitch is the free gap plus the projected module height. Example: a 1 m module at
            ' 30° tilt on a flat roof with 30° incidence gives 0.866 + 0.866 = 1.732 m.
            Dim p As Single = CSng(Me.VertikalAbstand_m(p_Hochkant)) + Me.ModulAbmessungEffektiv_m(p_Hochkant).Height
            Return CDec(p)
        End Get
    End Property

    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
        Get
            Return Me.m_AufstaenderungsWinkel
        End Get
    End Property

#End Region

#Region "Methoden"

#Region "Stückliste erstellen"

    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        'Erstellen einer neuen Liste
        Dim Liste As New List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        'Auflösen des übergebenen Objects in eine Dachzeichung
        Dim DachZeichung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

        'Grundberechnung
        Dim Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = DachZeichung.BedarfsListe

        ' Without a demand list there are no rail or end clamp counts, so an empty list is
        ' returned rather than a partial one.
        If Bedarf Is Nothing Then
            'kann nicht ermittelt werden, da Sie erst in Verbindung mit einem Haken ermittelt werden kann
            Return Liste
        End If

        'Schienen zählen
        Dim Schienen As Integer = getSchienen(Liste, Bedarf.ListeGrundMontageSchienen, Me.SchienenTyp, DachZeichung.ID)

        ' Both names take the rail count returned by getSchienen; only GrundSchienen is read
        ' further down, as the mat quantity.
        Dim MontageSchienen As Integer = Schienen
        Dim GrundSchienen As Integer = Schienen

        'Bautenschutzmatten

        Dim Artikel_ As Galnelio.Artikel.Artikel = Nothing

        ' Without building protection (not ticked on the screen) the system holds none and no mat is listed.
        If Bautenschutz IsNot Nothing Then Artikel_ = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro(Bautenschutz.Artikelnummer)
        If Not Artikel_ Is Nothing Then
            ' One building protection mat per counted rail.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(GrundSchienen), 1, Artikel_, DachZeichung.ID))
        End If


        'Schrauben Flachkopf 8,0x20 blank --> 4 Stk pro Modul
        Artikel_ = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("4101696")
        ' Each lookup below may return Nothing, in which case that position is simply left out of
        ' the list.
        If Not Artikel_ Is Nothing Then
            ' Four per module: 10 modules give 40 screws.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, DachZeichung.ListePVModule.Count * 4, 1, Artikel_, DachZeichung.ID))
        End If

        'Mittelklemme
        Artikel_ = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro("4100690")
        If Not Artikel_ Is Nothing Then
            ' One middle clamp per module, so 10 modules give 10 clamps.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, DachZeichung.ListePVModule.Count, 1, Artikel_, DachZeichung.ID))
        End If

        'Endklemme
        Artikel_ = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro("4101102")
        If Not Artikel_ Is Nothing Then
            ' End clamps are also counted per module here, not from the demand list.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, DachZeichung.ListePVModule.Count, 1, Artikel_, DachZeichung.ID))
        End If

        'Schrauben Sechskant 8,0x35-15 blank --> 4 pro Klemme, also pro Modul
        Artikel_ = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("4100582")
        If Not Artikel_ Is Nothing Then
            ' Four hex screws per module, matching the four flat-head screws above.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, DachZeichung.ListePVModule.Count * 4, 1, Artikel_, DachZeichung.ID))
        End If

        If SeitenblechVerwenden = True Then

            ' Tilts up to and including 20° use the first side plate article, and steeper tilts
            ' use the second; both take two plates per end clamp counted in the demand list.
            If Aufstaenderungswinkel_Grad <= 20 Then
                ' Seitenblech alt
                Artikel_ = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro("4100664")
                If Not Artikel_ Is Nothing Then
                    Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Bedarf.AnzahlEndklemmen_St * 2, 1, Artikel_, DachZeichung.ID))
                End If
            Else
                ' Seitenblech neu
                Artikel_ = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro("4100674")
                If Not Artikel_ Is Nothing Then
                    Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, Bedarf.AnzahlEndklemmen_St * 2, 1, Artikel_, DachZeichung.ID))
                End If
            End If
        End If

        ' Distanzstück Sechskant 8,0x22 blank
        Artikel_ = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro("4100576")
        ' With 10 modules this lists 9 spacers; an empty drawing gives Max(0, -1) = 0.
        If Not Artikel_ Is Nothing Then
            ' One spacer fewer than there are modules, never below zero.
            Liste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CInt(Math.Max(0, DachZeichung.ListePVModule.Count - 1)), 1, Artikel_, DachZeichung.ID))
        End If


        Return Liste
    End Function
#End Region

    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m

        Get
            'Achtung: Bei diesem Gestell die Endklemmen auf die Mittelklemme setzen.
            ' Die Gestellsoftware kann diesen Wert noch nicht ermitteln
            Return 0D
        End Get
    End Property

    ''' <summary>
    ''' Fixed at zero regardless of module or load data.
    ''' </summary>
    Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm

        Get
            Return 0D
        End Get
    End Property

    ''' <summary>
    ''' Fixed at 99999, independent of any input.
    ''' </summary>
    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
        Get
            Return 99999D
        End Get
    End Property

    ''' <summary>
    ''' Liefert den größten Abstand zwischen 2 Dachhaken, wenn die Module längs orientiert sind (p_Hochkant)
    ''' </summary>
    ''' <param name="p_Hochkant"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m

        Get
            Return 99999D
        End Get
    End Property

    ''' <summary>
    ''' Like the one-argument overload, this ignores orientation, hook spacing and hook direction
    ''' and returns 99999.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m

        Get
            Return 99999D
        End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m

        Get
            Return 99999D
        End Get
    End Property

    ''' <summary>
    ''' Fixed rail width of 0.1 m.
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m

        Get
            Return 0.1D
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m

        Get
            Return 0.001D
        End Get
    End Property

    ''' <summary>
    ''' Portrait mounting is refused for every roof construction, while landscape mounting below is
    ''' always allowed.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean

        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' 9999 by 9999 metres as maximum and 0 by 0 as minimum, so field size is not restricted by
    ''' this rack.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m() As SizeF

        Get
            Dim sz As New SizeF(9999, 9999)
            Return sz
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m() As SizeF

        Get
            Dim sz As New SizeF(0, 0)
            Return sz
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Each read creates a new module field object, so callers do not share one instance.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            Return New Global.MiveTro.Modulfeld.Aufstaenderung()
        End Get
    End Property


    ''' <summary>
    ''' Modules sit 1 mm apart side by side, for both orientations.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            Return 0.001D
        End Get
    End Property

    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
        Get
            ' Width stays as is; height is projected onto the roof by the cosine of the tilt.
            ' Example: 1.7 m at 20° gives about 1.7 × 0.940 = 1.597 m.
            Dim sz As New SizeF(CSng(Me.getModulBreite_m(p_Hochkant)), CSng(CDbl(Me.getModulHoehe_m(p_Hochkant)) * Math.Cos(CDbl(Me.Aufstaenderungswinkel_Grad) * Math.PI / 180)))
            Return (sz)
        End Get
    End Property


    ''' <summary>
    ''' Die Funktion ermittelt sich den Vertikalabstand des Moduls zum Dach in Meter.
    ''' </summary>
    ''' <param name="p_Hochkant">Gibt an, ob das Modul Hochkant oder Quer angebracht wurde.</param>
    ''' <value></value>
    ''' <returns>den Abstand des Moduls zum Dach in Meter.</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
        Get

            ' The formula uses module height h, tilt alpha, roof pitch beta and incidence gamma:
            ' cos(alpha)h/cos(beta) + sin(beta)(sin(alpha)h - cos(alpha)h tan(beta)) +
            ' cos(beta)(same bracket)/tan(beta+gamma). This is the distance from one row's foot to
            ' the next, and the projected height is subtracted from it afterwards.
            Dim daModulHoehe As Double = CDbl(Me.getModulHoehe_m(p_Hochkant))
            Try
                Dim dcVertikalAbstand As Decimal
                ' On a flat roof this reduces to cos(alpha)h + sin(alpha)h/tan(gamma). With beta
                ' and gamma both zero, tan(0) makes the division infinite, and CDec then throws.
                dcVertikalAbstand = CDec(Math.Cos(CDbl(getAlpha(CDec(Me.m_AufstaenderungsWinkel)))) * daModulHoehe / Math.Cos(CDbl(getBeta(Me.Dachneigung_Grad))) _
                + Math.Sin(CDbl(getBeta(Me.Dachneigung_Grad))) * (Math.Sin(CDbl(getAlpha(CDec(Me.m_AufstaenderungsWinkel)))) * daModulHoehe - Math.Cos(CDbl(getAlpha(CDec(Me.m_AufstaenderungsWinkel)))) * daModulHoehe _
                * Math.Tan(CDbl(getBeta(Me.Dachneigung_Grad)))) + Math.Cos(CDbl(getBeta(Me.Dachneigung_Grad))) * (Math.Sin(CDbl(getAlpha(CDec(Me.m_AufstaenderungsWinkel)))) * daModulHoehe - Math.Cos(CDbl(getAlpha(CDec(Me.m_AufstaenderungsWinkel)))) * daModulHoehe _
                * Math.Tan(CDbl(getBeta(Me.Dachneigung_Grad)))) / Math.Tan(CDbl(getBeta(Me.Dachneigung_Grad) + getGamma(CDec(Me.m_SonnenEinfallswinkel_Grad)))))

                ' Subtracting the projected height leaves the free gap, and negative results are
                ' clamped to 0. Example: h = 1 m, alpha = gamma = 30°, flat roof gives 0.866 +
                ' 0.5/0.577 - 0.866 = 0.866 m.
                Return New Decimal(Math.Max(CSng(dcVertikalAbstand) - Me.ModulAbmessungEffektiv_m(p_Hochkant).Height, 0.0F))

            Catch ex As Exception
                ' Any exception, including the overflow from an infinite intermediate, yields a
                ' gap of 0.
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>Der Winkel Alpha in Bogenmaß.</summary>
    ''' <param name="anstellwinkel_grad">Winkel Alpha in Grad.</param>
    ''' <returns>Der Winkel Alpha in Bogenmaß.</returns>
    ''' <remarks></remarks>
    Private Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
        ' Degrees to radians, e.g. 30 gives about 0.5236; getBeta and getGamma do the same for
        ' their angles.
        Return CDec(CDbl(anstellwinkel_grad) * Math.PI / 180)
    End Function

    ''' <summary>Der Winkel Beta in Bogenmaß.</summary>
    ''' <param name="neigung_grad">Winkel Beta in Grad.</param>
    ''' <returns>Der Winkel Beta in Bogenmaß.</returns>
    ''' <remarks></remarks>
    Private Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
        Return CDec(CDbl(neigung_grad) * Math.PI / 180)
    End Function

    ''' <summary>Der Winkel Gamma in Bogenmaß.</summary>
    ''' <param name="einfallwinkel_grad">Winkel Gamma in Grad.</param>
    ''' <returns>Der Winkel Gamma in Bogenmaß.</returns>
    ''' <remarks></remarks>
    Private Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
        Return CDec(CDbl(einfallwinkel_grad) * Math.PI / 180)
    End Function

    Public Function getLaengeRueckblech_m(ByVal p_hochkant As Boolean) As Double
        Dim PiOverOneEighty As Double = Math.PI / 180
        ' The projected height times tan(tilt) equals h·sin(tilt), the rise of the module's upper
        ' edge, rounded to 5 decimals. Example: a 1 m module at 30° gives 0.5 m.
        Return Math.Round(Me.ModulAbmessungEffektiv_m(p_hochkant).Height * Math.Tan(CDbl(Me.Aufstaenderungswinkel_Grad) * PiOverOneEighty), 5)
    End Function

#End Region

#End Region

#Region "Convert"

    Public Overrides Function Copy() As Object
        ' Returns a new object built by the copy constructor, so the base state and all three
        ' fields are carried over.
        Return New Aufstaenderung(Me)
    End Function

#End Region

#Region "XML Import Export"

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        ' Handles the three elements written by WriteXml and passes every other element to the
        ' base class; True means the element was consumed here.
        Select Case p_reader.LocalName
            Case "aufstaenderungswinkelDeg"
                ' Both angles are parsed as Int32, so a non-integer value in the file makes
                ' XmlConvert throw a FormatException.
                Me.m_AufstaenderungsWinkel = CInt(XmlConvert.ToInt32(p_reader.ReadElementString))
            Case "sonneneinfallswinkelDeg"
                Me.m_SonnenEinfallswinkel_Grad = CInt(XmlConvert.ToInt32(p_reader.ReadElementString))
            Case "SeitenblechVerwenden"
                Me.m_SeitenblechVerwenden = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString)
            Case Else
                'Alles weitere machen wir in der Basisklasse
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' Den Basisknoten in Ordnung rufen
        MyBase.WriteXml(writer)

        ' Allgemeine Daten schreiben
        writer.WriteElementString("aufstaenderungswinkelDeg", XmlConvert.ToString(m_AufstaenderungsWinkel))
        ' Element names must stay identical to the cases in ReadXmlSelect, or the values are lost
        ' on reload.
        writer.WriteElementString("sonneneinfallswinkelDeg", XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))
        writer.WriteElementString("SeitenblechVerwenden", XmlConvert.ToString(m_SeitenblechVerwenden))
    End Sub

#End Region

#Region "Equals"


    ''' <summary>
    ''' Two objects are equal only if the base comparison succeeds, both are of this type, and tilt,
    ''' incidence angle and side plate flag all match.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        'Auf die Basisklasse delegieren
        If Not BasisGestellMiveTro.Equals(p1, p2) Then
            Return False
        End If

        'Ungleicher Typ, also False
        If Not TypeOf p1 Is Aufstaenderung OrElse Not TypeOf p2 Is Aufstaenderung Then
            Return False
        End If

        'Wenn wir hier weiter machen können, dann ist p1 VOM GLEICHEN TYP, also kann man sie zuweisen:
        Dim Sell As Aufstaenderung = DirectCast(p1, Aufstaenderung)
        Dim Buy As Aufstaenderung = DirectCast(p2, Aufstaenderung)

        If Sell.Aufstaenderungswinkel_Grad <> Buy.Aufstaenderungswinkel_Grad Then
            Return False
        End If
        If Sell.Sonneneinfallswinkwel_Grad <> Buy.Sonneneinfallswinkwel_Grad Then
            Return False
        End If
        If Sell.SeitenblechVerwenden <> Buy.SeitenblechVerwenden Then
            Return False
        End If

        Return True
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Resolves to the Shared two-argument overload above, with this object as the first
        ' argument.
        Return Equals(Me, obj)
    End Function
#End Region

End Class
End Namespace
