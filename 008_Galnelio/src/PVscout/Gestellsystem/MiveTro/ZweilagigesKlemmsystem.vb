' Models a two-layer clamp mounting frame in which module-carrier rails rest on base-carrier
' rails, each layer with its own rail type whose statics table gives the maximum fixing spacing
' along one dimension. Fixed and clamp-derived geometry (module gaps, cantilevers, rail lengths)
' feed HakenProQm, which estimates hooks per square metre over a model field of 100 by 100
' portrait modules. getStueckliste takes the base class's bill of materials and adds both rail
' lists, connectors at rail crossings, and end and middle clamps counted in the drawing's
' requirement list. The copy constructor, Equals and the XML methods carry the two rail types and
' the clamp system on top of what the base class handles.
Imports Galnelio
Imports MiveTro.Artikel
Imports Galnelio.Helper
Imports System.Xml
Imports MiveTro.Typ

Namespace PVscout.Gestellsystem.MiveTro

    ''' <summary>
    ''' Beinhaltet die funktionalen Unterschiede eines LorvofenKlemmsystems zu denen einer Schienenanlage
    ''' </summary>
    Partial Public Class ZweilagigesKlemmsystem
        Inherits BasisGestellMiveTro
        Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell
        ' Element names of the two rail types and the clamp system in the XML.
        Private Const XML_MODUL_TRAEGERSCHIENENTYP As String = "ModulTraegerschienentyp"
        Private Const XML_Grund_TRAEGERSCHIENENTYP As String = "GrundTraegerschienentyp"
        Private Const XML_KLEMMSYSTEM As String = "Klemmsystem"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The base class receives the fixing, module, load and screw settings plus Nothing as its
        ''' last argument; the two rail types, the clamp system and TrapezAktiv are set afterwards
        ''' because the base constructor takes none of them.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.MiveTro.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_EloxierteKlemmenVerwenden As Boolean, ByVal p_ModulTraegerschienentyp As Global.MiveTro.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.MiveTro.Typ.Schienentyp, ByVal p_Klemmsystem As Global.MiveTro.Typ.Klemmsystem, ByVal p_Holzschraube As Global.MiveTro.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, ByVal p_TrapezAktiv As Boolean, ByVal p_jedeXteDk As Integer)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_EloxierteKlemmenVerwenden, p_Holzschraube, p_HolzschraubeAktiv, p_jedeXteDk, Nothing)
            Me.ModulTraegerschienentyp = p_ModulTraegerschienentyp
            Me.GrundTraegerschienentyp = p_GrundTraegerschienentyp
            Me.Klemmsystem = p_Klemmsystem
            Me.TrapezAktiv = p_TrapezAktiv
        End Sub

        ''' <summary>
        ''' Copy relies on this constructor; the two rail types and the clamp system are assigned
        ''' from the template, so both instances refer to the same objects.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As ZweilagigesKlemmsystem)
            MyBase.New(p_Vorlage)
            Me.ModulTraegerschienentyp = p_Vorlage.ModulTraegerschienentyp
            Me.GrundTraegerschienentyp = p_Vorlage.GrundTraegerschienentyp
            Me.Klemmsystem = p_Vorlage.Klemmsystem
            Me.TrapezAktiv = p_Vorlage.TrapezAktiv
        End Sub


