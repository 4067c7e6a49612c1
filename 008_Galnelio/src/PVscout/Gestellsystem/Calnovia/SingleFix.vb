' Models a single-axis PV mounting system that works out its construction variant from the
' fastener and builds a bill of materials from a roof drawing to match that variant. It picks end
' and middle clamps from the clamp database by module frame, rail type, module thickness,
' anodising and grounding. It derives module gaps, field sizes and fastener spacing from those
' clamps, the roof construction and a rail statics table. It writes the rail type and roof
' construction to XML and reads them back. Befestigungsmittel must be set before SingleFixArt or
' getStueckliste are used, since the variant is taken from it on every call.
Imports System.Xml
Imports System.Reflection
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Sprache.Sprache
Imports Galnelio.Stueckliste
Imports Galnelio.Tools
Imports Galnelio.Typ

Namespace PVscout.Gestellsystem.Calnovia


    Partial Public Class SingleFix
        Inherits BasisGestellCalnovia
        Implements IEindimensionalesGestellsystem

        ' The three SingleFix constructions getSingleFixArt tells apart.
        Public Enum Art
            SingleFixH
            SingleFixMitSchiene
            SingleFixMontageKit
        End Enum

        ''' <summary>
        ''' Leaves Schienentyp and Dachkonstruktion at Nothing until they are assigned, for example
        ''' by ReadXmlSelect. The clamp lookup for unframed modules, the mounting kit list and the
        ''' statics lookup read Schienentyp. Equals reads Dachkonstruktion of its first argument.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' SingleFix aus Haken, Modul, Lasten, Schiene und Dachkonstruktion.
        ''' Die Optionen der Dachanbindung (Sims, Zwischensims, First, Traufe, Folie, Pappe) und die Zahl der Pfetten gehören zum Aufruf; das System hält keine davon.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Global.Calnovia.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_MitAufliegen As Boolean, _
                ByVal p_VerbindetSimsMitDach As Boolean, ByVal p_VerbindetZwischensimsMitDach As Boolean, ByVal p_VerbindetFirstMitDach As Boolean, ByVal p_MitFirstAnpassung As Boolean, _
                ByVal p_ModuleAufFolie As Boolean, ByVal p_ModuleAufPappe As Boolean, ByVal p_VerbindetTraufeMitDach As Boolean, ByVal p_MitTraufenAnpassung As Boolean, _
                ByVal p_Schienentyp As Global.Calnovia.Typ.Schienentyp, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_AnzahlPfetten As Decimal, ByVal p_AbstandDK_cm As Double)
            ' Only fastener, module, wind, snow, slope and MitAufliegen reach the base class. Rail
            ' type and roof construction go into this class's fields, and the distance goes
            ' through the inherited AbstandDK_cm property.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_MitAufliegen)
            m_Schienentyp = p_Schienentyp
            m_Dachkonstruktion = p_Dachkonstruktion
            Me.AbstandDK_cm = p_AbstandDK_cm
        End Sub

        ''' <summary>
        ''' Copy uses this constructor. Rail type and roof construction come straight from the
        ''' template's fields, and everything else comes through the base copy constructor.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As SingleFix)
            MyBase.New(p_Vorlage)
            m_Schienentyp = p_Vorlage.m_Schienentyp
            m_Dachkonstruktion = p_Vorlage.m_Dachkonstruktion
        End Sub


