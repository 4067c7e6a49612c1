' Models a tilted (raised) module rack: it stores a wood screw, a support, a module-carrier rail
' type, a ground rail type, the sun incidence angle and the tilt angle, and takes roof slope,
' loads and module from the base class. From these it derives the module footprint and gaps, the
' shade-free row spacing, and the fastener spacings read from the rails' and hook's static value
' tables, which in turn drive HakenProQm. End and middle clamps are picked from the Calnovia clamp
' database by frame type and by the carrier rail's Bezeichnung. getStueckliste counts rails and
' stands in a roof drawing to turn them into bill-of-materials rows. WriteXml and ReadXmlSelect
' persist the same six class fields by element name.
Imports System.Drawing
Imports System.Xml
Imports Galnelio.[Interface].BillOfMaterials
Imports Galnelio.[Interface].Gestellsystem
Imports Galnelio.Stueckliste

Namespace PVscout.Gestellsystem.Calnovia
  Partial Public Class Aufstaenderung
    Inherits BasisGestellCalnovia
    Implements IZweidimensionalesGestell

      ' Die Festwerte wie bei den anderen Calnovia-Systemen (KlemmsystemEinlagig, FixZ)
      Private Const c_ENDKLEMMABSTAND_M As Decimal = 0.02D
      ''' <summary>
      ''' Zero tolerance, returned unchanged by Toleranz_m; this constant and the three next to it
      ''' back the IEindimensionalesGestellsystem properties further down.
      ''' </summary>
      Private Const c_TOLERANZ_M As Decimal = 0D
      Private Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D
      Private Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D

      ''' <summary>
      ''' Leaves the four article/rail fields Nothing and both angles zero until they are set
      ''' through the properties or filled by ReadXmlSelect.
      ''' </summary>
      Public Sub New()
          MyBase.New()
      End Sub

      ''' <summary>
      ''' Aufständerung: Holzschraube, Stütze, Modulträger- und Bodenschiene, Sonneneinfalls- und Aufständerungswinkel.
      ''' Die Optionen der Dachanbindung (Sims, Zwischensims, First, Traufe, Folie, Pappe) und die Zahl der Pfetten gehören zum Aufruf; das System hält keine davon.
      ''' </summary>
      Public Sub New(ByVal p_Befestigungsmittel As Global.Calnovia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_MitAufliegen As Boolean, _
              ByVal p_VerbindetSimsMitDach As Boolean, ByVal p_VerbindetZwischensimsMitDach As Boolean, ByVal p_VerbindetFirstMitDach As Boolean, ByVal p_MitFirstAnpassung As Boolean, _
              ByVal p_ModuleAufFolie As Boolean, ByVal p_ModuleAufPappe As Boolean, ByVal p_VerbindetTraufeMitDach As Boolean, ByVal p_MitTraufenAnpassung As Boolean, _
              ByVal p_Holzschraube As Global.Calnovia.Artikel.Schraube, ByVal p_Stuetze As Global.Calnovia.Artikel.Stuetze, _
              ByVal p_ModulTraegerSchienentyp As Global.Calnovia.Typ.Schienentyp, ByVal p_BodenSchienentyp As Global.Calnovia.Typ.Schienentyp, _
              ByVal p_SonnenEinfallswinkel_Grad As Decimal, ByVal p_Aufstaenderungswinkel_Grad As Decimal, ByVal p_AnzahlPfetten As Decimal, ByVal p_AbstandDK_cm As Decimal)
          ' The base receives module, loads, roof slope and the hook; this class keeps the rack
          ' parts and both angles, while AbstandDK_cm is assigned through a member not declared in
          ' this class.
          MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_MitAufliegen)
          Me.Holzschraube = p_Holzschraube
          Me.Stuetze = p_Stuetze
          Me.ModulTraegerSchienentyp = p_ModulTraegerSchienentyp
          Me.BodenSchienentyp = p_BodenSchienentyp
          m_SonnenEinfallswinkel_Grad = p_SonnenEinfallswinkel_Grad
          m_Aufstaenderungswinkel_Grad = p_Aufstaenderungswinkel_Grad
          Me.AbstandDK_cm = p_AbstandDK_cm
      End Sub

      ''' <summary>
      ''' Used by Copy: after the base copy, the four rack parts and both angles are taken from the
      ''' template.
      ''' </summary>
      Public Sub New(ByVal p_Vorlage As Aufstaenderung)
          MyBase.New(p_Vorlage)
          Me.Holzschraube = p_Vorlage.Holzschraube
          Me.Stuetze = p_Vorlage.Stuetze
          Me.ModulTraegerSchienentyp = p_Vorlage.ModulTraegerSchienentyp
          Me.BodenSchienentyp = p_Vorlage.BodenSchienentyp
          m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
          m_Aufstaenderungswinkel_Grad = p_Vorlage.m_Aufstaenderungswinkel_Grad
      End Sub