#Region "Private Const"


        ''' <summary>
        ''' Reported as MaximaleSchienenlaenge_m and used for both sides of MaximaleFelddimension_m,
        ''' so a field is limited to 20 m by 20 m.
        ''' </summary>
        Private Shared ReadOnly c_MAX_SCHIENENLAENGE_M As Decimal = 20.0
        ''' <summary>
        ''' Fallback end clamp gap in metres, used only when no end clamp article exists for the
        ''' current module.
        ''' </summary>
        Private Shared ReadOnly c_ENDKLEMMABSTAND_M As Decimal = 0.033
        ''' <summary>
        ''' Fallback module gap in metres for HorizontalAbstand_m and VertikalAbstand_m when no
        ''' middle clamp article exists.
        ''' </summary>
        Private Shared ReadOnly c_MITTELKLEMMASTAND_M As Decimal = 0.02
        ''' <summary>
        ''' Returned unchanged by Toleranz_m.
        ''' </summary>
        Private Shared ReadOnly c_TOLERANZ_M As Decimal = 0.0
        Private Shared ReadOnly c_MIN_SCHIENENLAENGE_M As Decimal = 0.3
#End Region

#Region "Properties"

        Public Property ModulTraegerschienentyp() As Schienentyp

        Public Property GrundTraegerschienentyp() As Schienentyp

        Public Property Klemmsystem() As Klemmsystem

        ''' <summary>
        ''' The end clamp's gap in millimetres is converted to metres, e.g. 33 mm gives 0.033;
        ''' without an end clamp article the 0.033 m constant is used.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.EndklemmAbstand_m
            Get
                If Me.getEndKlemme(Modul) Is Nothing Then
                    Return ZweilagigesKlemmsystem.c_ENDKLEMMABSTAND_M
                End If
                Return Me.getEndKlemme(Modul).AbstandPVModule_mm / 1000
            End Get
        End Property

        ''' <summary>
        ''' Wahr falls das Montagesystem eine Trapezmontage zulässt
        ''' </summary>
        Public Property TrapezAktiv() As Boolean

        ''' <summary>
        ''' Estimates hook density on a model field of 100 by 100 portrait modules. Example: module
        ''' 1700 x 1000 mm, vertical gap 0.01 m, middle clamp gap 0.02 m gives a length of 170.99 m
        ''' and a width of 101.98 m; with spacings of 1.2 m and 1.5 m, (170.99 - 0.6) / 1.2 rounds
        ''' up to 142 and (101.98 - 0.6) / 1.5 to 68, so 9656 hooks over 17437.56 m², about 0.554
        ''' per m².
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.HakenProQm
            Get
                Dim hakenbreite As Integer
                Dim hakenanzahl As Integer
                Dim hakenlänge As Integer
                Dim modulanzahlBreite As Integer
                Dim modulanzahlLaenge As Integer
                Dim feldbreite As Double
                Dim hochkant As Boolean
                Dim feldlaenge As Double
                Dim modulanzahl As Integer

                modulanzahl = 100
                modulanzahlBreite = modulanzahl
                modulanzahlLaenge = modulanzahl
                hochkant = True

                ' Field length is the module lengths plus the 99 vertical gaps between them; the
                ' width uses module widths and horizontal gaps the same way.
                feldlaenge = modulanzahlLaenge * Modul.Laenge_mm / 1000 + (modulanzahlLaenge - 1) * Me.VertikalAbstand_m(hochkant)
                feldbreite = modulanzahlBreite * Modul.Breite_mm / 1000 + (modulanzahlBreite - 1) * Me.HorizontalAbstand_m(hochkant)

                ' Both cantilevers are subtracted before dividing by the permitted spacing, the
                ' quotient is rounded up, and at least two hook rows are kept per direction even
                ' for very small fields.
                hakenlänge = CInt(Math.Max(Math.Ceiling((feldlaenge - 2 * Me.KragarmZweidimensional_m) / Me.MaximalerBefestigungsMittelabstandErsteDimension_m(hochkant)), 2))
                hakenbreite = CInt(Math.Max(Math.Ceiling((feldbreite - 2 * Me.KragarmEindimensional_m) / Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(hochkant)), 2))

                ' The hook count is the product of the rows along the length and the rows along
                ' the width.
                hakenanzahl = hakenbreite * hakenlänge

                Return CDec(hakenanzahl / (feldlaenge * feldbreite))

            End Get
        End Property

        ''' <summary>
        ''' Gibt die Dimension des Kragarmes zurück
        ''' </summary>
        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmEindimensional_m
            Get
                ' Fixed 0.3 m cantilever, subtracted twice from the field width in HakenProQm.
                Return 0.3
            End Get
        End Property

        ''' <summary>
        ''' Looks up the module-carrier rail's statics table with roof pitch, module height for the
        ''' given orientation, wind pressure and ground snow load; the result is used as the maximum
        ''' fixing spacing along the field length.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Dim l_Statikwert As Decimal = Me.ModulTraegerschienentyp.StatikWerteTabelle.getTabellenwert(
                                              Me.Dachneigung_Grad,
                                              Me.getModulHoehe_m(p_Hochkant),
                                              Me.Winddruck_kN_pro_m2,
                                              Me.SchneelastAmBoden_kN_pro_m2)
                Return l_Statikwert
            End Get
        End Property

        ''' <summary>
        ''' Returns the same value as the one-argument form for the given orientation.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean,
                                       ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Dim maxDK As Decimal
                maxDK = Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)

                Return maxDK

            End Get
        End Property

        ''' <summary>
        ''' Returns the fixed 20 m rail length.
        ''' </summary>
        Public ReadOnly Property MaximaleSchienenlaenge_m() As System.Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximaleSchienenlaenge_m
            Get
                Return ZweilagigesKlemmsystem.c_MAX_SCHIENENLAENGE_M

            End Get
        End Property

        ''' <summary>
        ''' Die Dimension der Schiene in die nicht eigebaut wird
        ''' </summary>
        Public ReadOnly Property SchienenbreiteEindimensional_m() As System.Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteEindimensional_m
            Get
                ' Fixed 0.1 m rail width.
                Return 0.1
            End Get
        End Property

        ''' <summary>
        ''' Vertretbare Abweichung des Montagesystemes
        ''' </summary>
        Public ReadOnly Property Toleranz_m() As System.Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.Toleranz_m
            Get
                Return ZweilagigesKlemmsystem.c_TOLERANZ_M

            End Get
        End Property


        ''' <summary>
        ''' Fixed 0.3 m cantilever, subtracted twice from the field length in HakenProQm.
        ''' </summary>
        Public ReadOnly Property KragarmZweidimensional_m() As System.Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
            Get
                Return 0.3
            End Get
        End Property

        ''' <summary>
        ''' Same lookup as the first dimension, but against the base-carrier rail's statics table;
        ''' HakenProQm divides the field width by this spacing.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As System.Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Dim l_Statikwert As Decimal = Me.GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(
                                              Me.Dachneigung_Grad,
                                              Me.getModulHoehe_m(p_Hochkant),
                                              Me.Winddruck_kN_pro_m2,
                                              Me.SchneelastAmBoden_kN_pro_m2)
                Return l_Statikwert
            End Get
        End Property

        ''' <summary>
        ''' Returns the same value as the one-argument form for the given orientation.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean,
                                        ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Dim maxDK As Decimal
                maxDK = Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)

                Return maxDK

            End Get
        End Property

        Public ReadOnly Property SchienenbreiteZweindimensional_m() As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                Return 0.1
            End Get
        End Property


#Region "overrides"

        ''' <summary>
        ''' Portrait mounting is refused only when the fixing allows rails on it in horizontal
        ''' direction alone; the roof construction argument does not affect the result.
        ''' </summary>
        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                If Me.Befestigungsmittel.SchieneAufBfmNurHorizontal Then
                    Return False
                End If
                Return True
            End Get
        End Property

        ''' <summary>
        ''' In portrait orientation the horizontal module gap is the middle clamp gap, e.g. 20 mm
        ''' gives 0.02 m; in landscape a fixed 0.001 m is returned. VertikalAbstand_m mirrors this,
        ''' so the clamp gap always lies along exactly one axis.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Dim l_Mittelklemme As Klemme

                If p_Hochkant Then
                    l_Mittelklemme = CType(Me.getMittelKlemme(Modul), Klemme)
                    If l_Mittelklemme Is Nothing Then Return ZweilagigesKlemmsystem.c_MITTELKLEMMASTAND_M
                    Return l_Mittelklemme.AbstandPVModule_mm / 1000
                End If
                Return 0.001
            End Get
        End Property

        ''' <summary>
        ''' The maximum field is square, both sides taken from the maximum rail length.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New System.Drawing.SizeF(Me.MaximaleSchienenlaenge_m, Me.MaximaleSchienenlaenge_m)
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m() As System.Drawing.SizeF
            Get
                Return New System.Drawing.SizeF(0, 0)
            End Get
        End Property
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Portrait mounting uses a fixed 0.01 m vertical gap; in landscape the middle clamp gap is
        ''' used, falling back to 0.02 m when no middle clamp article exists.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Dim l_Mittelklemme As Klemme

                If p_Hochkant Then
                    Return 0.01
                End If

                l_Mittelklemme = CType(Me.getMittelKlemme(Modul), Klemme)
                If l_Mittelklemme Is Nothing Then Return ZweilagigesKlemmsystem.c_MITTELKLEMMASTAND_M
                Return l_Mittelklemme.AbstandPVModule_mm / 1000

            End Get
        End Property