#Region "Instanzeigenschaften"

        ''<summary>
        ''Die Schiene, die verwendet wird.
        ''</summary>
        ''<remarks></remarks>
        Public Property Schienentyp As Global.Calnovia.Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(value As Global.Calnovia.Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

        ''<summary>
        ''Dachkonstruktion auf die das Gestellsystem montiert wird
        ''</summary>
        ''<remarks></remarks>
        Public Property Dachkonstruktion As Dachkonstruktion
            Get
                Return m_Dachkonstruktion
            End Get
            Set(value As Dachkonstruktion)
                m_Dachkonstruktion = value
            End Set
        End Property

#End Region

#Region "Konstanten"

        ''<summary>
        ''Maximal verwendbare Schienenlänge
        ''</summary>
        ''<remarks></remarks>
        Public Const c_MAX_SCHIENENLAENGE_M As Decimal = 20D

        ''<summary>
        ''Minimale Schienenlänge
        ''</summary>
        ''<remarks></remarks>
        Public Const c_MIN_SCHIENENLAENGE_M As Decimal = 0.3D

        ''' <summary>
        ''' Value returned by SchienenbreiteEindimensional_m, 0.1 m.
        ''' </summary>
        Public Const c_SCHIENENBREITEEINDIMENSIONAL As Decimal = 0.1D

        ''<summary>
        ''Abstand zwischen Modulende und Endklemme
        ''</summary>
        ''<remarks></remarks>
        Public Const c_ENDKLEMMABSTAND_M As Decimal = 0.02D

#End Region

#Region "Instanzattribute"

        ''' <summary>
        ''' Backing field of Schienentyp. Clamp selection, the statics table lookup, the rail and
        ''' end cap lines of the bill of materials, Equals and the XML methods all read it.
        ''' </summary>
        Private m_Schienentyp As Global.Calnovia.Typ.Schienentyp

        ''' <summary>
        ''' Backing field of Dachkonstruktion. It decides whether the clamp-derived gap lies
        ''' horizontal or vertical, and it is compared in Equals.
        ''' </summary>
        Private m_Dachkonstruktion As Dachkonstruktion

#End Region

#Region "Abgeleitete Eigenschaften"

        ''' <summary>
        ''' Not cached: each access reruns getSingleFixArt and throws the same way when the fastener
        ''' fits no variant.
        ''' </summary>
        Public ReadOnly Property SingleFixArt As SingleFix.Art
            Get
                Return Me.getSingleFixArt()
            End Get
        End Property

        ''' <summary>
        ''' Hands out a new StatischesModulfeldSingleFix on every access, so callers never share one
        ''' instance through this property.
        ''' </summary>
        Public Overrides ReadOnly Property IModulfeld As Galnelio.Interface.Gestellsystem.IModulfeld
            Get
                Return New StatischesModulfeldSingleFix()
            End Get
        End Property

#End Region

#Region "Methoden nach Schnittstellendefinition"

        ''<summary>
        ''Erzeugt eine Kopie des aktuellen Objektes
        ''</summary>
        ''<remarks></remarks>
        Public Overrides Function Copy() As Object

            Return New SingleFix(Me)

        End Function

        ''' <summary>
        ''' The argument is converted implicitly to a roof drawing, so an object of another type
        ''' fails that conversion before any list is built.
        ''' </summary>
        Public Overrides Function getStueckliste(ByVal p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem)

            Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = p_Dachzeichung

            ' SingleFixArt throws for an unsupported fastener, so Case Else is not reached while
            ' getSingleFixArt returns only one of the three values or throws.
            Select Case SingleFixArt()

                Case Art.SingleFixH
                    Return getSingleFixHStueckliste(dz)

                Case Art.SingleFixMitSchiene
                    Return getSingleFixMitSchieneStueckliste(dz)

                Case Art.SingleFixMontageKit
                    Return getSingleFixMontageKitStueckliste(dz)
                Case Else
                    Return New List(Of IBillOfMaterialsItem)

            End Select

        End Function

        ''<summary>
        ''Vergleicht zwei Objekte miteinander
        ''</summary>
        ''<remarks></remarks>
        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean

            ' Delegates to the shared overload with this instance as the first argument.
            Return SingleFix.Equals(Me, p_obj)

        End Function
        ''' <summary>
        ''' Same reference gives True, and a single Nothing gives False. Two SingleFix instances are
        ''' equal when fastener, rail type and roof construction match. Loads, slope and module are
        ''' not compared. Pairs where at least one side is not a SingleFix fall through to a pure
        ''' runtime type comparison.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean

            If p_objA Is p_objB Then
                Return True
            End If
            If p_objA Is Nothing OrElse p_objB Is Nothing Then
                Return False
            End If

            If (TypeOf p_objA Is SingleFix AndAlso TypeOf p_objB Is SingleFix) Then

                Dim A, B As SingleFix
                A = p_objA
                B = p_objB

                ' Calls Equals on A's fastener, so A must have one.
                If (Not A.Befestigungsmittel.Equals(B.Befestigungsmittel)) Then
                    Return False
                End If

                ' Object.Equals is used here, so two missing rail types count as equal and one
                ' missing rail type as unequal, without throwing.
                If (Not Object.Equals(A.Schienentyp, B.Schienentyp)) Then
                    Return False
                End If

                ' The instance call needs A's roof construction to be set.
                If (Not A.Dachkonstruktion.Equals(B.Dachkonstruktion)) Then
                    Return False
                End If

                Return True

            End If

            ' Reached only when not both are SingleFix. Two objects of the same other type compare
            ' True whatever their content, while a SingleFix against a different type gives False.
            Return (p_objA.GetType() Is p_objB.GetType())

        End Function

#End Region

#Region "Befestigung und Stueckliste"

        ''<summary>
        ''Ermittelt die Art der SingleFix Konstruktion
        ''</summary>
        ''<remarks></remarks>
        Private Function getSingleFixArt() As Art

            ' The order of tests decides: a fastener that passes several checks is reported as
            ' SingleFixH first, then as the rail variant, then as the mounting kit.
            If (Befestigungsmittel.istSingleFixH) Then

                Return Art.SingleFixH

            ElseIf (Befestigungsmittel.istSingleFixMitSchiene) Then

                Return Art.SingleFixMitSchiene

            ElseIf (Befestigungsmittel.istSingleFixVMontageKit) Then

                Return Art.SingleFixMontageKit

            End If

            ' No variant matched. The message text is looked up by key through the nested
            ' SprachLibrary.
            Throw New Exception(SprachLibrary.GetSprache().Fehler_SingleFixArtNichtUnterstuetzt.Text)

        End Function

        ''<summary>
        ''Gibt den Endklemmentyp des Gestellsystems zurück
        ''</summary>
        ''<remarks></remarks>
        Protected Overrides Function getEndKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme

            ' Returns the first fitting end clamp in database order. For framed modules the clamp
            ' system is RAPID or ALUMINIUM depending on RapidKlemmeVerwenden. For other modules
            ' the rail type's designation selects the LAMINAT_ECO family or the LAMINAT_PROFI_B/S
            ' families, so Schienentyp must be set in that case. Example: a 35 mm thick framed
            ' module with a clamp rated 30 to 40 mm and a matching anodising flag is accepted.
            If (PVModulrahmen.Equals(p_PVModul.ModulRahmen, PVModulrahmen.RAHMEN)) Then

                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()

                    If (Me.RapidKlemmeVerwenden) Then

                        If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID)) Then
                            ' Both thickness limits are inclusive, so a 40 mm module fits a clamp
                            ' with MaxModulDicke_mm 40. The anodising flag must match exactly, so
                            ' a request for plain clamps never yields an anodised one.
                            If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then
                                Return Klemme
                            End If
                        End If

                    Else

                        If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM)) Then
                            If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then
                                Return Klemme
                            End If
                        End If

                    End If

                Next

            ElseIf (String.Equals(Me.Schienentyp.Bezeichnung, "")) Then

                ' LAMINAT_ECO branch: only end clamps of that system are considered, with the same
                ' inclusive thickness and anodising checks.
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()

                    If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO)) Then
                        If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then
                            Return Klemme
                        End If
                    End If

                Next

            ElseIf (String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "")) Then

                ' Either Profi system is accepted. Whichever matching clamp comes first in the
                ' database wins, B or S.
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()

                    If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) AndAlso (Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) OrElse Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S))) Then
                        If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then
                            Return Klemme
                        End If
                    End If

                Next

            End If

            ' Reached when no clamp passes the filters or the rail designation matches no branch.
            Return Nothing

        End Function

        ''<summary>
        ''Gibt den Mittelklemmentyp des Gestellsystems zurück
        ''</summary>
        ''<remarks></remarks>
        Protected Overrides Function getMittelKlemme(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Global.Calnovia.Artikel.Klemme

            ' Same search as getEndKlemme but for middle clamps. In the framed branch the clamp's
            ' MitErdung flag must also equal Erdungsmittelklemme. The unframed branches do not
            ' look at grounding.
            If (PVModulrahmen.Equals(p_PVModul.ModulRahmen, PVModulrahmen.RAHMEN)) Then

                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()

                    If (Me.RapidKlemmeVerwenden) Then

                        If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.RAPID)) Then
                            If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then

                                ' A clamp whose grounding flag differs from the requested one is
                                ' skipped, and the loop moves on to the next database entry.
                                If (Me.Erdungsmittelklemme AndAlso Klemme.MitErdung) Then
                                    Return Klemme
                                ElseIf (Not Me.Erdungsmittelklemme AndAlso Not Klemme.MitErdung) Then
                                    Return Klemme
                                End If

                            End If
                        End If

                    Else

                        If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.ALUMINIUM)) Then
                            If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then

                                If (Me.Erdungsmittelklemme AndAlso Klemme.MitErdung) Then
                                    Return Klemme
                                ElseIf (Not Me.Erdungsmittelklemme AndAlso Not Klemme.MitErdung) Then
                                    Return Klemme
                                End If

                            End If
                        End If

                    End If

                Next

            ElseIf (String.Equals(Me.Schienentyp.Bezeichnung, "")) Then

                ' Unframed module with the LAMINAT_ECO designation: the grounding request plays no
                ' part here.
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()

                    If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_ECO)) Then
                        If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then
                            Return Klemme
                        End If
                    End If

                Next

            ElseIf (String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "") OrElse
                    String.Equals(Me.Schienentyp.Bezeichnung, "")) Then

                ' Unframed Profi branch: the first middle clamp of system B or S in database order
                ' that passes thickness and anodising is returned.
                For Each Klemme As Global.Calnovia.Artikel.Klemme In ModDatenbankCalnovia.getDatabaseKlemmenCalnovia()

                    If (Galnelio.Typ.KlemmenArt.Equals(Klemme.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) AndAlso (Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_B) OrElse Global.Calnovia.Typ.Klemmsystem.Equals(Klemme.KlemmSystem, Global.Calnovia.Typ.Klemmsystem.LAMINAT_PROFI_S))) Then
                        If (p_PVModul.Dicke_mm <= Klemme.MaxModulDicke_mm AndAlso p_PVModul.Dicke_mm >= Klemme.MinModulDicke_mm AndAlso Me.EloxierteKlemmenVerwenden = Klemme.Eloxiert) Then
                            Return Klemme
                        End If
                    End If

                Next

            End If

            ' Callers that size gaps from the clamp test for this Nothing first.
            Return Nothing

        End Function