#Region "Felder"
    ' Rail type names (Bezeichnung) the clamp choice compares against; each holds its own name.
    Private Const KLICKTOP_SCHINE As String = "KLICKTOP_SCHINE"
    Private Const ALU_TOP_INNENKLEMMEN_OHNE_ENDFUSSBODENSCHINE As String = "ALU_TOP_INNENKLEMMEN_OHNE_ENDFUSSBODENSCHINE"
    Private Const ALU_TOP_INNENKLEMMEN_MIT_ENDFUSSBODENSCHINE As String = "ALU_TOP_INNENKLEMMEN_MIT_ENDFUSSBODENSCHINE"
    Private Const ALU_TOP_OHNE_TAUWASSERSCHIENEN As String = "ALU_TOP_OHNE_TAUWASSERSCHIENEN"
    Private Const ALU_TOP_MIT_TAUWASSERSCHIENEN As String = "ALU_TOP_MIT_TAUWASSERSCHIENEN"
    ''' <summary>
    ''' Support article; getStueckliste lists one of it per stand (Querschiene) in the drawing.
    ''' </summary>
    Private m_Stuetze As Global.Calnovia.Artikel.Stuetze
    Private m_Holzschraube As Global.Calnovia.Artikel.Schraube
    ''' <summary>
    ''' Its Bezeichnung selects the clamp family for modules without a RAHMEN frame, and its
    ''' StatikWerteTabelle gives the first-dimension fastener spacing.
    ''' </summary>
    Private m_ModulTraegerSchienentyp As Global.Calnovia.Typ.Schienentyp
    ''' <summary>
    ''' Its StatikWerteTabelle gives the ground rail part of the second-dimension fastener spacing.
    ''' </summary>
    Private m_BodenSchienentyp As Global.Calnovia.Typ.Schienentyp
    ''' <summary>
    ''' Tilt of the module against the roof in degrees; used by ModulAbmessungEffektiv_m and
    ''' VertikalAbstand_m.
    ''' </summary>
    Private m_Aufstaenderungswinkel_Grad As Decimal
    ''' <summary>
    ''' Sun incidence angle in degrees, used only in the row spacing formula of VertikalAbstand_m.
    ''' </summary>
    Private m_SonnenEinfallswinkel_Grad As Decimal
#End Region

#Region "properties"

    Public Property Stuetze As Global.Calnovia.Artikel.Stuetze
      Get
        Return m_Stuetze
      End Get
      Set(value As Global.Calnovia.Artikel.Stuetze)
        m_Stuetze = value
      End Set
    End Property

    Public Property Holzschraube As Global.Calnovia.Artikel.Schraube
      Get
        Return m_Holzschraube
      End Get
      Set(value As Global.Calnovia.Artikel.Schraube)
        m_Holzschraube = value
      End Set
    End Property

    Public Property ModulTraegerSchienentyp As Global.Calnovia.Typ.Schienentyp
      Get
        Return m_ModulTraegerSchienentyp
      End Get
      Set(value As Global.Calnovia.Typ.Schienentyp)
        m_ModulTraegerSchienentyp = value
      End Set
    End Property

    Public Property BodenSchienentyp As Global.Calnovia.Typ.Schienentyp
      Get
        Return m_BodenSchienentyp
      End Get
      Set(value As Global.Calnovia.Typ.Schienentyp)
        m_BodenSchienentyp = value
      End Set
    End Property

#End Region

#Region "Gestellsystem"
    ''' <summary>
    ''' Read-only here; the tilt changes only through the constructors or ReadXmlSelect.
    ''' </summary>
    Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
      Get
        Return m_Aufstaenderungswinkel_Grad
      End Get
    End Property

    ''' <summary>
    ''' Portrait mounting is refused for every roof construction, so fields are laid in landscape
    ''' only, matching QuermontageMoeglich and the fixed orientation in HakenProQm.
    ''' </summary>
    Public Overrides ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
      Get
        Return False
      End Get
    End Property

    ''' <summary>
    ''' Gap between neighbouring modules in a row, taken from the matching middle clamp: its
    ''' AbstandPVModule_mm plus 2 mm, in metres, e.g. 20 mm gives (20 + 2) * 0.001 = 0.022 m; with
    ''' no matching clamp it is 1 mm.
    ''' </summary>
    Public Overrides ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal
      Get
        ' schaut, ob es für das modul eine mittelklemme gibt. wenn nicht, wird 1mm angenommen.
        Dim l_AluklemmeHor As Global.Calnovia.Artikel.Klemme = getMittelKlemme(Modul)
        If l_AluklemmeHor Is Nothing Then
          Return 0.001D
        Else
          Return CType((getMittelKlemme(Modul).AbstandPVModule_mm + 2) * 0.001, Decimal)
        End If
      End Get
    End Property

    ''' <summary>
    ''' Width 20 m, height 200 m as a SizeF; MinimaleFelddimension_m returns 0 by 0, so no lower
    ''' bound applies.
    ''' </summary>
    Public Overrides ReadOnly Property MaximaleFelddimension_m As SizeF
      Get
        Return New SizeF(20, 200)
      End Get
    End Property

    Public Overrides ReadOnly Property MinimaleFelddimension_m As SizeF
      Get
        Return New SizeF(0, 0)
      End Get
    End Property

    Public Overrides ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Boolean
      Get
        Return True
      End Get
    End Property

    ''' <summary>
    ''' Width is taken as is; the height is projected onto the roof plane with cos(tilt), e.g. a 1.0
    ''' m high module at 30° covers 0.866 m.
    ''' </summary>
    Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As SizeF
      Get
        Dim dblHoehe As Double
        Dim sngBreite As Single

        dblHoehe = CDbl(getModulHoehe_m(p_Hochkant))
        sngBreite = CSng(getModulBreite_m(p_Hochkant))

        Dim projDblhoehe As Double = dblHoehe * Math.Cos(CDbl(Aufstaenderungswinkel_Grad) * Math.PI / 180)

        Return New SizeF(sngBreite, CType(projDblhoehe, Single))
      End Get
    End Property

    ''' <summary>
    ''' Free distance between tilted rows so that the front row does not shade the next one,
    ''' measured along the roof and derived from module height h, tilt α, roof slope β and sun angle
    ''' γ.
    ''' </summary>
    Public Overrides ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal
      Get
        Dim l_ModulHoehe As Double = CDbl(getModulHoehe_m(p_Hochkant))

        Try
          ' Row pitch = cos α·h/cos β + sin β·d + cos β·d/tan(β+γ) with d = sin α·h − cos α·h·tan
          ' β; on a flat roof (β = 0) this reduces to cos α·h + sin α·h/tan γ.
          VertikalAbstand_m = CDec(Math.Cos(getAlpha(m_Aufstaenderungswinkel_Grad)) * l_ModulHoehe / Math.Cos(getBeta(Dachneigung_Grad)) _
                                   + Math.Sin(getBeta(Dachneigung_Grad)) * (Math.Sin(getAlpha(m_Aufstaenderungswinkel_Grad)) * l_ModulHoehe _
                                   - Math.Cos(getAlpha(m_Aufstaenderungswinkel_Grad)) * l_ModulHoehe * Math.Tan(getBeta(Dachneigung_Grad))) _
                                   + Math.Cos(getBeta(Dachneigung_Grad)) * (Math.Sin(getAlpha(m_Aufstaenderungswinkel_Grad)) * l_ModulHoehe _
                                   - Math.Cos(getAlpha(m_Aufstaenderungswinkel_Grad)) * l_ModulHoehe * Math.Tan(getBeta(Dachneigung_Grad))) _
                                   / Math.Tan(getBeta(Dachneigung_Grad) + getGamma(m_SonnenEinfallswinkel_Grad)))

          'so kommt der wirkliche vertikalabstand heraus
          VertikalAbstand_m = CDec(Math.Max(CSng(VertikalAbstand_m) - ModulAbmessungEffektiv_m(p_Hochkant).Height, 0))

        Catch ex As Exception
          ' Any exception yields 0; for example β + γ = 0 makes tan zero, the division gives
          ' infinity and CDec throws.
          VertikalAbstand_m = 0

        End Try

      End Get
    End Property

