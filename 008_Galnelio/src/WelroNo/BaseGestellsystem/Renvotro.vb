' Wraps one concrete mounting-frame variant behind the shared Gestellsystem base class.
' erzeugeIGestellsystem turns a type code into a variant object and stores it in the inherited
' m_IGestellsystem field. Most queries then answer by testing that object's runtime type.
' IGestellSys creates a default single-layer clamp system when nothing is stored, so every member
' that reads through it fixes the variant as a side effect, while Modultraeger, Grundtraeger,
' istChronos and Equals read IGestellsystem and leave it empty. Bill-of-materials requests find a
' roof drawing by ID, adopt that roof's variant if none is stored yet, and copy the roof variant's
' item list into the bill.
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ
Imports Galnelio.Statik
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Artikel
Imports WelroNo.Dachzeichnung
Imports System.Xml

Namespace PVscout.BaseGestellsystem
''' <summary>
''' Besides the inherited variant field, the instance keeps the clamp and the dialog values in the
''' Properties region; the variant itself carries rails, hooks and screws.
''' </summary>
Public Class Renvotro
    Inherits Dachzeichnung.BaseGestellsystem
    Implements System.ICloneable

#Region "XML Serialisation und Deserialisation"

    ''' <summary>
    ''' Walks over the element's content without keeping any value. An empty element is consumed
    ''' whole; otherwise each child is stepped past until the element's own end tag or the end of
    ''' input. Any exception ends reading without being passed on.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        Try
            Dim node As String
            If reader.IsEmptyElement Then
                reader.ReadElementString()
            Else
                ' The start tag's name is kept so the loop can recognise its own closing tag
                ' rather than that of a nested child.
                node = reader.LocalName()
                reader.ReadStartElement(node)

                Do
                    ' Only an end tag carrying the outer name stops the loop; end tags of nested
                    ' children land in the last branch and are passed with Read.
                    If reader.LocalName = node _
                    And reader.NodeType = XmlNodeType.EndElement Then
                        'ende erreicht
                        reader.ReadEndElement()
                        Exit Sub
                    ElseIf reader.NodeType = XmlNodeType.Element Then
                        Dim elementstring As String = reader.LocalName
                        ' Empty children are passed with a single Read. Non-empty ones go through
                        ' ReadElementString, which consumes text content and the end tag but
                        ' throws on child elements, and that throw ends reading through the Catch.
                        If reader.IsEmptyElement Then
                            reader.Read()
                        Else
                            reader.ReadElementString()
                        End If
                    Else
                        ' Read returns False at the end of input; leaving here keeps the loop from
                        ' spinning forever on a truncated document.
                        If Not reader.Read Then
                            'zeiger steht am ende
                            Exit Sub
                        End If
                    End If
                Loop

            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
    End Sub