#End Region

#Region "Prüfung und Berechnung nach Schnittstellendefinition "

        ''<summary>
        ''Prüft ob die gewünschte Anwendung hochkant möglich ist
        ''</summary>
        ''<remarks></remarks>
        Default Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get

                ' The roof construction argument is ignored. Only the H variant rules out portrait
                ' mounting.
                If (Me.Befestigungsmittel.istSingleFixH()) Then
                    Return False
                Else
                    Return True
                End If

            End Get
        End Property


        ''<summary>
        ''Gibt den minimalen Modulabstand an
        ''welcher aufgrund der statischen Werte und dem Montagesystem erforderlich ist. 
        ''</summary>
        ''<remarks></remarks>
        Public Overrides ReadOnly Property HorizontalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get

                ' Without a fitting middle clamp the gap is a flat 0.012 m, whatever the roof.
                If (Me.getMittelKlemme(CType(Modul, PVModul)) Is Nothing) Then
                    Return 0.012
                End If

                ' On a rafter roof the horizontal gap is the clamp's module spacing plus 2 mm, in
                ' metres. For example, AbstandPVModule_mm 20 gives (20 + 2) × 0.001 = 0.022 m.
                ' Other roofs get 0.01 m. p_Hochkant is not used.
                If (Me.Dachkonstruktion = Dachkonstruktion.SPARRENDACH) Then
                    Return CDec((Me.getMittelKlemme(CType(Modul, PVModul)).AbstandPVModule_mm + 2) * 0.001)
                Else
                    Return 0.01
                End If

            End Get
        End Property

        ''<summary>
        ''Liefert die maximale Feldgröße nach Modulfläche und Höhe der Dachhaut
        ''</summary>
        ''<remarks>Dieser Wert wird z.B. Bei der Spannungstrichter - Bestimmung und der Haken-Bestimmung verwendet</remarks>
        Public Overrides ReadOnly Property MaximaleFelddimension_m() As SizeF
            Get

                ' A square field whose sides both equal the maximum rail length, 20 m × 20 m.
                Dim mMaximaleFeldgroesse_m As New SizeF(Me.MaximaleSchienenlaenge_m, Me.MaximaleSchienenlaenge_m)

                Return mMaximaleFeldgroesse_m

            End Get
        End Property

        ''<summary>
        ''Liefert die minimale Feldgröße nach Modulfläche und Höhe der Dachhaut
        ''</summary>
        ''<remarks>Dieser Wert wird z.B. Bei der Spannungstrichter - Bestimmung und der Haken-Bestimmung verwendet</remarks>
        Public Overrides ReadOnly Property MinimaleFelddimension_m() As SizeF
            Get

                ' No lower bound on field size: 0 × 0.
                Dim mMinimaleFeldgroesse_m As New SizeF(0, 0)

                Return mMinimaleFeldgroesse_m

            End Get
        End Property

        ''<summary>
        ''Prüft ob die gewünschte Anwendung im Querformat möglich ist
        ''</summary>
        ''<remarks></remarks>
        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get

                ' The mirror of HochkantmontageMoeglich: only the H variant allows landscape, so
                ' each variant allows exactly one orientation.
                If (Me.Befestigungsmittel.istSingleFixH()) Then
                    Return True
                Else
                    Return False
                End If

            End Get
        End Property

        ''<summary>
        ''Gibt den minimalen Modulabstand an
        ''welcher aufgrund der statischen Werte und dem Montagesystem erforderlich ist. 
        ''</summary>
        ''<remarks></remarks>
        Public Overrides ReadOnly Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get

                ' Mirrors HorizontalAbstand_m with the cases swapped. On a rafter roof the
                ' vertical gap is 0.01 m, and on other roofs it is the clamp spacing plus 2 mm.
                ' With AbstandPVModule_mm 20 that is 0.022 m.
                If (Me.getMittelKlemme(CType(Modul, PVModul)) Is Nothing) Then
                    Return 0.012
                End If

                If (Me.Dachkonstruktion = Dachkonstruktion.SPARRENDACH) Then
                    Return 0.01
                Else
                    Return CDec((Me.getMittelKlemme(CType(Modul, PVModul)).AbstandPVModule_mm + 2) * 0.001)
                End If

            End Get
        End Property

        ''<summary>
        ''Gibt an um welchen Wert die Gestellsystem- Schienen länger gewählt sein müssen 
        ''als es rein der Modulabstand erfordert!
        ''</summary>
        ''<remarks></remarks>
        Public ReadOnly Property EndklemmAbstand_m() As Decimal Implements IEindimensionalesGestellsystem.EndklemmAbstand_m
            Get

                ' The 0.02 m added to the rail length beyond what the module spacing alone needs.
                Return c_ENDKLEMMABSTAND_M

            End Get
        End Property

        ''<summary>
        ''Gibt die Anzahl an Haken pro Quadratmeter an
        ''</summary>
        ''<remarks></remarks>
        Public ReadOnly Property HakenProQm() As Decimal Implements IEindimensionalesGestellsystem.HakenProQm
            Get
                'Nicht unterstützt
                Throw New NotImplementedException()
            End Get
        End Property

        ''<summary>
        ''Gibt die Länge des Kragarms an, die das Gestellsystem für gewöhnlich hat
        ''</summary>
        ''<remarks></remarks>
        Public ReadOnly Property KragarmEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.KragarmEindimensional_m
            Get

                Dim LAuskragung As Decimal

                ' Always evaluated for portrait, so the cantilever is 30 % of the portrait module
                ' width from getAuskragung_m. For example, 1.0 m gives 0.3 m.
                LAuskragung = CDec(getAuskragung_m(True))

                Return LAuskragung

            End Get
        End Property

        ''<summary>
        ''Liefert den kleinsten MittelklemmenAbstand für Hochkant U Quermonatage zurück
        ''</summary>
        ''<remarks></remarks>
        Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get

                ' Holds the module edge in millimetres, taken from Laenge_mm or Breite_mm, as the
                ' table's second key.
                Dim MaxTragOrientierung_m As Single

                ' Without a rail type, 1000 is returned and no table lookup happens.
                If (Me.Schienentyp Is Nothing) Then
                    Return 1000
                End If

                ' Orientation comes from the module's own istHochkantMontage and not from
                ' p_Hochkant. Portrait uses the module length, landscape the width.
                If (CType(Modul, PVModul).istHochkantMontage) Then
                    MaxTragOrientierung_m = CType(Modul, PVModul).Laenge_mm
                Else
                    MaxTragOrientierung_m = CType(Modul, PVModul).Breite_mm
                End If

                ' The statics table of the rail type is keyed by slope, module edge, wind pressure
                ' and ground snow load.
                Return Me.Schienentyp.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, MaxTragOrientierung_m, Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)

            End Get
        End Property
        ''' <summary>
        ''' The maximum DK distance and the DK orientation are not used, so both overloads return
        ''' the same value.
        ''' </summary>
        Public Overloads ReadOnly Property MaximalerBefestigungsMittelabstandErsteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements Galnelio.Interface.Gestellsystem.IEindimensionalesGestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m
            Get

                Return Me.MaximalerBefestigungsMittelabstandErsteDimension_m(p_Hochkant)

            End Get
        End Property

        ''<summary>
        ''Gibt die maximale Schienenlänge an 
        ''</summary>
        ''<remarks></remarks>
        Public ReadOnly Property MaximaleSchienenlaenge_m() As Decimal Implements IEindimensionalesGestellsystem.MaximaleSchienenlaenge_m
            Get

                Return c_MAX_SCHIENENLAENGE_M

            End Get
        End Property

        Public ReadOnly Property SchienenbreiteEindimensional_m() As Decimal Implements IEindimensionalesGestellsystem.SchienenbreiteEindimensional_m
            Get
                Return c_SCHIENENBREITEEINDIMENSIONAL
            End Get
        End Property

        Public ReadOnly Property Toleranz_m() As Decimal Implements IEindimensionalesGestellsystem.Toleranz_m
            Get
                ' Rail layout gets no extra tolerance.
                Return Decimal.Zero
            End Get
        End Property