#End Region

#Region "Andere Properties und Methoden der Klasse"
    ''' <summary>
    ''' Read/write sun angle; changing it alters the next VertikalAbstand_m result, since nothing is
    ''' cached.
    ''' </summary>
    Public Property Sonneneinfallswinkwel_Grad As Decimal
      Get
        Return m_SonnenEinfallswinkel_Grad
      End Get
      Set(value As Decimal)
        m_SonnenEinfallswinkel_Grad = value
      End Set
    End Property

    ''' <summary>
    ''' This rack supplies no module field object.
    ''' </summary>
    Public Overrides ReadOnly Property IModulfeld As Galnelio.[Interface].Gestellsystem.IModulfeld
      Get
        Return Nothing
      End Get
    End Property

#End Region

#Region "Funktionen"

    ''' <summary>
    ''' Builds on the base list, then adds clamps, washers, wood screws, slot nuts, supports and
    ''' their fasteners counted from the drawing; p_Dachzeichung must be a Dachzeichnung, or the
    ''' cast below throws.
    ''' </summary>
    Public Overrides Function getStueckliste(p_Dachzeichung As Object) As System.Collections.Generic.List(Of IBillOfMaterialsItem)

      Dim l_AnzahlHaken As Integer = 0
      Dim l_AnzahlSchrauben As Integer = 0
      Dim l_Leistenklemme As Integer = 0

      Dim l_Liste = MyBase.getStueckliste(p_Dachzeichung)
      Dim l_Dachzeichnung = CType(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)

      ' The field lays each row's module carrier rails as SchieneOberSolarmodul (setzteQuerschienen), its stands as Querschiene.
      For Each l_Schiene As Galnelio.Dachzeichnung.Data.Rail In l_Dachzeichnung.ListeSchienen
        If l_Schiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.SchieneOberSolarmodul OrElse
           l_Schiene.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.MODULRAHMENTEILER Then

          ' Inner clamps per carrier rail are the whole module widths that fit minus one, e.g. a
          ' 5.1 m rail with 1000 mm wide modules gives Floor(5.1) − 1 = 4; a rail shorter than one
          ' width adds −1.
          l_Leistenklemme = CInt(l_Leistenklemme + (Math.Floor(l_Schiene.SchienenLaenge_m / (l_Dachzeichnung.PVModul.Breite_mm / 1000)) - 1))
          ' Two per counted rail; this count and the inner clamp count are handed to
          ' klemmenHinzufuegen and reused for the washer and slot nut totals.
          l_AnzahlSchrauben += 2
        End If
      Next

      klemmenHinzufuegen(l_Liste, l_Dachzeichnung.PVModul, l_AnzahlSchrauben, l_Leistenklemme, l_Dachzeichnung.ID)

      ' LAMINAT_ECO end clamps need one M6 angle washer for each counted clamp, i.e. both counts
      ' added together.
      If Not getEndKlemme(l_Dachzeichnung.PVModul) Is Nothing _
        AndAlso getEndKlemme(l_Dachzeichnung.PVModul).KlemmSystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO Then
        l_Liste.Add(New BillOfMaterialsItem(-1, l_AnzahlSchrauben + l_Leistenklemme, Decimal.One, ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(Artikel.M6_ANGLE_WASHER), l_Dachzeichnung.ID))
      End If

      Dim modulrahmen As Galnelio.Artikel.PVModul = l_Dachzeichnung.PVModul

      l_AnzahlHaken = l_Dachzeichnung.getAnzahlGesetzterHaken()

      ' The wood screw comes from the drawing's own rack cast to Aufstaenderung, not from Me; the
      ' cast fails if the drawing is no DatenDachzeichnung or carries another rack type.
      l_Liste.Add(New BillOfMaterialsItem(-1, calcAnzahlHolzschraube(l_AnzahlHaken), Decimal.One, CType(CType(l_Dachzeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, Aufstaenderung).Holzschraube, l_Dachzeichnung.ID))

      ' Profieinschub
      If modulrahmen.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then

        ' Frameless modules get one profile slot nut per counted clamp, the same total as the
        ' washers.
        l_Liste.Add(New BillOfMaterialsItem(-1, l_AnzahlSchrauben + l_Leistenklemme, Decimal.One, ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia(Artikel.PROFILE_SLOT_NUT), l_Dachzeichnung.ID))

      End If

      ' Each stand the field lays (Querschiene, erzeugeBodenschienenFrei) gets one support, the screws from
      ' getAnzahlSchrauben and its fastener, each as one row for all stands.
      Dim l_AnzahlStuetzen As Integer = l_Dachzeichnung.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene).Count
      ' With no stands the support, screw and fastener rows are left out entirely.
      If l_AnzahlStuetzen > 0 Then
        l_Liste.Add(New BillOfMaterialsItem(-1, l_AnzahlStuetzen, Decimal.One, Stuetze, l_Dachzeichnung.ID))

        ' zusätzliche Befestigungsmittel hinzufügen.
        l_Liste.Add(New BillOfMaterialsItem(-1, getAnzahlSchrauben(l_AnzahlStuetzen), Decimal.One, ModDatenbankCalnovia.getDatabaseSchraubenCalnovia(Artikel.M8_35_Alu), l_Dachzeichnung.ID))
        l_Liste.Add(New BillOfMaterialsItem(-1, getAnzahlSchrauben(l_AnzahlStuetzen), Decimal.One, ModDatenbankCalnovia.getDatabaseSchraubenCalnovia(Artikel.M8_35), l_Dachzeichnung.ID))
        ' Fasteners per stand, 1 unless the support/fastener pairing below applies; held as Object
        ' and converted with CDec when the row is built.
        Dim l_Anzahl As Object = 1
        If Stuetze IsNot Nothing AndAlso Befestigungsmittel IsNot Nothing Then
          If Stuetze.Artikelnummer = Artikel.FLUKE_TERMINATOR_KP_STEALTH _
          AndAlso Befestigungsmittel.Artikelnummer = Artikel.SHEETMETAL_TERMINATOR_KP Then

            ' This support and fastener pairing needs two fasteners per stand instead of one.
            l_Anzahl = 2
          End If
        End If
        ' E.g. 6 stands with the special pairing give 2 * 6 = 12 fasteners, otherwise 6.
        l_Liste.Add(New BillOfMaterialsItem(-1, CDec(l_Anzahl) * l_AnzahlStuetzen, Decimal.One, Befestigungsmittel, l_Dachzeichnung.ID))
      End If
      Return l_Liste
    End Function

    ''' <summary>
    ''' Returns a new instance built by the copy constructor.
    ''' </summary>
    Public Overrides Function Copy() As Object
      Return New Aufstaenderung(Me)
    End Function

    ''' <summary>
    ''' Degree to radian conversion returned as Decimal, e.g. 30° gives about 0.5236; getBeta and
    ''' getGamma compute the same for roof slope and sun angle.
    ''' </summary>
    Public Shared Function getAlpha(anstellwinkel_grad As Decimal) As Decimal
      Return CDec(CDbl(anstellwinkel_grad) * Math.PI / 180)
    End Function
    Public Shared Function getBeta(neigung_grad As Decimal) As Decimal
      Return CDec(CDbl(neigung_grad) * Math.PI / 180)
    End Function
    Public Shared Function getGamma(einfallwinkel_grad As Decimal) As Decimal
      Return CDec(CDbl(einfallwinkel_grad) * Math.PI / 180)
    End Function

    ''' <summary>
    ''' Returns the first end clamp in database order that fits; none found yields Nothing, which
    ''' getStueckliste checks before adding washers.
    ''' </summary>
    Protected Overrides Function getEndKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme
      ' Framed modules: system RAPID or ALUMINIUM depending on RapidKlemmeVerwenden, thickness
      ' inside the clamp's Min/Max range inclusive, and the anodized flag equal to
      ' EloxierteKlemmenVerwenden.
      If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then

        For Each l_Klemme As Global.Calnovia.Artikel.Klemme In getDatabaseKlemmenCalnovia()
          If RapidKlemmeVerwenden Then
            If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then
              If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.RAPID Then
                If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                  If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                    If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                      Return l_Klemme
                    End If
                  End If
                End If
              End If
            End If
          Else
            If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then
              If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.ALUMINIUM Then
                If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                  If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                    If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                      Return l_Klemme
                    End If
                  End If
                End If
              End If
            End If
          End If
        Next

      ElseIf ModulTraegerSchienentyp.Bezeichnung = "Alu Fix absetzung fur Bodenschine" Then

        For Each l_Klemme As Global.Calnovia.Artikel.Klemme In getDatabaseKlemmenCalnovia()
          If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then
            If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO Then
              If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                  If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                    Return l_Klemme
                  End If
                End If
              End If
            End If
          End If
        Next

      ElseIf ModulTraegerSchienentyp.Bezeichnung = KLICKTOP_SCHINE _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_INNENKLEMMEN_OHNE_ENDFUSSBODENSCHINE _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_INNENKLEMMEN_MIT_ENDFUSSBODENSCHINE _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_OHNE_TAUWASSERSCHIENEN _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_MIT_TAUWASSERSCHIENEN Then

        For Each l_Klemme As Global.Calnovia.Artikel.Klemme In getDatabaseKlemmenCalnovia()
          If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.ENDKLEMME Then
            If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B OrElse l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S Then
              If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                  If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                    Return l_Klemme
                  End If
                End If
              End If
            End If
          End If
        Next

      End If
      ' Also reached for frameless modules on a rail name matching none of the branches above.
      Return Nothing
    End Function

    ''' <summary>
    ''' Same selection as getEndKlemme for middle clamps, except that framed modules must also match
    ''' grounding: MitErdung has to equal Erdungsmittelklemme; the frameless branches ignore
    ''' grounding.
    ''' </summary>
    Protected Overrides Function getMittelKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme
      If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then

        For Each l_Klemme As Global.Calnovia.Artikel.Klemme In getDatabaseKlemmenCalnovia()
          If RapidKlemmeVerwenden Then
            If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then
              If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.RAPID Then
                If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                  If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                    If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                      If Erdungsmittelklemme AndAlso l_Klemme.MitErdung Then
                        Return l_Klemme
                      ElseIf Not Erdungsmittelklemme AndAlso Not l_Klemme.MitErdung Then
                        Return l_Klemme
                      End If
                    End If
                  End If
                End If
              End If
            End If
          Else
            If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then
              If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.ALUMINIUM Then
                If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                  If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                    If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                      If Erdungsmittelklemme AndAlso l_Klemme.MitErdung Then
                        Return l_Klemme
                      ElseIf Not Erdungsmittelklemme AndAlso Not l_Klemme.MitErdung Then
                        Return l_Klemme
                      End If
                    End If
                  End If
                End If
              End If
            End If
          End If
        Next

      ElseIf ModulTraegerSchienentyp.Bezeichnung = "Alu Fix absetzung fur Bodenschine" Then

        For Each l_Klemme As Global.Calnovia.Artikel.Klemme In getDatabaseKlemmenCalnovia()
          If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then
            If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO Then
              If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                  If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                    Return l_Klemme
                  End If
                End If
              End If
            End If
          End If
        Next

      ElseIf ModulTraegerSchienentyp.Bezeichnung = KLICKTOP_SCHINE _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_INNENKLEMMEN_OHNE_ENDFUSSBODENSCHINE _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_INNENKLEMMEN_MIT_ENDFUSSBODENSCHINE _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_OHNE_TAUWASSERSCHIENEN _
        OrElse ModulTraegerSchienentyp.Bezeichnung = ALU_TOP_MIT_TAUWASSERSCHIENEN Then

        For Each l_Klemme As Global.Calnovia.Artikel.Klemme In getDatabaseKlemmenCalnovia()
          If l_Klemme.KlemmenArt = Galnelio.Typ.KlemmenArt.MITTELKLEMME Then
            If l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B OrElse l_Klemme.KlemmSystem = Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S Then
              If p_PVModul.Dicke_mm <= l_Klemme.MaxModulDicke_mm Then
                If p_PVModul.Dicke_mm >= l_Klemme.MinModulDicke_mm Then
                  If EloxierteKlemmenVerwenden = l_Klemme.Eloxiert Then
                    Return l_Klemme
                  End If
                End If
              End If
            End If
          End If
        Next

      End If

      ' Nothing makes HorizontalAbstand_m fall back to 1 mm.
      Return Nothing
    End Function

    'für XML Serialisation
    Public Overrides Sub WriteXml(writer As XmlWriter)
      ' Base data is written first; each rack part follows as a wrapper element only when set, so
      ' a missing part stays Nothing on reading.
      MyBase.WriteXml(writer)
      If m_Holzschraube IsNot Nothing Then
        writer.WriteStartElement("Holzschraube")
        m_Holzschraube.WriteXml(writer)
        writer.WriteEndElement()
      End If

      If m_Stuetze IsNot Nothing Then
        writer.WriteStartElement("Stuetze")
        m_Stuetze.WriteXml(writer)
        writer.WriteEndElement()
      End If

      If m_ModulTraegerSchienentyp IsNot Nothing Then
        writer.WriteStartElement("ModulTraegerSchienentyp")
        m_ModulTraegerSchienentyp.WriteXml(writer)
        writer.WriteEndElement()
      End If

      If m_BodenSchienentyp IsNot Nothing Then
        writer.WriteStartElement("BodenSchienentyp")
        m_BodenSchienentyp.WriteXml(writer)
        writer.WriteEndElement()
      End If

      ' Both angles are always written, using XmlConvert so the decimal text does not depend on
      ' culture.
      writer.WriteElementString("SonnenEinfallswinkel_Grad", XmlConvert.ToString(m_SonnenEinfallswinkel_Grad))

      writer.WriteElementString("Aufstaenderungswinkel_Grad", XmlConvert.ToString(m_Aufstaenderungswinkel_Grad))

    End Sub


    'für XML Serialisation
    Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
      ' Element names match the ones WriteXml produces; a handled element returns True.
      Dim value As String = p_reader.LocalName
      Select Case value
        Case "Holzschraube"
          m_Holzschraube = New Global.Calnovia.Artikel.Schraube() : m_Holzschraube.ReadXml(p_reader)
        Case "Stuetze"
          m_Stuetze = New Global.Calnovia.Artikel.Stuetze() : m_Stuetze.ReadXml(p_reader)
        Case "ModulTraegerSchienentyp"
          m_ModulTraegerSchienentyp = New Global.Calnovia.Typ.Schienentyp() : m_ModulTraegerSchienentyp.ReadXml(p_reader)
        Case "BodenSchienentyp"
          m_BodenSchienentyp = New Global.Calnovia.Typ.Schienentyp() : m_BodenSchienentyp.ReadXml(p_reader)
        Case "SonnenEinfallswinkel_Grad"
          m_SonnenEinfallswinkel_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString())
        Case "Aufstaenderungswinkel_Grad"
          m_Aufstaenderungswinkel_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString())
        Case Else
          ' Unknown elements go to the base, whose result is returned as is.
          Return MyBase.ReadXmlSelect(p_reader)
      End Select
      Return True
    End Function