#End Region

#End Region

        ''' <summary>
        ''' A new module field instance is created on every access.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                Return New Global.MiveTro.Modulfeld.KlemmsystemZweilagig
            End Get
        End Property

        ''' <summary>
        ''' The base class comparison runs first; if it fails the result is False. When it passes
        ''' and p1 is not this type, its result stands; otherwise both rail types and the clamp
        ''' system must match as well.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim l_System1 As ZweilagigesKlemmsystem
            Dim l_System2 As ZweilagigesKlemmsystem

            If Not BasisGestellMiveTro.Equals(p1, p2) Then
                Return False
            End If

            If Not TypeOf p1 Is ZweilagigesKlemmsystem Then
                Return True
            End If

            l_System1 = CType(p1, ZweilagigesKlemmsystem)
            l_System2 = CType(p2, ZweilagigesKlemmsystem)

            If Not Schienentyp.Equals(l_System1.ModulTraegerschienentyp, l_System2.ModulTraegerschienentyp) Then
                Return False
            End If

            If Not Schienentyp.Equals(l_System1.GrundTraegerschienentyp, l_System2.GrundTraegerschienentyp) Then
                Return False
            End If

            If Not Global.MiveTro.Typ.Klemmsystem.Equals(l_System1.Klemmsystem, l_System2.Klemmsystem) Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Instance equality goes through the shared comparison with Me as the first argument.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return ZweilagigesKlemmsystem.Equals(Me, obj)
        End Function

        ''' <summary>
        ''' Copying goes through the copy constructor, so copies share the rail type and clamp
        ''' system objects.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New ZweilagigesKlemmsystem(Me)
        End Function

        ''' <summary>
        ''' Cantilever overhang as 30 % of the module width for the given orientation.
        ''' </summary>
        Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
            Return Me.getModulBreite_m(p_Hochkant) * 0.3

        End Function

        ''' <summary>
        ''' Cantilever overhang as 30 % of the module length converted from millimetres, e.g. 1700
        ''' mm gives 0.51 m; orientation does not change it.
        ''' </summary>
        Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
            Return Modul.Laenge_mm * 0.3 * 0.001
        End Function

        ''' <summary>
        ''' Starts from the base class's bill of materials and appends items; the argument must be a
        ''' Dachzeichnung or DirectCast throws. Without a requirement list the base items are
        ''' returned unchanged.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
            Dim lMittelklemmeAnzahl As Integer       'Anzahl der Mittelklemmen
            Dim lEndklemmeAnzahl As Integer 'Anzahl der Endklemmen

            Dim lListe As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)

            'Kurze varaiablen Namen
            Dim l_Dachzeichung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

            Dim l_Bedarfsliste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = l_Dachzeichung.BedarfsListe
            If l_Bedarfsliste Is Nothing Then
                Return lListe
            End If

            'Schienen/Kassetten in die Stückliste kopieren
            getSchienen(lListe, l_Bedarfsliste.ListeQuerMontageSchienen, ModulTraegerschienentyp, l_Dachzeichung.ID)
            ' Base rails come from the base-mounting list with the base-carrier rail type, just as
            ' the module rails in the preceding line come from the cross-mounting list with the
            ' module-carrier rail type.
            getSchienen(lListe, l_Bedarfsliste.ListeGrundMontageSchienen, GrundTraegerschienentyp, l_Dachzeichung.ID)

            ' The connector article is fetched from the database by a fixed ID and may be Nothing,
            ' in which case no connector line is written.
            Dim l_Verbinder As Unterkonstruktion = getVerbinder()

            'Verbinder eintragen
            If l_Bedarfsliste.AnzahlDerSchnittpunkteDerSchienen > 0 AndAlso Not l_Verbinder Is Nothing Then
                ' One connector per crossing of the two rail layers, e.g. 12 crossings give 12
                ' connectors.
                lListe.Add(New Stueckliste.BillOfMaterialsItem(-1, l_Bedarfsliste.AnzahlDerSchnittpunkteDerSchienen, 1, l_Verbinder, l_Dachzeichung.ID))
            End If

            ' Clamp counts are taken as computed in the requirement list; this method only maps
            ' them to articles.
            lEndklemmeAnzahl = l_Bedarfsliste.AnzahlEndklemmen_St
            lMittelklemmeAnzahl = l_Bedarfsliste.AnzahlMittelklemmen_St

            'Endklemmen eintragen
            If lEndklemmeAnzahl > 0 Then
                ' The end clamp article depends on the current module; without one, the counted
                ' end clamps produce no bill line.
                Dim l_Endklemme As Galnelio.Artikel.Artikel = getEndKlemme(Modul)
                If Not l_Endklemme Is Nothing Then
                    lListe.Add(New Stueckliste.BillOfMaterialsItem(-1, lEndklemmeAnzahl, 1, l_Endklemme, l_Dachzeichung.ID))
                End If
                If Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                    'die Endklemmen werden bei LorvofenModulen nicht mehr benötigt
                End If
            End If

            'Mittelklemmen eintragen
            If lMittelklemmeAnzahl > 0 Then
                ' Middle clamps follow the same rule: the article is chosen per module and is
                ' skipped when none exists.
                Dim mittelKlemme As Galnelio.Artikel.Artikel = getMittelKlemme(Modul)
                If Not mittelKlemme Is Nothing Then
                    lListe.Add(New Stueckliste.BillOfMaterialsItem(-1, lMittelklemmeAnzahl, 1, mittelKlemme, l_Dachzeichung.ID))
                End If
                If Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                    'die Mittelklemmenn werden bei LorvofenModulen nicht mehr benötigt
                End If
            End If

            Return lListe
        End Function

        ''' <summary>
        ''' Reads the connector article through the database module; the caller handles a Nothing
        ''' result.
        ''' </summary>
        Private Function getVerbinder() As Unterkonstruktion
            Dim l_Verbinder As Unterkonstruktion = Nothing
            l_Verbinder = CType(ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro(Messages.ID_STUETZE_EINTEILER_MIVETRO), Unterkonstruktion)
            Return l_Verbinder
        End Function