#End Region


        ''<summary>
        ''Liefert die Auskragung des Montagesystems.
        ''</summary>
        ''<remarks></remarks>
        Private Function getAuskragung_m(ByVal p_Hochkant As Boolean) As Double

            ' getModulBreite_m is inherited. The cantilever is 30 % of it, for example 1.2 m gives
            ' 0.36 m, returned as Double.
            Dim ModulBreite As Decimal = getModulBreite_m(p_Hochkant)
            Dim Auskragung As Double

            Auskragung = CType(ModulBreite, Double) * 0.3
            Return Auskragung

        End Function

#Region "Methoden zur Bestimmung der Schwerlastauflag nach Prüfung im Windkanal"

        ''<summary>
        ''Gibt die Stückliste der Testanlage nie dem unteren Bild an
        ''</summary>
        ''<remarks></remarks>
        ''<param name="dz">Zugehörige Dachzeichnung für die die Stueckliste zurückgeliefert werden soll</param>
        Private Function getSingleFixHStueckliste(ByVal dz As Galnelio.Dachzeichnung.Data.Dachzeichnung) As List(Of IBillOfMaterialsItem)

            ' The H variant lists only the fastener and the clamps, with no rails.
            Return getKlemmenUndBefestiger(dz)

        End Function

        ''<summary>
        ''Gibt die Stückliste der Testanlage aus dem mittleren Bild an
        ''</summary>
        ''<remarks></remarks>
        ''<param name="dz">Zugehörige Dachzeichnung für die die Stueckliste zurückgeliefert werden soll</param>
        Private Function getSingleFixMitSchieneStueckliste(ByVal dz As Galnelio.Dachzeichnung.Data.Dachzeichnung) As List(Of IBillOfMaterialsItem)

            ' Starts from fastener and clamps, then appends rails and connectors computed from the
            ' drawing's module carrier rails. The rail type, the stock-length option, the 6 m rail
            ' flag and the requested bar length all feed into that step.
            Dim Stueckliste As List(Of IBillOfMaterialsItem) = getKlemmenUndBefestiger(dz)

            'Schienen Hinzufügen
            Stueckliste.AddRange(Helper.Stueckliste.GetSchienenUndVerbinderModultraeger(dz.getModulTraegerSchienen(), dz, ModPVscout.getNurStangenware, Schiene6MeterVerwenden, Schienentyp, GewuenschteStangenLaengeFuerStuecklistenBerechnung_m, Me))

            Return Stueckliste

        End Function

        ''<summary>
        ''Gibt die Stückliste der Testanlage nie dem unteren Bild an
        ''</summary>
        ''<remarks></remarks>
        ''<param name="dz">Zugehörige Dachzeichnung für die die Stueckliste zurückgeliefert werden soll</param>
        Private Function getSingleFixMontageKitStueckliste(ByVal dz As Galnelio.Dachzeichnung.Data.Dachzeichnung) As List(Of IBillOfMaterialsItem)

            Dim Stueckliste As List(Of IBillOfMaterialsItem) = getKlemmenUndBefestiger(dz)

            ' Battens are added only when no grounding middle clamp is requested.
            If (Me.Erdungsmittelklemme = False) Then

                Dim AnzahlUnterleglatten As Integer
                Dim MontageSet As Galnelio.Artikel.Artikel = ModDatenbankCalnovia.getDatabaseCalnoviaArtikel("")

                ' The batten count rounds up from rails × 0.45 / 50. For example, 120 rails give
                ' 54 / 50 = 1.08, rounded up to 2, and 0 rails give 0.
                AnzahlUnterleglatten = Math.Ceiling((dz.ListeSchienen.Count * 0.45) / 50)

                ' When the article is not in the database, no batten line is added and the rest of
                ' the list is still returned.
                If ((MontageSet IsNot Nothing)) Then

                    Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, AnzahlUnterleglatten, 1, MontageSet, dz.ID))

                End If

            End If

            Dim BedarfslIste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe

            ' End caps are counted one per end clamp, and only if the rail type offers an end cap
            ' for the drawing's module. This needs Schienentyp to be set.
            If (Me.Schienentyp.getEndkappe(CType(dz.PVModul, PVModul)) IsNot Nothing) Then
                Stueckliste.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, BedarfslIste.AnzahlEndklemmen_St, 1, Me.Schienentyp.getEndkappe(CType(dz.PVModul, PVModul)), dz.ID))
            End If

            Return Stueckliste

        End Function

        ''<summary>
        ''Gibt die Klemmen und den Befestiger ans Dach aus
        ''</summary>
        ''<remarks></remarks>
        ''<param name="dz">Zugehörige Dachzeichnung für die die Stueckliste zurückgeliefert werden soll</param>
        Private Function getKlemmenUndBefestiger(ByVal dz As Galnelio.Dachzeichnung.Data.Dachzeichnung) As List(Of IBillOfMaterialsItem)

            ' Shared start of every variant's list. First comes the fastener with the requirement
            ' list's count, if a fastener is set. Then the inherited klemmenHinzufuegen adds
            ' clamps for the drawing's module into the same list, using the end and middle clamp
            ' counts.
            Dim stueckListe As New List(Of IBillOfMaterialsItem)
            Dim BedarfslIste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = dz.BedarfsListe

            If (Me.Befestigungsmittel IsNot Nothing) Then

                stueckListe.Add(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, BedarfslIste.AnzahlBefestigungsmittel_St, 1, Me.Befestigungsmittel, dz.ID))

            End If

            klemmenHinzufuegen(stueckListe, dz.PVModul, BedarfslIste.AnzahlEndklemmen_St, BedarfslIste.AnzahlMittelklemmen_St, dz.ID)

            Return stueckListe

        End Function