#End Region


#Region "Grundgestell Eindimensional"
    ''' <summary>
    ''' The roof beam distance and orientation arguments of this interface overload are ignored; it
    ''' forwards to the one-argument version.
    ''' </summary>
    Private ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
      Get
        Return MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)
      End Get
    End Property

    ''' <summary>
    ''' Fixed 0.02 m distance for end clamps, as in the other Calnovia systems.
    ''' </summary>
    Public ReadOnly Property EndklemmAbstand_m As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
      Get
        Return c_ENDKLEMMABSTAND_M
      End Get
    End Property

    ''' <summary>
    ''' Hooks per square metre for a reference field of one landscape row of 100 modules, divided by
    ''' that field's area.
    ''' </summary>
    Public ReadOnly Property HakenProQm As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
      Get
        Dim l_MaxAnzahlModule As Integer = 100
        Dim l_AnzahlModuleQuer As Integer = l_MaxAnzahlModule
        Dim l_AnzahlModuleHoch As Integer = 1

        ' da aktuell nur quer montiert bzw konfiguriert werden kann.
        Dim l_Hochkant As Boolean = False

        ' With one module in height the gap term is multiplied by zero, so the length is the
        ' module length alone.
        Dim l_ModullaengeM As Double = l_AnzahlModuleHoch * Modul.Laenge_mm / 1000 + (l_AnzahlModuleHoch - 1) * VertikalAbstand_m(l_Hochkant)
        Dim l_ModulbreiteM As Double = l_AnzahlModuleQuer * Modul.Breite_mm / 1000 + (l_AnzahlModuleQuer - 1) * HorizontalAbstand_m(l_Hochkant)

        ' Spacings are counted over the span minus both cantilevers, with at least 2 per
        ' direction; e.g. length 1.7 m, cantilever 0.51 m, spacing 1.2 m: Ceiling(0.68/1.2) = 1,
        ' raised to 2.
        Dim l_AnzahlHakenHoch As Integer = CInt(Math.Max(Math.Ceiling((l_ModullaengeM - 2 * KragarmZweidimensional_m) / MaximalerBefestigungsMittelabstandErsteDimension_m(l_Hochkant)), 2))
        ' E.g. modules 1.0 m wide with a 0.022 m gap give 102.178 m; with cantilever 0.3 m and
        ' spacing 1.5 m: Ceiling(101.578/1.5) = 68.
        Dim l_AnzahlHakenQuer As Integer = CInt(Math.Max(Math.Ceiling((l_ModulbreiteM - 2 * KragarmEindimensional_m) / MaximalerBefestigungsMittelabstandZweiteDimension_m(l_Hochkant)), 2))

        Dim l_treffer As Integer = l_AnzahlHakenQuer * l_AnzahlHakenHoch

        ' Continuing the example: 2 * 68 = 136 hooks over 1.7 * 102.178 = 173.70 m² gives about
        ' 0.783 per m².
        Dim l_Faktor As Decimal = CDec(l_treffer / (l_ModullaengeM * l_ModulbreiteM))

        Return l_Faktor
      End Get
    End Property

    '''<summary>
    '''Kragarm der Hakenmontage am Modul.
    '''</summary>
    Public ReadOnly Property KragarmEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
      Get
        ' 30 % of the module width taken for orientation True, via getAuskragung_m.
        Return CDec(getAuskragung_m(True))
      End Get
    End Property

    Public ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant As Boolean) As Decimal Implements IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
      Get
        ' Looked up in the carrier rail's static table by roof slope, module height for the
        ' orientation, wind pressure and snow load.
        Return ModulTraegerSchienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
      End Get
    End Property

    Public ReadOnly Property MaximaleSchienenlaenge_m As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
      Get
        Return c_MAX_SCHIENENLAENGE_M
      End Get
    End Property

    ''' <summary>
    ''' Fixed 0.1 m rail width; SchienenbreiteZweindimensional_m returns the same value as a
    ''' literal.
    ''' </summary>
    Public ReadOnly Property SchienenbreiteEindimensional_m As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
      Get
        Return c_SCHIENENBREITEEINDIMENSIONAL
      End Get
    End Property

    Public ReadOnly Property Toleranz_m As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
      Get
        Return c_TOLERANZ_M
      End Get
    End Property
