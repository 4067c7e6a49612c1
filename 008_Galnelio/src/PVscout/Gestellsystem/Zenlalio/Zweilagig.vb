' Models a two-layer mounting rack, with module-carrying rails laid over base rails, for the
' structural and bill-of-materials framework of its base class. The constructors and the
' properties hold the two rail types, the roof construction, the roof covering and the trapezoid
' flag. The spacing and cantilever properties feed the structural limits, which HakenProQm
' combines into a hook density per square metre. getStueckliste turns the roof drawing's
' requirement list into line items, and WriteXml and ReadXmlSelect serialize the same five values
' under matching element names, so the two must be changed together.
Option Explicit On

Imports System.Xml
Imports Galnelio.Interface.BillOfMaterials
Imports PVscout.Gestellsystem.Zenlalio
Imports Galnelio
Imports Galnelio.Interface.Gestellsystem
Imports PVscout.ModulDatenbanken
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports PVscout.Gestellsystem

Namespace PVscout.Gestellsystem.Zenlalio
    Partial Public Class Zweilagig
        Inherits BasisGestellZenlalio
        Implements IZweidimensionalesGestell

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Four base-constructor arguments are passed as Nothing, so this rack relies only on the
        ''' fastener, module, loads, pitch, clamp system, rail length and expansion joint from the
        ''' caller; the two rail types, trapezoid flag, roof construction and covering are kept
        ''' locally.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.Zenlalio.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Klemmsystem As Global.Zenlalio.Typ.Klemmsystem, ByVal p_ModulTraegerschienentyp As Global.Zenlalio.Typ.Schienentyp, ByVal p_GrundTraegerschienentyp As Global.Zenlalio.Typ.Schienentyp, ByVal p_TrapezAktiv As Boolean, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Schienenlaenge_mm As Double, ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, Nothing, Nothing, Nothing, Nothing, p_Dachneigung_Grad, p_Klemmsystem, p_Schienenlaenge_mm, p_Dehnungsfuge)
            m_ModulTraegerschienentyp = p_ModulTraegerschienentyp
            m_GrundTraegerschienentyp = p_GrundTraegerschienentyp
            m_TrapezAktiv = p_TrapezAktiv
            m_Dachkonstruktion = p_Dachkonstruktion
            m_Dacheindeckung = p_Dacheindeckung
        End Sub

        ''' <summary>
        ''' Copy constructor used by Copy. The base copies its own state first, then the five local
        ''' fields are assigned; for the reference-typed fields this shares the template's instances
        ''' rather than creating new ones.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As Zweilagig)
            MyBase.New(p_Vorlage)
            m_ModulTraegerschienentyp = p_Vorlage.m_ModulTraegerschienentyp
            m_GrundTraegerschienentyp = p_Vorlage.m_GrundTraegerschienentyp
            m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
            m_TrapezAktiv = p_Vorlage.m_TrapezAktiv
            m_Dacheindeckung = p_Vorlage.m_Dacheindeckung
        End Sub


#Region "Felder"
        ''' <summary>
        ''' Fallback gap in metres reported by EndklemmAbstand_m when no end clamp article is found
        ''' for the module.
        ''' </summary>
        Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.033D
        Private Const c_MITTELKLEMMASTAND_M As Decimal = 0.02D
        ''' <summary>
        ''' Upper limit used both as MaximaleSchienenlaenge_m and as each side of
        ''' MaximaleFelddimension_m.
        ''' </summary>
        Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
        Private Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D
        ''' <summary>
        ''' Zero tolerance, exposed unchanged through Toleranz_m.
        ''' </summary>
        Private Const c_TOLERANZ_M As Decimal = 0D

        ''' <summary>
        ''' Rail type whose static table gives the first-dimension fastener spacing; also written to
        ''' XML as Trauerschiene_Quer.
        ''' </summary>
        Private m_ModulTraegerschienentyp As Global.Zenlalio.Typ.Schienentyp
        ''' <summary>
        ''' Rail type whose static table gives the second-dimension fastener spacing; also written
        ''' to XML as Trauerschiene_Laengs.
        ''' </summary>
        Private m_GrundTraegerschienentyp As Global.Zenlalio.Typ.Schienentyp
        Private m_Dachkonstruktion As Dachkonstruktion
        Private m_TrapezAktiv As Boolean
        Private m_Dacheindeckung As Dacheindeckung