#Region "XMLSerializer"

        ''' <summary>
        ''' Schreibt das Element in die Datei
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            ' The base class writes its part first; then each rail type and the clamp system are
            ' written as optional child elements and left out when Nothing.
            MyBase.WriteXml(writer)

            If Me.ModulTraegerschienentyp IsNot Nothing Then
                writer.WriteStartElement(ZweilagigesKlemmsystem.XML_MODUL_TRAEGERSCHIENENTYP)
                ' The assembly-qualified class name is stored so that ReadXmlSelect can recreate
                ' the concrete rail subclass.
                writer.WriteAttributeString(BasisGestellMiveTro.XML_TYP_KLASSENNAME_KOMPLETT, Me.ModulTraegerschienentyp.GetType.AssemblyQualifiedName)
                Me.ModulTraegerschienentyp.WriteXml(writer)

                writer.WriteEndElement()
            End If

            If Me.GrundTraegerschienentyp IsNot Nothing Then
                writer.WriteStartElement(ZweilagigesKlemmsystem.XML_Grund_TRAEGERSCHIENENTYP)
                writer.WriteAttributeString(BasisGestellMiveTro.XML_TYP_KLASSENNAME_KOMPLETT, Me.GrundTraegerschienentyp.GetType.AssemblyQualifiedName)
                Me.GrundTraegerschienentyp.WriteXml(writer)

                writer.WriteEndElement()
            End If

            If Not Me.Klemmsystem Is Nothing Then
                ' The clamp system is written without a class name attribute, because
                ' ReadXmlSelect always recreates it as a plain Klemmsystem.
                writer.WriteStartElement(ZweilagigesKlemmsystem.XML_KLEMMSYSTEM)
                Me.Klemmsystem.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub

        ''' <summary>
        ''' Liest das Montagesystem aus einer XML Datei
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            ' Called for one element at a time and dispatches by local element name; names it does
            ' not recognise go to the base class.
            Dim l_schiene As Schienentyp
            Dim l_type_schiene As Type
            Dim l_name_schiene As String
            Dim l_grundschiene As Schienentyp
            Dim l_type_grundschiene As Type
            Dim l_name_grundschiene As String

            Select Case p_reader.LocalName()

                Case ZweilagigesKlemmsystem.XML_MODUL_TRAEGERSCHIENENTYP
                    l_name_schiene = p_reader.GetAttribute(BasisGestellMiveTro.XML_TYP_KLASSENNAME_KOMPLETT)
                    ' Type.GetType returns Nothing when the stored name cannot be resolved; the
                    ' element is then traced, skipped and reported as handled, so loading
                    ' continues and the property keeps its previous value.
                    l_type_schiene = Type.GetType(l_name_schiene)
                    If l_type_schiene Is Nothing Then
                        Trace.TraceError(Messages.BASIS_LOAD_WARNING_XML & l_name_schiene & " - ")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Schienentyp).IsAssignableFrom(l_type_schiene) Then
                        Throw New InvalidCastException(Messages.BASIS_LOAD_WARNING_XML & l_name_schiene)
                    End If

                    ' CreateInstance with no arguments needs a public parameterless constructor on
                    ' the stored rail type; the new object is assigned before it reads its own XML
                    ' content.
                    l_schiene = CType(l_type_schiene.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
                    Me.ModulTraegerschienentyp = l_schiene
                    Me.ModulTraegerschienentyp.ReadXml(p_reader)

                Case ZweilagigesKlemmsystem.XML_Grund_TRAEGERSCHIENENTYP
                    l_name_grundschiene = p_reader.GetAttribute(BasisGestellMiveTro.XML_TYP_KLASSENNAME_KOMPLETT)
                    ' The base rail element is handled exactly like the module rail element above,
                    ' including skipping unresolvable types.
                    l_type_grundschiene = Type.GetType(l_name_grundschiene)
                    If l_type_grundschiene Is Nothing Then
                        Trace.TraceError(Messages.BASIS_LOAD_WARNING_XML & l_name_grundschiene & " - ")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Schienentyp).IsAssignableFrom(l_type_grundschiene) Then
                        Throw New InvalidCastException(Messages.BASIS_LOAD_WARNING_XML & l_name_grundschiene)
                    End If

                    l_grundschiene = CType(l_type_grundschiene.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Schienentyp)
                    Me.GrundTraegerschienentyp = l_grundschiene
                    Me.GrundTraegerschienentyp.ReadXml(p_reader)

                Case ZweilagigesKlemmsystem.XML_KLEMMSYSTEM
                    ' The clamp system is always created as a new Klemmsystem and fills itself
                    ' from the reader.
                    Me.Klemmsystem = New Klemmsystem
                    Me.Klemmsystem.ReadXml(p_reader)

                Case Else
                    ' Element names not listed here are handled by the base class, which decides
                    ' the return value.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            ' True tells the caller that this method handled the element.
            Return True
        End Function

#End Region


    End Class

End Namespace