#End Region

#Region "Grundgestell Zweidimensional"
    ''' <summary>
    ''' Like the first-dimension overload, the extra arguments are ignored and the call is
    ''' forwarded.
    ''' </summary>
    Private ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean, p_MaxDKAbstand_m As Decimal, p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
      Get
        Return MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
      End Get
    End Property

    '''<summary>
    '''Auskragung von der langen Kante
    '''</summary>
    Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements IZweidimensionalesGestell.KragarmZweidimensional_m
      Get
        ' 30 % of the module length in metres, e.g. 1700 mm gives 0.51 m.
        Return CDec(Modul.Laenge_mm * 0.3 * 0.001)
      End Get
    End Property

    ''' <summary>
    ''' The tighter of the two limits wins: the ground rail table value and, if available, the hook
    ''' table value.
    ''' </summary>
    Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
      Get
        Dim l_AbstandBodenschiene As Decimal
        Dim l_AbstandHaken As Decimal

        l_AbstandBodenschiene = BodenSchienentyp.StatikWerteTabelle.getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
        ' Decimal.MaxValue stands for no hook limit, so Math.Min then returns the rail value.
        l_AbstandHaken = Decimal.MaxValue

        ' The hook value is used only when Befestigungsmittel is set and its entry for
        ' Mitaufliegen exists with a non-empty Werte list; e.g. rail 1.4 m and hook 1.2 m give 1.2
        ' m.
        If Befestigungsmittel IsNot Nothing _
          AndAlso CType(Befestigungsmittel, Global.Calnovia.Artikel.Haken)(Mitaufliegen) IsNot Nothing _
          AndAlso CType(Befestigungsmittel, Global.Calnovia.Artikel.Haken)(Mitaufliegen).Werte IsNot Nothing _
          AndAlso CType(Befestigungsmittel, Global.Calnovia.Artikel.Haken)(Mitaufliegen).Werte.Count > 0 Then
          l_AbstandHaken = CType(Befestigungsmittel, Global.Calnovia.Artikel.Haken)(Mitaufliegen).getTabellenwert(Dachneigung_Grad, getModulHoehe_m(p_Hochkant), Winddruck_kN_pro_m2, SchneelastAmBoden_kN_pro_m2)
        End If

        Return Math.Min(l_AbstandBodenschiene, l_AbstandHaken)
      End Get
    End Property

    Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
      Get
        Return 0.1D
      End Get
    End Property

#End Region

#Region "Hilfsfunktionen"

    ''' <summary>
    ''' Cantilever as 30 % of the module width returned by getModulBreite_m for the given
    ''' orientation.
    ''' </summary>
    Private Function getAuskragung_m(p_Hochkant As Boolean) As Double

      Dim l_AuskragungMetaAndreDimension As Double = CType(getModulBreite_m(p_Hochkant), Double) * 0.3

      Return l_AuskragungMetaAndreDimension
    End Function

#End Region


#Region "Interface"
    ''' <summary>
    ''' This rack always uses separate middle and end clamps, both chosen by the overrides above.
    ''' </summary>
    Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean
      Return True
    End Function

#End Region
  End Class
End Namespace