#End Region

#Region "Eigenschaften (Properties)"
        Public Property ModulTraegerschienentyp() As Global.Zenlalio.Typ.Schienentyp
            Get
                Return m_ModulTraegerschienentyp
            End Get
            Set(value As Global.Zenlalio.Typ.Schienentyp)
                m_ModulTraegerschienentyp = value
            End Set
        End Property

        Public Property GrundTraegerschienentyp() As Global.Zenlalio.Typ.Schienentyp
            Get
                Return m_GrundTraegerschienentyp
            End Get
            Set(value As Global.Zenlalio.Typ.Schienentyp)
                m_GrundTraegerschienentyp = value
            End Set
        End Property

        Public Property Dachkonstruktion() As Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(value As Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

        ''' <summary>
        ''' Converts the end clamp's module gap from millimetres to metres, so a clamp with a 33 mm
        ''' gap yields 0.033; when getEndKlemme returns Nothing the constant fallback is used
        ''' instead.
        ''' </summary>
        Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IZweidimensionalesGestell.EndklemmAbstand_m
            Get
                If Me.getEndKlemme(Modul) Is Nothing Then
                    Return c_ENDKLEMMABSTAND_M
                Else
                    If Me.getEndKlemme(Modul) IsNot Nothing Then
                        Return (DirectCast(Me.getEndKlemme(Modul), Global.Zenlalio.Artikel.Klemme).AbstandPVModule_mm / 1000)
                    End If
                    Return c_ENDKLEMMABSTAND_M
                End If
            End Get
        End Property

        Public Property TrapezAktiv() As Boolean
            Get
                Return m_TrapezAktiv
            End Get
            Set(value As Boolean)
                m_TrapezAktiv = value
            End Set
        End Property

        Public Property Dacheindeckung() As Dacheindeckung
            Get
                Return m_Dacheindeckung
            End Get
            Set(value As Dacheindeckung)
                m_Dacheindeckung = value
            End Set
        End Property

#End Region

#Region "Konstanten"
        ''' <summary>
        ''' Cantilever length for the first dimension, always computed for upright (hochkant)
        ''' modules as 30 % of the module width.
        ''' </summary>
        Public ReadOnly Property KragarmEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get
                Return CDec(Me.getAuskragungKragarmEindimensional_m(True))
            End Get
        End Property

        ''' <summary>
        ''' Looks up the allowed fastener spacing in the module rail type's static table, keyed by
        ''' roof pitch, module height for the given orientation, wind pressure and ground snow load.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Dim abstand As Decimal = Me.ModulTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
                Return abstand
            End Get
        End Property

        ''' <summary>
        ''' The extra maximum-distance and vertical arguments required by the interface are ignored;
        ''' the result equals the single-argument overload.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get
                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get
                Return c_MAX_SCHIENENLAENGE_M
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return 0.1D
            End Get
        End Property

        Public ReadOnly Property Toleranz_m As Decimal Implements IZweidimensionalesGestell.Toleranz_m
            Get
                Return c_TOLERANZ_M
            End Get
        End Property

        ''' <summary>
        ''' Cantilever length for the second dimension, 30 % of the module length whatever the
        ''' orientation flag.
        ''' </summary>
        Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.KragarmZweidimensional_m
            Get
                Return CDec(Me.getAuskragungKragarmZweidimensional_m(True))
            End Get
        End Property

        ''' <summary>
        ''' Same table lookup as the first dimension, but against the base rail type's static table.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Dim abstand As Decimal = Me.GrundTraegerschienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(p_Hochkant), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
                Return abstand
            End Get
        End Property

        ''' <summary>
        ''' Ignores the extra interface arguments and returns the single-argument result.
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Return Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
            End Get
        End Property

        Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                Return 0.1D
            End Get
        End Property

        Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Horizontal gap between modules: 1 mm for landscape; for upright modules the mid clamp's
        ''' gap converted from mm to m, or 0.02 m when no mid clamp article is found.
        ''' </summary>
        Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                Dim k As Global.Zenlalio.Artikel.Klemme
                If Not p_Hochkant Then
                    Return 0.001D
                End If
                k = DirectCast(getMittelKlemme(Me.Modul), Global.Zenlalio.Artikel.Klemme)
                If k Is Nothing Then
                    Return 0.02D
                End If
                Return k.AbstandPVModule_mm / 1000
            End Get
        End Property

        ''' <summary>
        ''' SizeF holds Single values, so the Decimal limit is converted and the field may span up
        ''' to 20 m in both directions.
        ''' </summary>
        Public Overrides ReadOnly Property MaximaleFelddimension_m As SizeF
            Get
                Return New SizeF(MaximaleSchienenlaenge_m, MaximaleSchienenlaenge_m)
            End Get
        End Property

        Public Overrides ReadOnly Property MinimaleFelddimension_m As SizeF
            Get
                Return New SizeF(0, 0)
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Vertical gap mirrors HorizontalAbstand_m: upright modules get a fixed 10 mm, landscape
        ''' modules the mid clamp gap in metres, or 0.02 m without a mid clamp.
        ''' </summary>
        Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
            Get
                If p_Hochkant Then
                    Return 0.01D
                End If
                Dim k As Global.Zenlalio.Artikel.Klemme = DirectCast(getMittelKlemme(Me.Modul), Global.Zenlalio.Artikel.Klemme)
                If k Is Nothing Then
                    Return 0.02D
                End If
                Return k.AbstandPVModule_mm / 1000
            End Get
        End Property
#End Region

#Region "Computed Properties"
        ''' <summary>
        ''' Estimates hooks per square metre from a notional 100 by 100 field of upright modules, so
        ''' edge effects become small compared with the area. Example: a 1700 mm module with a 0.01
        ''' m vertical gap gives a field height of 170 + 99 × 0.01 = 170.99 m; the cantilever is
        ''' 0.51 m per side, and with a 1.2 m table spacing hakenVertikal = ceiling(169.97 / 1.2) =
        ''' 142.
        ''' </summary>
        Public ReadOnly Property HakenProQm As Decimal Implements IZweidimensionalesGestell.HakenProQm
            Get
                Dim anzahlModule As Integer = 100
                Dim anzahlModuleHorizontal As Integer = anzahlModule
                Dim anzahlModuleVertikal As Integer = anzahlModule
                Dim hochkant As Boolean = True
                Dim feldhoehe_m As Double = CDbl(anzahlModuleVertikal * Me.Modul.Laenge_mm / 1000 + (anzahlModuleVertikal - 1) * Me.VertikalAbstand_m(hochkant))
                Dim feldbreite_m As Double = CDbl(anzahlModuleHorizontal * Me.Modul.Breite_mm / 1000 + (anzahlModuleHorizontal - 1) * Me.HorizontalAbstand_m(hochkant))
                ' Rows along the field height use the second-dimension cantilever with the
                ' first-dimension spacing; at least two hooks are counted in each direction even
                ' for very short spans.
                Dim hakenVertikal As Integer = CInt(Math.Max(Math.Ceiling((feldhoehe_m - CDbl(2 * Me.KragarmZweidimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandErsteDimension_m(hochkant))), 2))
                ' Columns along the field width pair the first-dimension cantilever with the
                ' second-dimension spacing.
                Dim hakenHorizontal As Integer = CInt(Math.Max(Math.Ceiling((feldbreite_m - CDbl(2 * Me.KragarmEindimensional_m)) / CDbl(Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(hochkant))), 2))
                Dim hakenGesamt As Integer = hakenHorizontal * hakenVertikal
                ' Total hooks divided by the field area in square metres gives the density that is
                ' returned.
                Return CDec(hakenGesamt / (feldhoehe_m * feldbreite_m))
            End Get
        End Property

        ''' <summary>
        ''' Each access creates a new module-field object of the matching two-layer type.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld As IModulfeld
            Get
                Return New Global.Zenlalio.Modulfeld.Zweilagig
            End Get
        End Property


#End Region

#Region "Methoden"
        ''' <summary>
        ''' Equal only if the base comparison passes first. When the first argument is a Zweilagig,
        ''' the second is cast the same way and both rail types, the trapezoid flag and the roof
        ''' covering must also match; otherwise the base result alone decides.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            If Not BasisGestellZenlalio.Equals(p1, p2) Then
                Return False
            End If
            If TypeOf p1 Is Zweilagig Then
                Dim erstes As Zweilagig = DirectCast(p1, Zweilagig)
                Dim zweites As Zweilagig = DirectCast(p2, Zweilagig)
                If Not Global.Zenlalio.Typ.Schienentyp.Equals(erstes.ModulTraegerschienentyp, zweites.ModulTraegerschienentyp) Then
                    Return False
                End If
                If Not Global.Zenlalio.Typ.Schienentyp.Equals(erstes.GrundTraegerschienentyp, zweites.GrundTraegerschienentyp) Then
                    Return False
                End If
                If erstes.TrapezAktiv <> zweites.TrapezAktiv Then
                    Return False
                End If
                If erstes.Dacheindeckung <> zweites.Dacheindeckung Then
                    Return False
                End If
                Return True
            End If
            Return True
        End Function
        ''' <summary>
        ''' Routes instance equality through the shared overload with this object as the first
        ''' argument.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        Public Overrides Function Copy() As Object
            Return New Zweilagig(Me)
        End Function

        ''' <summary>
        ''' End clamps are put on the rail line only for tile, plain-tile or slate coverings, and
        ''' then only when no clamp system is set or it is neither telescopic variant; every other
        ''' covering yields False.
        ''' </summary>
        Private ReadOnly Property EndklemmeInStueckliste() As Boolean
            Get
                Dim deckung As Dacheindeckung = Me.Dacheindeckung
                If deckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE OrElse deckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ OrElse deckung = Galnelio.Typ.Dacheindeckung.SCHIEFER Then
                    If Me.Klemmsystem Is Nothing Then
                        Return True
                    Else
                        Return Not (Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME OrElse Me.Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT)
                    End If
                Else
                    Return False
                End If
            End Get
        End Property


        ''' <summary>
        ''' Returns 30 % of the module width in metres for the requested orientation.
        ''' </summary>
        Private Function getAuskragungKragarmEindimensional_m(ByVal p_Hochkant As Boolean) As Double
            Return CDbl(Me.getModulBreite_m(p_Hochkant)) * 0.3
        End Function

        ''' <summary>
        ''' Converts the module length from mm to m and takes 30 %, for example 1700 mm gives 0.51
        ''' m.
        ''' </summary>
        Private Function getAuskragungKragarmZweidimensional_m(ByVal p_Hochkant As Boolean) As Double
            Return CDbl(Me.Modul.Laenge_mm) * 0.3 * 0.001
        End Function

        ''' <summary>
        ''' Extends the base parts list with the items specific to this rack. The argument must be a
        ''' roof drawing, because the DirectCast throws for any other type; without a requirement
        ''' list only the base items are returned.
        ''' </summary>
        Public Overrides Function getStueckliste(p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)
            Dim ret As List(Of IBillOfMaterialsItem) = MyBase.getStueckliste(p_Dachzeichung)
            Dim DZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Dim Liste = DZ.BedarfsListe
            If Liste Is Nothing Then
                Return ret
            End If
            Dim Artikel As Galnelio.Artikel.Artikel = Nothing
            ' Module rails are added with the end clamp decision from EndklemmeInStueckliste,
            ' while the base rails are always passed False for that flag.
            getSchienen(ret, Liste.ListeQuerMontageSchienen, ModulTraegerschienentyp, Schienenlaenge_mm, Klemmsystem, DZ.ID, True, Me.EndklemmeInStueckliste, Liste.AnzahlEndklemmen_St)
            getSchienen(ret, Liste.ListeGrundMontageSchienen, GrundTraegerschienentyp, Schienenlaenge_mm, Klemmsystem, DZ.ID, False, False, Liste.AnzahlEndklemmen_St)
            Dim a As Global.Zenlalio.Artikel.Unterkonstruktion = Me.getVerbinder
            ' One connector per rail crossing is added, but only when the crossing count exceeds
            ' Nothing, which is zero for a numeric count, and a connector article exists.
            If Liste.AnzahlDerSchnittpunkteDerSchienen > Nothing AndAlso a IsNot Nothing Then
                ret.Add(New Stueckliste.BillOfMaterialsItem(-1, Liste.AnzahlDerSchnittpunkteDerSchienen, 1, a, DZ.ID))
            End If
            Artikel = Me.getEndKlemme(Me.Modul)
            Artikel = Me.getEndKlemme(Me.Modul)
            ' Without a telescopic clamp system each end clamp is one item with a pack size of 1.
            ' With a telescopic system the count is rounded up to whole packs, so 14 clamps with a
            ' pack unit of 4 give ceiling(3.5) = 4 packs.
            If Klemmsystem Is Nothing OrElse (Not Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME AndAlso Not Klemmsystem = Global.Zenlalio.Typ.Klemmsystem.TELESKOPKLEMME_ELOXIERT) Then
                If Artikel IsNot Nothing Then
                    ret.Add(New Stueckliste.BillOfMaterialsItem(-1, Liste.AnzahlEndklemmen_St, 1, Artikel, DZ.ID))
                End If
            Else
                If Artikel IsNot Nothing Then
                    ret.Add(New Stueckliste.BillOfMaterialsItem(-1, Math.Ceiling(Liste.AnzahlEndklemmen_St / Artikel.Verpackungseinheit), Artikel.Verpackungseinheit, Artikel, DZ.ID))
                End If
            End If
            ' Mid clamps are always listed one per piece, using the count from the requirement
            ' list.
            Artikel = Me.getMittelKlemme(Me.Modul)
            If Artikel IsNot Nothing Then
                ret.Add(New Stueckliste.BillOfMaterialsItem(-1, Liste.AnzahlMittelklemmen_St, 1, Artikel, DZ.ID))
            End If
            ' This article is added once per module field, and only when the drawing has at least
            ' one field.
            Artikel = ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio(278214)
            If Artikel IsNot Nothing AndAlso DZ IsNot Nothing AndAlso DZ.ListeModulfelder IsNot Nothing AndAlso DZ.ListeModulfelder.Count > 0 Then
                ret.Add(New Stueckliste.BillOfMaterialsItem(-1, DZ.ListeModulfelder.Count, 1, Artikel, DZ.ID))
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Fetches the connector article from the database by its article number; the DirectCast
        ''' yields Nothing when the lookup returns Nothing.
        ''' </summary>
        Private Function getVerbinder() As Global.Zenlalio.Artikel.Unterkonstruktion
            Dim ret As Global.Zenlalio.Artikel.Unterkonstruktion = Nothing
            ret = DirectCast(ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio(278584), Global.Zenlalio.Artikel.Unterkonstruktion)
            Return ret
        End Function

        ''' <summary>
        ''' Base state is written first, then each non-null part in its own element. The rail
        ''' elements carry the assembly-qualified type name, so ReadXmlSelect can rebuild the
        ''' concrete rail subclass; the trapezoid flag is always written.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            MyBase.WriteXml(writer)
            If Me.ModulTraegerschienentyp IsNot Nothing Then
                writer.WriteStartElement("Trauerschiene_Quer")
                writer.WriteAttributeString("Type", Me.ModulTraegerschienentyp.GetType().AssemblyQualifiedName)
                Me.ModulTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.GrundTraegerschienentyp IsNot Nothing Then
                writer.WriteStartElement("Trauerschiene_Laengs")
                writer.WriteAttributeString("Type", Me.GrundTraegerschienentyp.GetType().AssemblyQualifiedName)
                Me.GrundTraegerschienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Dachkonstruktion IsNot Nothing Then
                writer.WriteStartElement("Dachkonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Dacheindeckung IsNot Nothing Then
                writer.WriteStartElement("Dacheindeckung")
                Me.Dacheindeckung.WriteXml(writer)
                writer.WriteEndElement()
            End If
            writer.WriteElementString("TrapezAktiv", XmlConvert.ToString(Me.m_TrapezAktiv))
        End Sub

        ''' <summary>
        ''' Handles one child element at a time and returns True when it consumed the element;
        ''' unknown names are passed to the base class.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case "Trauerschiene_Quer"
                    ' An unresolvable type name is logged and the element skipped, keeping the
                    ' previous rail type, whereas a resolvable type that is not a Schienentyp
                    ' aborts reading with an InvalidCastException.
                    Dim typname = p_reader.GetAttribute("Type")
                    Dim t As Type = Type.GetType(typname)
                    If t Is Nothing Then
                        System.Diagnostics.Trace.TraceError("Type " & typname & " could not be converted.")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.Zenlalio.Typ.Schienentyp).IsAssignableFrom(t) Then
                        System.Diagnostics.Trace.TraceError("Type " & typname & " could not be converted.")
                        Throw New InvalidCastException("Type " & typname & " could not be converted.")
                    End If
                    ' Creates the rail through its parameterless constructor by reflection, then
                    ' lets that instance read its own content from the reader.
                    Dim shindeler As Global.Zenlalio.Typ.Schienentyp = DirectCast(t.InvokeMember(vbNullString, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Zenlalio.Typ.Schienentyp)
                    Me.ModulTraegerschienentyp = shindeler
                    Me.ModulTraegerschienentyp.ReadXml(p_reader)
                Case "Trauerschiene_Laengs"
                    ' Same resolution and error handling as the module rail above, applied to the
                    ' base rail element.
                    Dim shindeltyp = p_reader.GetAttribute("Type")
                    Dim tGrund As Type = Type.GetType(shindeltyp)
                    If tGrund Is Nothing Then
                        System.Diagnostics.Trace.TraceError("Type " & shindeltyp & " could not be converted.")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.Zenlalio.Typ.Schienentyp).IsAssignableFrom(tGrund) Then
                        System.Diagnostics.Trace.TraceError("Type " & shindeltyp & " could not be converted.")
                        Throw New InvalidCastException("Type " & shindeltyp & " could not be converted.")
                    End If
                    Dim shindelerGrund As Global.Zenlalio.Typ.Schienentyp = DirectCast(tGrund.InvokeMember(vbNullString, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Zenlalio.Typ.Schienentyp)
                    Me.GrundTraegerschienentyp = shindelerGrund
                    Me.GrundTraegerschienentyp.ReadXml(p_reader)
                ' Fresh instances are created before reading, so values from a previous read are
                ' not merged in.
                Case "Dachkonstruktion"
                    Me.Dachkonstruktion = New Dachkonstruktion
                    Me.Dachkonstruktion.ReadXml(p_reader)
                Case "Dacheindeckung"
                    Me.Dacheindeckung = New Dacheindeckung
                    Me.Dacheindeckung.ReadXml(p_reader)
                Case "TrapezAktiv"
                    ' Reads the element text and parses it with XmlConvert, which accepts only XML
                    ' boolean forms such as true, false, 1 or 0.
                    m_TrapezAktiv = XmlConvert.ToBoolean(p_reader.ReadElementString)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

#End Region
    End Class
End Namespace