#End Region

#Region "Methoden zur XML Serialisierung"

        ''' <summary>
        ''' Handles the child elements this class writes. It returns True when it consumed an
        ''' element itself and leaves any other element to the base class.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean

            Select Case p_reader.LocalName
                Case "Schienentyp"

                    ' The attribute carries the assembly-qualified name that WriteXml stored, so
                    ' the same concrete rail subtype can be recreated.
                    Dim schienenTypStr As String = p_reader.GetAttribute("type")

                    Dim schienenTypType As Type = Type.GetType(schienenTypStr)

                    ' An unresolvable name or a type that is not a Schienentyp is traced and then
                    ' thrown, so reading stops instead of leaving a wrong rail type in place.
                    If (schienenTypType Is Nothing) Then
                        System.Diagnostics.Trace.TraceError(SprachLibrary.GetSprache().Fehler_TypeNichtGefunden(schienenTypStr))
                        Throw New TypeLoadException(SprachLibrary.GetSprache().Fehler_TypeNichtGefunden(schienenTypStr))
                    ElseIf (Not GetType(Global.Calnovia.Typ.Schienentyp).IsAssignableFrom(schienenTypType)) Then
                        System.Diagnostics.Trace.TraceError(SprachLibrary.GetSprache().Fehler_TypeNichtGefunden(schienenTypStr))
                        Throw New InvalidCastException(SprachLibrary.GetSprache().Fehler_TypeNichtGefunden(schienenTypStr))
                    End If

                    ' CreateInstance with no arguments runs the type's parameterless constructor.
                    ' The new object then reads its own content from the same reader position.
                    Me.Schienentyp = CType(schienenTypType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.Calnovia.Typ.Schienentyp)
                    Me.Schienentyp.ReadXml(p_reader)

                Case "Dachkonstruktion"
                    ' A fresh roof construction fills itself from the element.
                    Me.Dachkonstruktion = New Dachkonstruktion
                    Me.Dachkonstruktion.ReadXml(p_reader)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            Return True

        End Function

        ''' <summary>
        ''' Base state is written first. Then come the rail type, with its runtime type name as an
        ''' attribute so ReadXmlSelect can recreate the subtype, and then the roof construction.
        ''' Each is written only when it is set, so a missing value stays Nothing after reading
        ''' back.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)

            'Überlagerte Klassen aufrufen
            If (Me.Schienentyp IsNot Nothing) Then

                writer.WriteStartElement("Schienentyp")

                ' The full assembly-qualified name is needed because Type.GetType in ReadXmlSelect
                ' resolves types outside the calling assembly only with it.
                writer.WriteAttributeString("type", Me.Schienentyp.GetType.AssemblyQualifiedName)

                Me.Schienentyp.WriteXml(writer)

                'Endtag einfügen
                writer.WriteEndElement()

            End If

            'Sparrenabstand Dachkonstruktion
            If (Me.Dachkonstruktion IsNot Nothing) Then
                writer.WriteStartElement("Dachkonstruktion")
                Me.Dachkonstruktion.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub

#End Region

        Public Overrides Function gibtEsMittelUndEndKlemmen() As Boolean

            ' Every SingleFix variant is treated as having both middle and end clamps.
            Return True

        End Function

        ' Aus den Aufrufern: die Fehlertexte des Systems (Textschlüssel tragen ihren Namen).
        Private NotInheritable Class SprachLibrary
            ''' <summary>
            ''' Builds a new text holder on each call, and nothing is cached between lookups.
            ''' </summary>
            Public Shared Function GetSprache() As SprachTexte
                Return New SprachTexte()
            End Function
        End Class

        Private NotInheritable Class SprachText
            Public Property Text As String
        End Class

        Private NotInheritable Class SprachTexte
            Public ReadOnly Property Fehler_SingleFixArtNichtUnterstuetzt As SprachText
                Get
                    ' The text is looked up by key on every access.
                    Return New SprachText With {.Text = Galnelio.Sprache.Sprache.getText("Fehler_SingleFixArtNichtUnterstuetzt")}
                End Get
            End Property
            Public Function Fehler_TypeNichtGefunden(ByVal p_Typ As String) As String
                ' The looked-up text, one space, then the type name exactly as read. For example,
                ' "A.B, Asm" is appended unchanged.
                Return Galnelio.Sprache.Sprache.getText("Fehler_TypeNichtGefunden") & " " & p_Typ
            End Function
        End Class

    End Class

End Namespace
