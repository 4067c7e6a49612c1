' Models a two-layer clamp mounting rack: modules are clamped onto module carrier rails that rest
' on crossing base carrier rails, and each layer has its own Schienentyp. The maximum fixing span
' of each layer comes from that rail type's static table, which is looked up with the roof pitch,
' the module height, wind pressure and ground snow load. HakenProQm uses these spans, the
' cantilevers and the module gaps to estimate hook density on a large test field. getStueckliste
' adds the rails, connectors, clamps, screws and washers from the drawing's demand list to the
' base bill of materials. The two rail types are written to and read back from XML by their
' assembly-qualified type name.
Option Strict On

Namespace Renvotro.Gestellsystem

Partial Public Class ZweilagigesKlemmsystem
    Inherits Basis
    Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell

#Region "Attribute"
    ''' <summary>
    ''' Runs once, before the type is first used, and sets the class-wide dimensions in metres: end
    ''' clamp spacing 33 mm, mid clamp spacing 20 mm, rail length between 0.3 m and 20 m, and zero
    ''' tolerance.
    ''' </summary>
    Shared Sub New()
        c_ENDKLEMMABSTAND_M = CDec(33 / 1000)
        c_MITTELKLEMMASTAND_M = CDec(0.02)
        c_MAX_SCHIENENLAENGE_M = CDec(20)
        c_MIN_SCHIENENLAENGE_M = CDec(0.3)
        c_TOLERANZ_M = CDec(0)
    End Sub


    ''' <summary>
    ''' Rail type of the upper layer, which carries the modules; its static table limits the span in
    ''' the first dimension. It has no default, so the span getters throw if it is still Nothing.
    ''' </summary>
    Private m_ModulTraegerschienentyp As Renvotro.Typ.Schienentyp
    ''' <summary>
    ''' Rail type of the lower layer; its static table limits the span in the second dimension.
    ''' </summary>
    Private m_GrundTraegerschienentyp As Renvotro.Typ.Schienentyp

    Public Property ModulTraegerschienentyp As Renvotro.Typ.Schienentyp
        Get
            Return m_ModulTraegerschienentyp
        End Get
        Set(value As Renvotro.Typ.Schienentyp)
            m_ModulTraegerschienentyp = value
        End Set
    End Property

    Public Property GrundTraegerschienentyp As Renvotro.Typ.Schienentyp
        Get
            Return m_GrundTraegerschienentyp
        End Get
        Set(value As Renvotro.Typ.Schienentyp)
            m_GrundTraegerschienentyp = value
        End Set
    End Property

#End Region

#Region "Properties"