#End Region

    ''' <summary>
    ''' Hands back a Type rather than an instance, so whoever builds the editor decides when to
    ''' create it.
    ''' </summary>
    Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
        Get
            Return GetType(Global.Renvotro.GUI.UserGestellsystem)
        End Get
    End Property

    ''' <summary>
    ''' initialisiert das Gestellsystem
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The manufacturer enum member's name text becomes the string the base constructor
        ' receives, the same path the overload below takes with a caller-supplied name.
        Me.New(PVscout.Gestellsystem.Hersteller.Renvotro.ToString())
    End Sub

    ''' <summary>
    ''' Passes the manufacturer text to the base class unchanged; no variant is created, so
    ''' IGestellsystem starts out empty.
    ''' </summary>
    Sub New(ByVal p_GestellsystemHersteller As String)
        MyBase.New(p_GestellsystemHersteller)
    End Sub

    Public Overloads Function Clone() As Object Implements System.ICloneable.Clone

    End Function

    ''' <summary>
    ''' Prüft auf Übereinstimmung
    ''' </summary>
    ''' <param name="obj">das zu vergleichende Objekt</param>
    ''' <returns>True: Objekte sind Match; False: Objekte weichen ab</returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Delegates to the shared overload, so instance and shared comparisons always agree.
        Return Renvotro.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Prüft auf Übereinstimmung
    ''' </summary>
    ''' <param name="objA">objekt Referenz A</param>
    ''' <param name="objB">Objekt Referenz B</param>
    ''' <returns>True: Objekte sind Match; False: Objekte weichen ab</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
        ' The same reference, including Nothing on both sides, is equal before any null test;
        ' Equals(x, Nothing) and Equals(Nothing, x) then give False.
        If objA Is objB Then
            Return True
        End If
        If (objA Is Nothing) Then
            Return False
        End If
        If (objB Is Nothing) Then
            Return False
        End If
        ' Runtime types must match exactly, so an instance of a derived class never equals a plain
        ' Renvotro here, even with the same variant.
        If objA.GetType IsNot objB.GetType Then
            Return False
        ElseIf Not (TypeOf (objA) Is Renvotro) Then
            ' Objects of the same non-Renvotro type fall back to Object.Equals, which calls objA's
            ' own Equals.
            Return Object.Equals(objA, objB)
        Else
            Dim xRefTmp As Renvotro = DirectCast(objA, Renvotro)
            Dim r_gSys As Renvotro = DirectCast(objB, Renvotro)
            ' Only the stored variants are compared; m_Klemme and the my_ fields are ignored.
            ' Reading IGestellsystem rather than IGestellSys creates no default, and two frames
            ' with no variant are equal because Object.Equals(Nothing, Nothing) is True.
            Return Object.Equals(xRefTmp.IGestellsystem, r_gSys.IGestellsystem)
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Every instance returns the same value, so hash codes never tell two Renvotro objects apart.
        ' Whatever Equals decides stays consistent with it.
        Return 4711
    End Function

    ''' <summary>
    ''' Clamp passed to the first erzeugeIGestellsystem overload or to initialisiere; the overload
    ''' taking a ready variant leaves it unchanged.
    ''' </summary>
    Private m_Klemme As Global.Renvotro.Artikel.Klemme
    ''' <summary>
    ''' Writes a default EinlagigesKlemmsystem into the inherited field when none is stored, so
    ''' afterwards IGestellsystem and every type test see that variant too. One call here is enough
    ''' to stop berechneStueckliste from adopting the roof's variant.
    ''' </summary>
    Public ReadOnly Property IGestellSys As Global.Renvotro.Gestellsystem.Basis
        Get
            If Me.IGestellsystem Is Nothing Then
                m_IGestellsystem = New Global.Renvotro.Gestellsystem.EinlagigesKlemmsystem
            End If
            Return Me.IGestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Goes through IGestellSys, so reading the hook on an empty frame first creates the default
    ''' single-layer variant and returns its fastener.
    ''' </summary>
    Public ReadOnly Property Dachhaken() As Global.Renvotro.Artikel.Haken
        Get
            Return Me.IGestellSys.Befestigungsmittel
        End Get
    End Property

    Public ReadOnly Property Holzschraube() As Global.Renvotro.Artikel.Schraube
        Get
            Return Me.IGestellSys.Holzschraube
        End Get
    End Property

    Public ReadOnly Property HolzschraubeAktiv() As Boolean
        Get
            Return Me.IGestellSys.HolzschraubeAktiv
        End Get
    End Property

    ''' <summary>
    ''' Single-layer clamp variants expose their rail as Schienentyp, two-layer ones as
    ''' ModulTraegerschienentyp. Trapezoid and stand-up variants, and a missing variant, yield
    ''' Nothing because IGestellsystem is read without creating a default.
    ''' </summary>
    Public ReadOnly Property Modultraeger() As Global.Renvotro.Typ.Schienentyp
        Get
            Dim schienentypM As Global.Renvotro.Typ.Schienentyp
            schienentypM = Nothing
            If TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystem Then
                schienentypM = DirectCast(Me.IGestellsystem, Global.Renvotro.Gestellsystem.EinlagigesKlemmsystem).Schienentyp
            ElseIf TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos Then
                schienentypM = DirectCast(Me.IGestellsystem, Global.Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos).Schienentyp
            ElseIf TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem Then
                schienentypM = DirectCast(Me.IGestellsystem, Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem).ModulTraegerschienentyp
            ElseIf TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos Then
                schienentypM = DirectCast(Me.IGestellsystem, Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos).ModulTraegerschienentyp
            End If
            Return schienentypM
        End Get
    End Property

    Public ReadOnly Property Klemme() As Global.Renvotro.Artikel.Klemme
        Get
            Return m_Klemme
        End Get
    End Property

    ''' <summary>
    ''' Tests only the two Chronos clamp types, on IGestellsystem, so a frame without a variant
    ''' gives False. The trapezoid variant carries its Chronos flag on the object, and
    ''' istTrapezChronos reads it.
    ''' </summary>
    Public Function istChronos() As Boolean
        If TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos Then Return True
        If TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Only the two two-layer types have a base rail; every other case returns Nothing. The two
    ''' checks are separate Ifs, so an object matching both takes the second value.
    ''' </summary>
    Public ReadOnly Property Grundtraeger() As Global.Renvotro.Typ.Schienentyp
        Get
            Dim schienentypG As Global.Renvotro.Typ.Schienentyp
            schienentypG = Nothing
            If TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem Then
                schienentypG = DirectCast(Me.IGestellsystem, Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem).GrundTraegerschienentyp
            End If
            If TypeOf (Me.IGestellsystem) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos Then
                schienentypG = DirectCast(Me.IGestellsystem, Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos).GrundTraegerschienentyp
            End If
            Return schienentypG
        End Get
    End Property

    Public Overrides Sub berechneUndSetzeStatik()

    End Sub

    ''' <summary>
    ''' The display name is fixed and does not depend on the manufacturer text passed to the
    ''' constructor.
    ''' </summary>
    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            Return "Triton"
        End Get
    End Property


    ''' <summary>
    ''' liefert den Abstand der Materialkomponente in mm zurück
    ''' </summary>
    ''' <param name="p_istHochkant"></param>
    ''' <param name="p_PVModul"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        ' Orientation and module are ignored; the result is whatever the inherited horizontal
        ' spacing field holds.
        Return m_AbstandPVModuleHorizontal_mm
    End Function

    ''' <summary>
    ''' liefert den Abstand der Materailkomponente in mm zurück
    ''' </summary>
    ''' <param name="p_istHochkant"></param>
    ''' <param name="p_PVModul"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        ' Same as the horizontal case: both arguments are ignored and the inherited vertical
        ' spacing field is returned.
        Return m_AbstandPVModuleVertikal_mm
    End Function

    Public Overrides Function getErrorTextKeyNeigung() As String

    End Function

    Public Overrides Function getIllu() As System.Drawing.Bitmap

    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer

    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer

    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer

    End Function

    Public Function istTrapez() As Boolean

        ' One EinlagigTrapez class serves both trapezoid codes, and its istChronos flag splits
        ' them. On a frame without a variant, IGestellSys first creates the single-layer default,
        ' so the answer is False.
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.EinlagigTrapez AndAlso Not DirectCast(Me.IGestellSys, Global.Renvotro.Gestellsystem.EinlagigTrapez).istChronos Then Return True

        Return False

    End Function

    Public Function istTrapezChronos() As Boolean

        ' Counterpart of istTrapez: the same class with the flag set, built when
        ' erzeugeIGestellsystem received EINLAGIG_TRAPEZ_CHRONOS.
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.EinlagigTrapez AndAlso DirectCast(Me.IGestellSys, Global.Renvotro.Gestellsystem.EinlagigTrapez).istChronos Then Return True

        Return False

    End Function

    Public Overrides Function istAufstaenderung() As Boolean

        ' Tests only TritonSuedAufstaenderung; the east-west stand-up variant is answered by
        ' istAufstaenderungOstWest.
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.TritonSuedAufstaenderung Then Return True

        Return False

    End Function

    Public Function istAufstaenderungOstWest() As Boolean

        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.TritonOstWestAufstaenderung Then Return True

        Return False

    End Function

    ''' <summary>
    ''' ist die Befestigung des Gestells direckt in die Dacheindeckung gemeint?
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
        ' The hook's own answer is checked first. Any trapezoid variant counts as mounted directly
        ' on the roof covering whatever the hook reports. Both checks go through IGestellSys and
        ' may create the default variant.
        If Me.Dachhaken.istBefestigungDirektAufDacheindeckung() Then Return True
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.EinlagigTrapez Then Return True
        Return False
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean

    End Function

    Public Overrides Function istEinlagig() As Boolean
        ' True for the two single-layer clamp types only. The trapezoid variant, though
        ' single-layer by its name, is not counted here.
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystem Then
            Return True
        ElseIf TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' prüft, ob das Gestellsystem die Einlage-Montage im Hochkant zulässt
    ''' </summary>
    ''' <returns>liefert true, wenn die Einlagemontage hochkant möglich ist</returns>
    ''' <remarks></remarks>
    Public Overrides Function istHochkantMontageZulaessig() As Boolean
        ' All four clamp types allow portrait mounting; trapezoid and stand-up variants return
        ' False.
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystem Then
            Return True
        ElseIf TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem Then
            Return True
        ElseIf TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos Then
            Return True
        ElseIf TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function istIndach() As Boolean

    End Function

    ''' <summary>
    ''' prüft, ob das Gestellsystem die Einlage-Montage im Querformat zulässt
    ''' </summary>
    ''' <returns>liefert true, wenn die Einlagemontage quer möglich ist</returns>
    ''' <remarks></remarks>
    Public Overrides Function istQuerMontageZulaessig() As Boolean
        ' Landscape is allowed for the two-layer clamp types and both stand-up types. Example:
        ' EINLAGIG gives portrait True and landscape False, while AUFSTAENDERUNG_SUED gives
        ' portrait False and landscape True.
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem Then
            Return True
        ElseIf TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos Then
            Return True
        ElseIf TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.TritonSuedAufstaenderung Then
            Return True
        ElseIf TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.TritonOstWestAufstaenderung Then
            Return True
        End If


        Return False
    End Function

    Public Overrides Function istZweilagig() As Boolean

        ' Both two-layer clamp types, plain and Chronos, count here; trapezoid and stand-up
        ' variants do not.
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem Then Return True
        If TypeOf (Me.IGestellSys) Is Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos Then Return True
        Return False

    End Function

    Public Overrides Function istEinlege() As Boolean

    End Function

    ''' <summary>
    ''' Diese Funktion normiert die Dachhacken-basierte verteilung in MEG auf einheitliche Rafter-Verteilungen
    ''' </summary>
    ''' <param name="p_roofElement"></param>
    ''' <remarks></remarks>
    Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

    End Sub


    ''' <summary>
    ''' Maps the type code to one variant constructor, and each variant takes only the arguments it
    ''' needs. Clamp and trapezoid variants ignore the wind-norm parameters. Two-layer ones receive
    ''' the base rail in place of Dachkonstruktion. Stand-up variants take no rails. The local
    ''' variable shadows the field, which is assigned only at the end, so a code matching no branch
    ''' stores Nothing and drops any earlier variant.
    ''' </summary>
    Public Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Befestigungsmittel As Global.Renvotro.Artikel.Haken, ByVal p_holzSchraube As Global.Renvotro.Artikel.Schraube, ByVal p_holzSchraubeAktiv As Boolean, ByVal p_ModultraegerSchiene As Global.Renvotro.Typ.Schienentyp, ByVal p_GrundtraegerSchiene As Global.Renvotro.Typ.Schienentyp, ByVal p_AufstaendeurngsWinkel_Grad As Integer, ByVal p_Sonneneinfallswinkel_Grad As Integer, ByVal p_Klemme As Global.Renvotro.Artikel.Klemme, ByVal p_HangabtritskraftVernachlaessigbar As Boolean, ByVal p_Wiederkehrintervall As Double, ByVal p_Topograhiebeiwert As Double, ByVal p_Haftreibungsbeiwert As Double, ByVal p_Referenzstaudruck As Double, ByVal p_StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean, ByVal p_BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean, ByVal p_Richtungsfaktor As Double, ByVal p_EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double, ByVal p_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms As Double, ByVal p_LiegtSignifikanterGelaendeeinflussVor As Boolean, ByVal p_Gelaendefaktor As Double, ByVal p_GelaendeKorrekturfaktorStadtgebiet As Double, ByVal p_Rauigkeitsfaktor As Double, ByVal p_RauigkeitsKorrekturfaktorStadtgebiet As Double, ByVal p_Turbulenzintensitaet As Double, ByVal p_TurbulenzKorrekturfaktorStadtgebiet As Double)
        Dim m_IGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing
        ' A missing type code leads to the same single-layer clamp system as EINLAGIG.
        If p_Art Is Nothing OrElse p_Art = Global.Renvotro.Typ.Gestellsystem.EINLAGIG Then
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.EinlagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_holzSchraube, p_holzSchraubeAktiv, p_Klemme)
        ElseIf p_Art = Global.Renvotro.Typ.Gestellsystem.ZWEILAGIG Then
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_GrundtraegerSchiene, p_holzSchraube, p_holzSchraubeAktiv, p_Klemme)
        ElseIf p_Art = Global.Renvotro.Typ.Gestellsystem.ZWEILAGIG_CHRONOS Then
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.ZweilagigesKlemmsystemChronos(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_GrundtraegerSchiene, p_holzSchraube, p_holzSchraubeAktiv, p_Klemme)
        ElseIf p_Art = Global.Renvotro.Typ.Gestellsystem.EINLAGIG_CHRONOS Then
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.EinlagigesKlemmsystemChronos(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_holzSchraube, p_holzSchraubeAktiv, p_Klemme)
        ElseIf p_Art = Global.Renvotro.Typ.Gestellsystem.EINLAGIG_TRAPEZ Then
            ' The trailing False and True on the two trapezoid branches are the flag that
            ' istTrapez and istTrapezChronos later tell apart.
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.EinlagigTrapez(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_holzSchraube, p_holzSchraubeAktiv, p_Klemme, False)
        ElseIf p_Art = Global.Renvotro.Typ.Gestellsystem.EINLAGIG_TRAPEZ_CHRONOS Then
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.EinlagigTrapez(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_holzSchraube, p_holzSchraubeAktiv, p_Klemme, True)
        ElseIf p_Art = Global.Renvotro.Typ.Gestellsystem.AUFSTAENDERUNG_SUED Then
            ' The south stand-up gets the stand-up angle and the sun angle as separate arguments,
            ' followed by the whole set of wind and terrain values.
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.TritonSuedAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_holzSchraube, p_holzSchraubeAktiv, p_AufstaendeurngsWinkel_Grad, p_Sonneneinfallswinkel_Grad, p_Klemme, p_HangabtritskraftVernachlaessigbar, p_Wiederkehrintervall, p_Topograhiebeiwert, p_Haftreibungsbeiwert, p_Referenzstaudruck, p_StandortWeniger10kmVonGrenzeWz1u2Entfernt, p_BasiswindgeschwindigkeitenWz1u2Gemittelt, p_Richtungsfaktor, p_EntfernungStandortZuNordseeBzwRingkobingFjord_km, p_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms, p_LiegtSignifikanterGelaendeeinflussVor, p_Gelaendefaktor, p_GelaendeKorrekturfaktorStadtgebiet, p_Rauigkeitsfaktor, p_RauigkeitsKorrekturfaktorStadtgebiet, p_Turbulenzintensitaet, p_TurbulenzKorrekturfaktorStadtgebiet)
        ElseIf p_Art = Global.Renvotro.Typ.Gestellsystem.AUFSTAENDERUNG_OSTWEST Then
            ' Here the sun angle sits where the south variant takes the stand-up angle, and the
            ' slot after it gets a fixed 0.0 instead of a caller value.
            m_IGestellsystem = New Global.Renvotro.Gestellsystem.TritonOstWestAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_holzSchraube, p_holzSchraubeAktiv, p_Sonneneinfallswinkel_Grad, 0.0, p_Klemme, p_HangabtritskraftVernachlaessigbar, p_Wiederkehrintervall, p_Topograhiebeiwert, p_Haftreibungsbeiwert, p_Referenzstaudruck, p_StandortWeniger10kmVonGrenzeWz1u2Entfernt, p_BasiswindgeschwindigkeitenWz1u2Gemittelt, p_Richtungsfaktor, p_EntfernungStandortZuNordseeBzwRingkobingFjord_km, p_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms, p_LiegtSignifikanterGelaendeeinflussVor, p_Gelaendefaktor, p_GelaendeKorrekturfaktorStadtgebiet, p_Rauigkeitsfaktor, p_RauigkeitsKorrekturfaktorStadtgebiet, p_Turbulenzintensitaet, p_TurbulenzKorrekturfaktorStadtgebiet)
        End If
        ' Me. is required because the local of the same name hides the inherited field.
        Me.m_IGestellsystem = m_IGestellsystem
        ' The clamp is also kept on this object, so Klemme works without asking the variant.
        Me.m_Klemme = p_Klemme

    End Sub

    ''' <summary>
    ''' Legt das Gestell mit den Werten der Oberfläche an (Renvotro.GUI.UserGestellsystem.erstelleGestellsystemVonGUI):
    ''' merkt Gebäudehöhe, K-Gestell, Anstellwinkel und Lagenzahl und erzeugt die Variante wie erzeugeIGestellsystem.
    ''' </summary>
    Public Sub initialisiere(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Gebaeudehoehe_m As Decimal, ByVal p_Dachneigung_Grad As Decimal, ByVal p_Befestigungsmittel As Global.Renvotro.Artikel.Haken, ByVal p_holzSchraube As Global.Renvotro.Artikel.Schraube, ByVal p_KGestell As Boolean, ByVal p_ModultraegerSchiene As Global.Renvotro.Typ.Schienentyp, ByVal p_GrundtraegerSchiene As Global.Renvotro.Typ.Schienentyp, ByVal p_Anstellwinkel_Grad As Integer, ByVal p_PV1Lage_Daecher_n As Integer, ByVal p_Klemme As Global.Renvotro.Artikel.Klemme, ByVal p_HangabtritskraftVernachlaessigbar As Boolean, ByVal p_Wiederkehrintervall As Double, ByVal p_Topograhiebeiwert As Double, ByVal p_Haftreibungsbeiwert As Double, ByVal p_Referenzstaudruck As Double, ByVal p_StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean, ByVal p_BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean, ByVal p_Richtungsfaktor As Double, ByVal p_EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double, ByVal p_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms As Double, ByVal p_LiegtSignifikanterGelaendeeinflussVor As Boolean, ByVal p_Gelaendefaktor As Double, ByVal p_GelaendeKorrekturfaktorStadtgebiet As Double, ByVal p_Rauigkeitsfaktor As Double, ByVal p_RauigkeitsKorrekturfaktorStadtgebiet As Double, ByVal p_Turbulenzintensitaet As Double, ByVal p_TurbulenzKorrekturfaktorStadtgebiet As Double)
        ' Building height, K-frame flag and angle are only stored here; none of them is handed to
        ' the factory call below, so they do not reach the variant.
        Me.my_Gebaeudehoehe_m = p_Gebaeudehoehe_m
        Me.my_KGestell = p_KGestell
        Me.my_Anstellwinkel = p_Anstellwinkel_Grad
        ' Integer.MinValue: das Feld der Lagenzahl ist ausgeblendet, der bisherige Wert bleibt.
        If p_PV1Lage_Daecher_n <> Integer.MinValue Then Me.my_PV1Lage_Daecher_n = p_PV1Lage_Daecher_n
        ' Set before the factory call, which assigns the same clamp again.
        Me.m_Klemme = p_Klemme
        ' Die Stockschraube zählt, sobald die Oberfläche eine übergibt; der Anstellwinkel gilt auch als Sonneneinfallswinkel (Ost-West).
        Me.erzeugeIGestellsystem(p_Art, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Dachneigung_Grad, Me.Dachkonstruktion, p_Befestigungsmittel, p_holzSchraube, p_holzSchraube IsNot Nothing, p_ModultraegerSchiene, p_GrundtraegerSchiene, p_Anstellwinkel_Grad, p_Anstellwinkel_Grad, p_Klemme, p_HangabtritskraftVernachlaessigbar, p_Wiederkehrintervall, p_Topograhiebeiwert, p_Haftreibungsbeiwert, p_Referenzstaudruck, p_StandortWeniger10kmVonGrenzeWz1u2Entfernt, p_BasiswindgeschwindigkeitenWz1u2Gemittelt, p_Richtungsfaktor, p_EntfernungStandortZuNordseeBzwRingkobingFjord_km, p_GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms, p_LiegtSignifikanterGelaendeeinflussVor, p_Gelaendefaktor, p_GelaendeKorrekturfaktorStadtgebiet, p_Rauigkeitsfaktor, p_RauigkeitsKorrekturfaktorStadtgebiet, p_Turbulenzintensitaet, p_TurbulenzKorrekturfaktorStadtgebiet)
    End Sub

    ''' <summary>
    ''' Stores the given variant as is, Nothing included, and leaves m_Klemme untouched;
    ''' berechneStueckliste uses this overload to adopt a roof's variant.
    ''' </summary>
    Public Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
        Dim m_IGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem
        m_IGestellsystem = p_iGSys
        Me.m_IGestellsystem = m_IGestellsystem
    End Sub


    ''' <summary>
    ''' Finds the roof by looking up p_DachID as a key in the Hashtable, so the key must be a boxed
    ''' Int32 of that value. The combination list is not used. A missing table or roof returns the
    ''' bill it was given, which may be Nothing.
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As System.Int32, ByVal p_FeldID As System.Int32, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        If r_DachDaten Is Nothing OrElse Not r_DachDaten.ContainsKey(p_DachID) Then
            Return r_bill
        End If
        Dim r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = r_DachDaten.Item(p_DachID)
        If r_DatenDachzeichnung Is Nothing Then
            Return r_bill
        End If
        Return Me.berechneStueckliste(r_DatenDachzeichnung, p_FeldID, r_bill)
    End Function

    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As System.Int32, ByVal p_FeldID As System.Int32, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches the list linearly; the first roof with a matching ID wins, and later duplicates are
    ''' never reached.
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As System.Int32, ByVal p_FeldID As System.Int32, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        If r_DachDaten Is Nothing Then

            Return r_bill
        End If

        Dim r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

        For Each r_roofDat As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
            If r_roofDat.ID = p_DachID Then
                r_DatenDachzeichnung = r_roofDat
                Exit For
            End If
        Next

        If (r_DatenDachzeichnung Is Nothing) Then
            Return r_bill
        End If

        Return Me.berechneStueckliste(r_DatenDachzeichnung, p_FeldID, r_bill)
    End Function

    ''' <summary>
    ''' r_bill is ByVal here, so a bill created below reaches the caller only as the return value. A
    ''' Nothing held in the caller's ByRef variable stays Nothing.
    ''' </summary>
    Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_FeldID As System.Int32, ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        Dim billItems As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)

        If r_bill Is Nothing Then

            r_bill = New Galnelio.Stueckliste.BillOfMaterials

        End If

        Dim r_Modul As Galnelio.Artikel.PVModul = Nothing

        ' TypeOf also fails on Nothing, so a roof without a module returns the bill unchanged.
        If TypeOf (r_DatenDachzeichnung.PVModul) Is Galnelio.Artikel.PVModul Then
            r_Modul = r_DatenDachzeichnung.PVModul
        Else
            Return r_bill
        End If

        ' Checks the field, not IGestellSys, so no default variant is created. An opened roof holds its
        ' variant (its Gestellsystem) while this object reads none (ReadXml keeps nothing), so it takes
        ' the roof's; without a variant, nothing is added.
        If Me.m_IGestellsystem Is Nothing Then Me.erzeugeIGestellsystem(TryCast(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem))
        If Me.m_IGestellsystem Is Nothing Then Return r_bill

        ' The items come from the roof's own Gestellsystem, not from Me.m_IGestellsystem. The
        ' stored variant only decides whether anything is added.
        billItems = DirectCast(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)

        For Each billit As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem In billItems
            ' Each item is cast to the concrete BillOfMaterialsItem before it is added to the
            ' bill.
            r_bill.addItem(DirectCast(billit, Galnelio.Stueckliste.BillOfMaterialsItem))
        Next

        Return r_bill


    End Function

#Region "Properties"

    ''' <summary>Nummer des Gestellsystemtyps (Auswahlliste der Oberfläche, ab 1).</summary>
    Public my_GestellsystemNr As Integer
    ''' <summary>Anzahl der PV-Module je Lage auf Dächern (Feld des Gestellsystem-Dialogs).</summary>
    Public my_PV1Lage_Daecher_n As Integer
    ''' <summary>Anstellwinkel der Aufständerung in Grad (Integer.MinValue: keiner).</summary>
    Public my_Anstellwinkel As Integer
    ''' <summary>
    ''' Building height in metres, written by initialisiere and not passed on to the variant.
    ''' </summary>
    Public my_Gebaeudehoehe_m As Decimal
    ''' <summary>
    ''' K-frame choice, written by initialisiere and not passed on to the variant.
    ''' </summary>
    Public my_KGestell As Boolean

#End Region 'Properties

    ' Aus den Aufrufern (Bildschirm Renvotro): die Neigung der Aufständerung ist der Anstellwinkel.
    Public ReadOnly Property Neigung As Integer
        Get
            ' Reads the inherited Anstellwinkel_grad member, not the my_Anstellwinkel field that
            ' initialisiere writes.
            Return Me.Anstellwinkel_grad
        End Get
    End Property

End Class
End Namespace