#Region "Gestellsystem"

    ''' <summary>
    ''' Abstand der Endklemme
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m
        Get
            ' getEndKlemme is called twice, once for the null check and once for the value. With
            ' no end clamp the spacing falls back to 0.033 m, the same as the 33 mm constant.
            If IsNothing(Me.getEndKlemme(Me.Modul, False)) Then
                Return CDec(0.033)
            End If
            ' Converts the clamp's spacing from millimetres to metres, e.g. 33 mm gives 0.033 m.
            Return CDec(CType(Me.getEndKlemme(Me.Modul, False), Renvotro.Artikel.Klemme).AbstandPVModule_mm / 1000)
        End Get
    End Property

    ''' <summary>
    ''' Haken pro QM
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property HakenProQm As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
        Get
            ' Density is estimated on a fixed field of 100 x 100 upright modules, so that edge
            ' effects from the two cantilevers and the minimum of two hooks per dimension become
            ' negligible.
            Dim iAnzModule As Integer = 100
            Dim iAnzModuleBreite As Integer = iAnzModule
            Dim iAnzModuleLaenge As Integer = iAnzModule
            Dim bHochkantAusrichtung As Boolean = True

            'Feldlänge und Feldbreite
            Dim dblFeldLaenge_m As Double = CDbl(iAnzModuleLaenge * Me.Modul.Laenge_mm / 1000 + (iAnzModuleLaenge - 1) * Me.VertikalAbstand_m(bHochkantAusrichtung))
            Dim dblFeldBreite_m As Double = CDbl(iAnzModuleBreite * Me.Modul.Breite_mm / 1000 + (iAnzModuleBreite - 1) * Me.HorizontalAbstand_m(bHochkantAusrichtung))

            'Anzahl Haken je Dimension
            Dim iAnzHakenLaenge As Integer = CInt(Math.Max(Math.Ceiling((dblFeldLaenge_m - CDbl(2 * Me.KragarmZweidimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(bHochkantAusrichtung))), 2))
            Dim iAnzHakenBreite As Integer = CInt(Math.Max(Math.Ceiling((dblFeldBreite_m - CDbl(2 * Me.KragarmEindimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(bHochkantAusrichtung))), 2))
            Dim iAnzHaken As Integer = iAnzHakenBreite * iAnzHakenLaenge

            ' Total hooks over field area in square metres; the result changes only through the
            ' module size and the static spans.
            Return CDec(iAnzHaken / (dblFeldLaenge_m * dblFeldBreite_m))
        End Get
    End Property


    ''' <summary>
    ''' Kragarmlänge
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Quer- und Hochkantmontage</remarks>
    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmEindimensional_m
        Get
            ' Always evaluated for upright mounting, regardless of how the modules are actually
            ' laid.
            Return CDec(getAuskragungKragarmEindimensional_m(True))
        End Get
    End Property
#End Region    '<-----Basis

#Region "Verzurrung"

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            Dim maxDK As Decimal

            ' The span comes straight from the module carrier rail's static table, keyed by roof
            ' pitch, module height for the given orientation, wind pressure and ground snow load.
            maxDK = Me.ModulTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

            Return CDec(maxDK)
        End Get
    End Property

    ''' <summary>
    ''' max Befestigungsmittelabstand erste Dimension (Schiene)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
        Get
            ' The extra distance and direction arguments are not used; the result is the same as
            ' the single-argument overload for the same orientation.
            With Me
                Return .MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End With
        End Get
    End Property

#End Region

#Region "Dimensionierung"


    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
        Get
            ' Fixed at 20 m by the shared constructor.
            Return c_MAX_SCHIENENLAENGE_M
        End Get
    End Property


    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteEindimensional_m
        Get
            ' Both rail layers are given the same width of 0.1 m.
            Return CDec(0.1)
        End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.Toleranz_m
        Get
            Return c_TOLERANZ_M
        End Get
    End Property

    Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
        Get
            ' Always uses upright mounting; see getAuskragungKragarmZweidimensional_m for the 30 %
            ' rule.
            Return CDec(getAuskragungKragarmZweidimensional_m(True))
        End Get
    End Property

    ''' <summary>
    ''' MaximalerBefestigungsMittelabstandZweiteDimension
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get

            Dim maxDK As Decimal

            ' Same lookup as the first dimension, but against the base carrier rail's table.
            maxDK = Me.GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

            Return CDec(maxDK)
        End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
        Get
            With Me
                ' Ignores the extra arguments, like the first-dimension overload.
                Return .MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
            End With
        End Get
    End Property
#End Region

    Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
        Get
            ' Delegates, so that both widths stay equal if the one-dimensional value changes.
            Return Me.SchienenbreiteEindimensional_m
        End Get
    End Property

#Region "Gestell"
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Upright mounting is allowed on every roof construction.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal

        Get
            ' Gap between neighbouring modules across the field: 20 mm when upright and 1 mm when
            ' laid across. HakenProQm adds these gaps to the field size.
            If p_Hochkant Then
                Return CDec(0.02)
            Else
                Return CDec(0.001)
            End If
        End Get

    End Property

    Public Overrides ReadOnly Property MaximaleFelddimension_m As System.Drawing.SizeF
        Get
            ' The field may be as long as one maximum rail in both directions, i.e. 20 x 20 m.
            Return New System.Drawing.SizeF(Me.MaximaleSchienenlaenge_m, Me.MaximaleSchienenlaenge_m)
        End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As System.Drawing.SizeF
        Get
            ' No lower field limit is enforced here, although rails have a 0.3 m minimum.
            Return New System.Drawing.SizeF(0.0F, 0.0F)
        End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
        Get
            ' Landscape mounting is allowed on every roof construction.
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
        Get
            ' Gap between module rows: 10 mm when upright and 20 mm when laid across.
            If p_Hochkant Then
                Return CDec(0.01)
            Else
                Return CDec(0.02)
            End If

        End Get
    End Property


#End Region


#End Region

#Region "Modul"

    Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
        Get
            ' A new module field object is built on every access, so callers do not share state
            ' through it.
            Return New Renvotro.Modulfeld.KlemmsystemZweilagig
        End Get
    End Property
#End Region

#Region "Überschriebene Methoden"
    ''' <summary>
    ''' Überschreibt die Gleichheit
    ''' </summary>
    ''' <param name="p1"></param>
    ''' <param name="p2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        ' Base equality is checked first. If p1 is not a ZweilagigesKlemmsystem, base equality
        ' alone decides. Otherwise both rail types must match as well, and p2 is cast to the same
        ' type.
        If Basis.Equals(p1, p2) Then
            If TypeOf p1 Is Renvotro.Gestellsystem.ZweilagigesKlemmsystem Then
                Dim basis1 As Renvotro.Gestellsystem.ZweilagigesKlemmsystem = CType(p1, Renvotro.Gestellsystem.ZweilagigesKlemmsystem)
                Dim basis2 As Renvotro.Gestellsystem.ZweilagigesKlemmsystem = CType(p2, Renvotro.Gestellsystem.ZweilagigesKlemmsystem)
                If Lanvotra.Typ.Schienentyp.Equals(basis1.ModulTraegerschienentyp, basis2.ModulTraegerschienentyp) Then
                    If Lanvotra.Typ.Schienentyp.Equals(basis1.GrundTraegerschienentyp, basis2.GrundTraegerschienentyp) Then
                        Return True
                    End If
                End If
                Return False
            End If
            Return True
        End If
        Return False
    End Function
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Passes Me as p1, so the rail types are always compared for instances of this class.
        Return Equals(Me, obj)
    End Function
    ''' <summary>
    ''' Überschereibt das Kopieren
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Copy() As Object
        ' Builds a new instance from this one through the constructor that takes an existing
        ' ZweilagigesKlemmsystem.
        Return New Renvotro.Gestellsystem.ZweilagigesKlemmsystem(Me)
    End Function

#Region "Kragarmlaenge"
    ''' <summary>
    ''' Auskragung des Kragarms (30% der Modulbreite)
    ''' </summary>
    Private Function getAuskragungKragarmEindimensional_m(p_Hochkant As Boolean) As Double

        Dim dblSicherheitsAuskragung As Double

        ' 30 % of the module width for the given orientation, in metres.
        dblSicherheitsAuskragung = CDbl(Me.getModulBreite_m(p_Hochkant)) * (0.3)

        Return dblSicherheitsAuskragung

    End Function

    ''' <summary>
    ''' Auskragung des Kragarms (30% der Modullänge)
    ''' </summary>
    Private Function getAuskragungKragarmZweidimensional_m(p_Hochkant As Boolean) As Double

        Dim dblSicherheitsAuskragung As Double

        ' 30 % of the module length converted from millimetres, e.g. 1700 mm gives 0.51 m.
        ' p_Hochkant does not affect this value.
        dblSicherheitsAuskragung = CDbl(Me.Modul.Laenge_mm) * (0.3) * 0.001

        Return dblSicherheitsAuskragung

    End Function
#End Region

#Region "Stückliste"
    ''' <summary>
    ''' Gibt einen Teil der Stückliste bezüglich des Unterkostruktionsystems des Produktes zurück
    ''' </summary>
    ''' <returns>Liste an Items</returns>
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        'Liste an Artikeln die zum Produkt gehören
        Dim lst_BillOfMaterialsItem As System.Collections.Generic.List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        ' Starts from the base class list, so that items shared by all rack systems come first and
        ' the items below are appended to it.
        lst_BillOfMaterialsItem = MyBase.getStueckliste(p_Dachzeichung)

        ' p_Dachzeichung must be a Dachzeichnung; CType throws InvalidCastException for any other
        ' object type.
        With CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            Dim bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = .BedarfsListe
            ' Without a demand list, only the base items are returned.
            If IsNothing(bedarfsliste) Then Return lst_BillOfMaterialsItem

            'Quermontageschienen hinzufügen
            Me.getSchienen(lst_BillOfMaterialsItem, bedarfsliste.ListeQuerMontageSchienen, Me.ModulTraegerschienentyp, .ID)
            'Grundmontageschienen hinzufügen
            Me.getSchienen(lst_BillOfMaterialsItem, bedarfsliste.ListeGrundMontageSchienen, Me.GrundTraegerschienentyp, .ID)


            'Verbinder
            Dim p_Verbinder As Renvotro.Artikel.Unterkonstruktion = Me.getVerbinder
            ' One connector per point where the two rail layers cross. Nothing is added when there
            ' are no crossings or the connector article cannot be loaded.
            If bedarfsliste.AnzahlDerSchnittpunkteDerSchienen > 0 AndAlso Not IsNothing(p_Verbinder) Then
                'Verbinder gesamt
                lst_BillOfMaterialsItem.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(bedarfsliste.AnzahlDerSchnittpunkteDerSchienen), 1, p_Verbinder, .ID))
                'Bolzen zum verbinden
                Dim verbinderBolzen As Galnelio.Artikel.Artikel = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("SHS-BOLZ7.5*170")
                If Not IsNothing(verbinderBolzen) Then
                    lst_BillOfMaterialsItem.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, CDec(bedarfsliste.AnzahlDerSchnittpunkteDerSchienen), 1, verbinderBolzen, .ID))
                End If
            End If

            'Endklemme
            Dim AnzahlEndklemme As Integer = bedarfsliste.AnzahlEndklemmen_St
            Dim AnzahlMittelklemme As Integer = bedarfsliste.AnzahlMittelklemmen_St

            ' The version-2 flag only selects the mid clamp and its screws; the end clamp is
            ' chosen without it. Without a Klemme it stays False.
            Dim Version2_wird_verwendet As Boolean = False
            If Not IsNothing(Me.Klemme) Then
                Version2_wird_verwendet = Me.Klemme.istVersion2
            End If

            ' End clamps and their cap screws use the same count, one screw per clamp. Each
            ' article is skipped on its own if it cannot be found.
            If AnzahlEndklemme > 0 Then
                'Klemme
                Dim EndKlemme As Galnelio.Artikel.Artikel = Me.getEndKlemme(Me.Modul, False)
                If Not IsNothing(EndKlemme) Then
                    lst_BillOfMaterialsItem.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlEndklemme, 1, EndKlemme, .ID))
                End If
                'Schrauben für Klemme
                Dim Kopfschrauben_Endklemme As Renvotro.Artikel.Schraube = Me.getEndKlemmeZylinderKopfschrauben(Me.Modul)
                If Not IsNothing(Kopfschrauben_Endklemme) Then
                    lst_BillOfMaterialsItem.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlEndklemme, 1, Kopfschrauben_Endklemme, .ID))
                End If
            End If

            ' Mid clamps follow the same pattern: one screw per clamp, both chosen by module and
            ' clamp version.
            If AnzahlMittelklemme > 0 Then
                'Mittelklemme
                Dim Mittelklemme As Galnelio.Artikel.Artikel = Me.getMittelKlemme(Me.Modul, Version2_wird_verwendet, False)
                If Not IsNothing(Mittelklemme) Then
                    lst_BillOfMaterialsItem.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittelklemme, 1, Mittelklemme, .ID))
                End If
                'Schrauben für Klemme
                Dim Kopfschrauben_Mittelklemme As Renvotro.Artikel.Schraube = Me.getMittelKlemmeZylinderKopfschrauben(Me.Modul, Version2_wird_verwendet)
                If Not IsNothing(Kopfschrauben_Mittelklemme) Then
                    lst_BillOfMaterialsItem.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittelklemme, 1, Kopfschrauben_Mittelklemme, .ID))
                End If
            End If

            'ggf. Unterlegscheiben für Klemmenschrauben
            If AnzahlMittelklemme + AnzahlEndklemme > 0 Then
                ' One washer per clamp screw, so for 4 end clamps and 10 mid clamps 14 washers are
                ' listed.
                Dim unterlegscheibe As Galnelio.Artikel.Artikel = Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben("Unterlegscheibe M8 DIN 9021 )")
                If Not IsNothing(unterlegscheibe) Then
                    lst_BillOfMaterialsItem.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlMittelklemme + AnzahlEndklemme, 1, unterlegscheibe, .ID))
                End If
            End If


            Return lst_BillOfMaterialsItem
        End With
    End Function
#End Region

#Region "Artikel laden"
    ''' <summary>
    ''' Verbinder laden
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getVerbinder() As Renvotro.Artikel.Unterkonstruktion
        Dim returnUnterkonstruktion As Renvotro.Artikel.Unterkonstruktion = Nothing
        ' Loaded by a fixed article key. A returned article that is not an Unterkonstruktion makes
        ' CType throw, while Nothing passes through and causes getStueckliste to skip the
        ' connectors.
        returnUnterkonstruktion = CType(Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion("SHS-END-CL275.5"), Renvotro.Artikel.Unterkonstruktion)
        Return returnUnterkonstruktion
    End Function
#End Region

#End Region

#Region "XML"

    Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
        ' Base data is written first, and ReadXmlSelect relies on the base class to handle its own
        ' elements.
        MyBase.WriteXml(writer)

        If IsNothing(Me.ModulTraegerschienentyp) = False Then
            writer.WriteStartElement("ModulTraegerschienentyp")
            ' The assembly-qualified type name lets ReadXmlSelect recreate the exact Schienentyp
            ' subclass. An unset rail type writes no element and stays Nothing after reading.
            writer.WriteAttributeString("Type", Me.ModulTraegerschienentyp.GetType.AssemblyQualifiedName)
            Me.ModulTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If IsNothing(Me.GrundTraegerschienentyp) = False Then
            writer.WriteStartElement("GrundTraegerschienentyp")
            writer.WriteAttributeString("Type", GrundTraegerschienentyp.GetType.AssemblyQualifiedName)
            Me.GrundTraegerschienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
    End Sub

    Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case "ModulTraegerschienentyp"
                Dim sType As String = p_reader.GetAttribute("Type")
                ' If the type name cannot be resolved, tp is Nothing, IsAssignableFrom returns
                ' False and the name is reported in an InvalidCastException.
                Dim tp As Type = Type.GetType(sType)
                If Not GetType(Renvotro.Typ.Schienentyp).IsAssignableFrom(tp) Then
                    Throw New InvalidCastException(sType)
                End If
                ' Creates the instance through its public parameterless constructor, then lets it
                ' read its own content from the reader.
                Me.ModulTraegerschienentyp = CType(tp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Renvotro.Typ.Schienentyp)
                Me.ModulTraegerschienentyp.ReadXml(p_reader)
            Case "GrundTraegerschienentyp"
                Dim sType As String = p_reader.GetAttribute("Type")
                Dim tp As Type = Type.GetType(sType)
                If Not GetType(Renvotro.Typ.Schienentyp).IsAssignableFrom(tp) Then
                    Throw New InvalidCastException(sType)
                End If
                Me.GrundTraegerschienentyp = CType(tp.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Renvotro.Typ.Schienentyp)
                Me.GrundTraegerschienentyp.ReadXml(p_reader)
            Case Else
                ' Any element not named here goes to the base class, whose result is returned
                ' unchanged.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        ' True signals that the element was consumed by this class.
        Return True
    End Function
#End Region


End Class

End Namespace
