' Adapts a family of mounting-rack variants to the base roof-drawing class by wrapping one
' IGestellsystem in the inherited m_IGestellsystem field. erzeugeIGestellsystem builds that
' wrapped object from a variant value plus load, pitch and part parameters, or takes a ready one.
' The ist… queries and the part properties then read it, most of them by its runtime type. The
' IGestellSys path creates a default single-layer insert system when none is set, while the direct
' MyBase reads do not, so results can depend on call order. The public berechneStueckliste
' overloads find the drawing data for a roof ID and hand it to a private overload that fills the
' bill of materials.
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste
Imports Galnelio.Typ
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Artikel
Imports Galnelio.Artikel.Interface

Namespace PVscout.BaseGestellsystem
Public Class LANDANEX
    Inherits PVscout.Dachzeichnung.BaseGestellsystem
    Implements ICloneable

#Region "Felder"
    Private m_Klemme As Global.LANDANEX.Artikel.Klemme
#End Region

#Region "XML"

    'Überschriebene Prozedur von  PVscout.Dachzeichnung.BaseGestellsystem.
    'Hier werden keine Werte aus den XML-Dateien geladen, da die Gestellsysteme zu Anfang
    'von LANDANEX noch nicht XML-fähig waren.


    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        ' Any exception thrown while reading ends the method silently. The caller gets no error,
        ' and the reader stays wherever the failure happened.
        Try

            ' A self-closing element has no content and no end tag. Consuming it here leaves the
            ' reader after it, and the loop below never starts.
            If reader.IsEmptyElement = True Then
                reader.ReadElementString()
                Exit Sub
            End If
            ' Keeps the outer element's name so the loop can stop at its matching end tag instead
            ' of at the first end tag it meets.
            Dim startTag = reader.LocalName
            reader.ReadStartElement(startTag)
            ' Child content is read and thrown away, which keeps the reader in step with the
            ' document around this element even though no values are kept.
            Do While Not (reader.LocalName = startTag And reader.NodeType = Xml.XmlNodeType.EndElement)
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    Dim Element = reader.LocalName
                    If reader.IsEmptyElement Then
                        ' An empty child has no text and no end tag, so a single Read moves past
                        ' it. A non-empty child goes through ReadElementString, which reads its
                        ' text and its end tag.
                        reader.Read()
                    Else
                        reader.ReadElementString()
                    End If
                ElseIf Not reader.Read() Then
                    Exit Sub
                End If
            Loop
            ' Consumes the outer end tag, so the caller's reader sits on the node after this
            ' element.
            reader.ReadEndElement()
        Catch ex As Exception
        End Try
    End Sub

    'Überschriebene Prozedur von  PVscout.Dachzeichnung.BaseGestellsystem.
    'Hier werden keine Werte aus den XML-Dateien geschrieben, da die Gestellsysteme zu Anfang
    'von LANDANEX noch nicht XML-fähig waren.
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

    End Sub
#End Region


    ''' <summary>
    ''' Gives the caller a Type, not an instance, for the editing control of this rack family.
    ''' </summary>
    Public Overrides ReadOnly Property TypeGestellsystemGUI() As Type
        Get
            Return GetType(Global.LANDANEX.GUI.UserGestellsystem)
        End Get
    End Property

    ''' <summary>
    ''' The manufacturer enum value's ToString yields its member name, and that string goes to the
    ''' base constructor.
    ''' </summary>
    Public Sub New()
        Me.New(PVscout.Gestellsystem.Hersteller.LANDANEX.ToString())
    End Sub

    Public Sub New(ByVal p_GestellsystemHersteller As String)

        MyBase.New(p_GestellsystemHersteller)

    End Sub

    Public Overloads Function Clone() As Object Implements System.ICloneable.Clone
    End Function

    ''' <summary>
    ''' Sends instance comparison through the shared overload, so a.Equals(b) and LANDANEX.Equals(a,
    ''' b) give the same answer.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return LANDANEX.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Checks run in a fixed order: same reference, then Nothing on either side, then exact runtime
    ''' type, then the wrapped system. Because the type test uses GetType, an instance of a subclass
    ''' never equals a plain LANDANEX, even when both wrap the same system.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
        If objA Is objB Then
            Return True
        End If
        If objA Is Nothing Then
            Return False
        End If
        If objB Is Nothing Then
            Return False
        End If
        If objA.GetType IsNot objB.GetType Then
            Return False
        End If

        ' Two objects of the same type that are not LANDANEX always compare equal.
        If TypeOf objA Is LANDANEX Then
            ' Object.Equals on the wrapped systems uses their own Equals override when they have
            ' one, otherwise reference identity.
            Dim bA = CType(objA, LANDANEX)
            Dim bB = CType(objB, LANDANEX)

            ' For LANDANEX, equality depends only on the wrapped IGestellsystem; two unset
            ' systems count as equal.
            Return Object.Equals(bA.IGestellsystem, bB.IGestellsystem)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Every instance returns the same constant, so equal objects always share a hash code,
    ''' whatever their wrapped system.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return 4711
    End Function

#Region "Eigenschaften"

    ''' <summary>
    ''' Reading this property has a side effect. If no system is set, it stores a new
    ''' EinlegesystemEinlagig in m_IGestellsystem. For example, two fresh instances compare equal,
    ''' but after one of them reads IGestellSys, Equals compares the new system with Nothing and
    ''' returns False.
    ''' </summary>
    Public ReadOnly Property IGestellSys() As Global.LANDANEX.Gestellsystem.Basis
        Get
            If MyBase.IGestellsystem Is Nothing Then
                m_IGestellsystem = New Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig
            End If
            ' Throws InvalidCastException when the system was set through
            ' erzeugeIGestellsystem(p_iGSys) with a type that does not derive from LANDANEX Basis.
            Return CType(MyBase.IGestellsystem, Global.LANDANEX.Gestellsystem.Basis)
        End Get
    End Property


    ''' <summary>
    ''' Goes through IGestellSys, so the first read on an instance with no system creates the
    ''' default system and returns its fastening part.
    ''' </summary>
    Public ReadOnly Property Dachhaken() As Global.LANDANEX.Artikel.Haken
        Get
            Return Me.IGestellSys.Befestigungsmittel
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the wrapped system and, like Dachhaken, creates the default system when none is
    ''' set.
    ''' </summary>
    Public ReadOnly Property Holzschraube() As Global.LANDANEX.Artikel.Schraube
        Get
            Return Me.IGestellSys.Holzschraube
        End Get
    End Property

    ''' <summary>
    ''' Same forwarding and default creation as Holzschraube. The flag comes from the wrapped
    ''' system, not from this class.
    ''' </summary>
    Public ReadOnly Property HolzschraubeAktiv() As Boolean
        Get
            Return Me.IGestellSys.HolzschraubeAktiv
        End Get
    End Property

    ''' <summary>
    ''' Reads MyBase.IGestellsystem directly, so it never creates the default system. With no system
    ''' set it returns Nothing. The three type tests run one after another, each overwriting ret.
    ''' For a system that is none of these three types, such as a clamp variant, the result is
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property Modultraeger() As Global.LANDANEX.Typ.Schienentyp
        Get
            Dim ret As Global.LANDANEX.Typ.Schienentyp = Nothing
            If TypeOf MyBase.IGestellsystem Is Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig Then
                ret = CType(MyBase.IGestellsystem, Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig).Schienentyp
            End If
            If TypeOf MyBase.IGestellsystem Is Global.LANDANEX.Gestellsystem.FlexOstWestAufstaenderung Then
                ret = CType(MyBase.IGestellsystem, Global.LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Schienentyp
            End If
            If TypeOf MyBase.IGestellsystem Is Global.LANDANEX.Gestellsystem.FlexSuedAufstaenderung Then
                ret = CType(MyBase.IGestellsystem, Global.LANDANEX.Gestellsystem.FlexSuedAufstaenderung).Schienentyp
            End If
            Return ret
        End Get
    End Property

    Public ReadOnly Property Klemme() As Global.LANDANEX.Artikel.Klemme
        Get
            Return m_Klemme
        End Get
    End Property

    ''' <summary>
    ''' Select Case True runs the first Case whose expression is True. Only the single-layer insert
    ''' system yields a rail type here, and it is the same Schienentyp that Modultraeger returns for
    ''' that system. Every other type, and Nothing, gives Nothing.
    ''' </summary>
    Public ReadOnly Property Grundtraeger() As Global.LANDANEX.Typ.Schienentyp
        Get
            Select Case True

                Case TypeOf MyBase.IGestellsystem Is Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig
                    Return CType(MyBase.IGestellsystem, Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig).Schienentyp
            End Select
            Return Nothing
        End Get
    End Property

    Public Overrides Sub berechneUndSetzeStatik()
        'Nichts zu tun. Es gibt KEINE Statik bei den oben geführten Gestellsystemen
    End Sub

    Public Overrides ReadOnly Property GestellsystemName() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
    End Function

    Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
    End Function

    Public Overrides Function getErrorTextKeyNeigung() As String
    End Function
    Public Overrides Function getIllu() As System.Drawing.Bitmap
        Return Nothing
    End Function

    Public Overrides Function getMaxDachNeigung_Grad() As Integer
    End Function

    Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer
    End Function

    Public Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer

    End Function

    ''' <summary>
    ''' Covers only the south-facing variant; the east-west variant has its own query below. Because
    ''' it reads IGestellSys, calling it on an instance with no system first creates the default
    ''' insert system and then returns False.
    ''' </summary>
    Public Overrides Function istAufstaenderung() As Boolean
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.FlexSuedAufstaenderung Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Not an override, so code that sees only the base class cannot detect the east-west variant
    ''' through istAufstaenderung.
    ''' </summary>
    Public Function istAufstaenderungOstWest() As Boolean
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.FlexOstWestAufstaenderung Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' With no fastening part, mounting counts as being on the roof covering. Otherwise the hook
    ''' object decides. Both paths go through IGestellSys and can create the default system.
    ''' </summary>
    Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
        If Me.Dachhaken Is Nothing Then
            Return True
        End If
        If Me.Dachhaken.istBefestigungDirektAufDacheindeckung() Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean

    End Function


    ''' <summary>
    ''' Both single-layer types, insert and clamp, count as single-layer. The two raised variants
    ''' return False both here and from istZweilagig.
    ''' </summary>
    Public Overrides Function istEinlagig() As Boolean
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig Then
            Return True
        End If
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.KlemmsystemEinlagig Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Upright mounting is allowed only for the single-layer insert system. The default system
    ''' created by IGestellSys is that type, so an instance with no system set returns True.
    ''' </summary>
    Public Overrides Function istHochkantMontageZulaessig() As Boolean
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' No variant in this family is treated as in-roof.
    ''' </summary>
    Public Overrides Function istIndach() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Crosswise mounting is allowed for the single-layer insert system and both raised variants.
    ''' It returns False for the two clamp systems and the two-layer insert system.
    ''' </summary>
    Public Overrides Function istQuerMontageZulaessig() As Boolean

        Select Case True

            Case TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig
                Return True
            Case TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.FlexSuedAufstaenderung
                Return True
            Case TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.FlexOstWestAufstaenderung
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' The two two-layer types, clamp and insert, return True here; istEinlagig names the
    ''' single-layer ones.
    ''' </summary>
    Public Overrides Function istZweilagig() As Boolean
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.KlemmsystemZweilagig Then
            Return True
        End If
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.EinlegesystemZweilagig Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Groups by insert construction regardless of layer count, so it is True for both insert types
    ''' and False for the clamp and raised variants.
    ''' </summary>
    Public Overrides Function istEinlege() As Boolean
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig Then
            Return True
        End If
        If TypeOf Me.IGestellSys Is Global.LANDANEX.Gestellsystem.EinlegesystemZweilagig Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

    End Sub

#End Region

    ''' <summary>Nummer des Gestellsystemtyps in der Auswahlliste der Oberfläche (ab 1).</summary>
    Public Property Typnummer As Integer

    ''' <summary>Länge der Schraube, wie das Feld des Gestellsystem-Dialogs sie angibt.</summary>
    Public Property Schraubenlaenge As Integer

    ''' <summary>
    ''' The variant value picks the concrete type, and each constructor takes only the parameters it
    ''' needs. The base rail goes only to the two-layer types, and the roof covering only to the
    ''' two-layer insert system. The tilt angle goes only to the south variant. The short-rail flags
    ''' do not reach the raised variants. The clamp cases are compared against
    ''' Galnelio.Typ.Gestellsystem values, the others against Global.LANDANEX.Typ.Gestellsystem
    ''' values.
    ''' </summary>
    Public Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, _
                                           ByVal p_modul As Galnelio.Artikel.PVModul, _
                                           ByVal p_Winddruck_kN_m2 As Decimal, _
                                           ByVal p_SchneelastAmBoden_kN_m2 As Decimal, _
                                           ByVal p_Neigung_Grad As Decimal, _
                           ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
                           ByVal p_Befestigungsmittel As Global.LANDANEX.Artikel.Haken, _
                           ByVal p_holzSchraube As Global.LANDANEX.Artikel.Schraube, _
                           ByVal p_holzSchraubeAktiv As Boolean, _
                           ByVal p_ModultraegerSchiene As Global.LANDANEX.Typ.Schienentyp, _
                           ByVal p_GrundtraegerSchiene As Global.LANDANEX.Typ.Schienentyp, _
                           ByVal p_AufstaendeurngsWinkel_Grad As Integer, _
                           ByVal p_Sonneneinfallswinkel_Grad As Integer, _
                           ByVal p_Klemme As Global.LANDANEX.Artikel.Klemme, _
                           ByVal p_ModultragerTraegerKurzeSchieneVerwenden As Boolean, _
                           ByVal p_GrundTraegerKurzeSchieneVerwenden As Boolean, _
                           ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung)

        Dim tmpIGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem
        tmpIGestellsystem = Nothing

        Select Case True
            ' A Nothing variant falls into the single-layer insert branch, so that type is the
            ' default here as it is in IGestellSys.
            Case p_Art Is Nothing, p_Art = Global.LANDANEX.Typ.Gestellsystem.EINLEGESYSTEM_EINLAGIG
                tmpIGestellsystem = New Global.LANDANEX.Gestellsystem.EinlegesystemEinlagig(p_Befestigungsmittel _
                                                                            , p_modul _
                                                                            , p_Winddruck_kN_m2 _
                                                                            , p_SchneelastAmBoden_kN_m2 _
                                                                            , p_Neigung_Grad _
                                                                            , p_ModultraegerSchiene _
                                                                            , p_Dachkonstruktion _
                                                                            , p_holzSchraube _
                                                                            , p_holzSchraubeAktiv _
                                                                            , p_Klemme _
                                                                            , p_ModultragerTraegerKurzeSchieneVerwenden _
                                                                            , p_GrundTraegerKurzeSchieneVerwenden)
            Case p_Art = Global.LANDANEX.Typ.Gestellsystem.EINLEGESYSTEM_ZWEILAGIG
                tmpIGestellsystem = New Global.LANDANEX.Gestellsystem.EinlegesystemZweilagig(p_Befestigungsmittel _
                                                                             , p_modul _
                                                                             , p_Winddruck_kN_m2 _
                                                                             , p_SchneelastAmBoden_kN_m2 _
                                                                             , p_Neigung_Grad _
                                                                             , p_ModultraegerSchiene _
                                                                             , p_GrundtraegerSchiene _
                                                                             , p_Dachkonstruktion _
                                                                             , p_holzSchraube _
                                                                             , p_holzSchraubeAktiv _
                                                                             , p_Klemme _
                                                                             , p_ModultragerTraegerKurzeSchieneVerwenden _
                                                                             , p_GrundTraegerKurzeSchieneVerwenden _
                                                                             , p_Dacheindeckung)
            Case p_Art = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem
                tmpIGestellsystem = New Global.LANDANEX.Gestellsystem.KlemmsystemEinlagig(p_Befestigungsmittel _
                                       , p_modul _
                                       , p_Winddruck_kN_m2 _
                                       , p_SchneelastAmBoden_kN_m2 _
                                       , p_Neigung_Grad _
                                       , p_ModultraegerSchiene _
                                       , p_Dachkonstruktion _
                                       , p_holzSchraube _
                                       , p_holzSchraubeAktiv _
                                       , p_Klemme _
                                       , p_ModultragerTraegerKurzeSchieneVerwenden _
                                       , p_GrundTraegerKurzeSchieneVerwenden)
            Case p_Art = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem
                tmpIGestellsystem = New Global.LANDANEX.Gestellsystem.KlemmsystemZweilagig(p_Befestigungsmittel _
                                                                               , p_modul _
                                                                               , p_Winddruck_kN_m2 _
                                                                               , p_SchneelastAmBoden_kN_m2 _
                                                                               , p_Neigung_Grad _
                                                                               , p_ModultraegerSchiene _
                                                                               , p_GrundtraegerSchiene _
                                                                               , p_holzSchraube _
                                                                               , p_holzSchraubeAktiv _
                                                                               , p_Klemme _
                                                                               , p_ModultragerTraegerKurzeSchieneVerwenden _
                                                                               , p_GrundTraegerKurzeSchieneVerwenden)
            Case p_Art = Global.LANDANEX.Typ.Gestellsystem.AUFSTAENDERUNG_SUED
                tmpIGestellsystem = New Global.LANDANEX.Gestellsystem.FlexSuedAufstaenderung(p_Befestigungsmittel _
                                                              , p_modul _
                                                              , p_Winddruck_kN_m2 _
                                                              , p_SchneelastAmBoden_kN_m2 _
                                                              , p_Neigung_Grad _
                                                              , p_ModultraegerSchiene _
                                                              , p_holzSchraube _
                                                              , p_holzSchraubeAktiv _
                                                              , p_AufstaendeurngsWinkel_Grad _
                                                              , p_Sonneneinfallswinkel_Grad _
                                                              , p_Klemme)
            Case p_Art = Global.LANDANEX.Typ.Gestellsystem.AUFSTAENDERUNG_OSTWEST
                ' The east-west variant receives the sun-incidence angle and a fixed 0.0 in the
                ' slot after it, and it takes no tilt angle parameter.
                tmpIGestellsystem = New Global.LANDANEX.Gestellsystem.FlexOstWestAufstaenderung(p_Befestigungsmittel _
                                                                , p_modul _
                                                                , p_Winddruck_kN_m2 _
                                                                , p_SchneelastAmBoden_kN_m2 _
                                                                , p_Neigung_Grad _
                                                                , p_ModultraegerSchiene _
                                                                , p_holzSchraube _
                                                                , p_holzSchraubeAktiv _
                                                                , p_Sonneneinfallswinkel_Grad _
                                                                , 0.0 _
                                                                , p_Klemme)
        End Select
        ' The field is assigned only after the Select, so if a constructor throws, the previous
        ' system stays in place. A variant value that matches no Case stores Nothing and replaces
        ' any earlier system.
        Me.m_IGestellsystem = tmpIGestellsystem
    End Sub

    Public Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)

        ' Any IGestellsystem is accepted, including Nothing. Later reads through IGestellSys
        ' expect a LANDANEX Basis.
        Dim tmp_IGS As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
        Me.m_IGestellsystem = tmp_IGS
    End Sub

    ''' <summary>
    ''' Finds the drawing data under the key p_DachID and passes it on; p_kombinationsListe plays no
    ''' part. A Hashtable compares boxed keys with Equals, so a drawing stored under a Long key of
    ''' the same number is not found. On every failure path r_bill comes back as it was passed,
    ''' possibly Nothing.
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials


        Dim datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        datenDachzeichnung = Nothing
        If Not r_DachDaten Is Nothing Then
            If r_DachDaten.ContainsKey(p_DachID) = True Then
                ' CType throws InvalidCastException if the stored value is not a Dachzeichnung. A
                ' stored Nothing gets past this line and is caught by the test below.
                datenDachzeichnung = CType(r_DachDaten.Item(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Else
                'Fehler - hier wirds nix
                Return r_bill
            End If
        Else
            Return r_bill
        End If
        If datenDachzeichnung Is Nothing Then
            Return r_bill
        End If

        ' The private overload takes the bill ByVal. A bill it creates for a Nothing r_bill comes
        ' back only as the return value, and the caller's ByRef variable stays Nothing.
        Return Me.berechneStueckliste(datenDachzeichnung, p_FeldID, r_bill)

    End Function


    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials


    End Function

    ''' <summary>
    ''' Works like the Hashtable overload, but searches the list in order. With duplicate IDs, the
    ''' first drawing with a matching ID is used.
    ''' </summary>
    Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials


        Dim datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung
        datenDachzeichnung = Nothing
        If Not r_DachDaten Is Nothing Then
            For Each tmp_datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                If tmp_datenDachzeichnung.ID = p_DachID Then
                    datenDachzeichnung = tmp_datenDachzeichnung
                    Exit For
                End If
            Next
            If datenDachzeichnung Is Nothing Then
                'Fehler - hier wirds nix
                Return r_bill
            End If
        Else
            Return r_bill
        End If

        ' The same ByVal hand-off applies here: use the return value, not r_bill, when it was
        ' passed as Nothing.
        Return Me.berechneStueckliste(datenDachzeichnung, p_FeldID, r_bill)

    End Function

    ''' <summary>
    ''' Appends to the given bill, or to a new one when it is Nothing, and returns it. Items already
    ''' in the bill are kept.
    ''' </summary>
    Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung _
                                                   , ByVal p_FeldID As Integer _
                                                   , ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        Dim modul As Galnelio.Artikel.PVModul
        Dim tmpListe As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)
        If r_bill Is Nothing Then
            r_bill = New Galnelio.Stueckliste.BillOfMaterials
        End If

        modul = Nothing
        ' TypeOf on Nothing is False, so a drawing without a module returns the bill unchanged
        ' before any items are collected.
        If TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
            modul = CType(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)
        Else
            Return r_bill
        End If
        ' An instance with no wrapped system adds nothing. The item list itself comes from the
        ' drawing's own Gestellsystem, whose getStueckliste receives the whole drawing.
        If Me.m_IGestellsystem IsNot Nothing Then
            tmpListe = CType(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)
        Else
            Return r_bill
        End If
        ' Each item is cast to the concrete BillOfMaterialsItem, so an item of any other
        ' IBillOfMaterialsItem type raises InvalidCastException partway through. Items added
        ' before that point stay in the bill.
        For Each item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem In tmpListe
            r_bill.addItem(CType(item, Galnelio.Stueckliste.BillOfMaterialsItem))
        Next

        Return r_bill

    End Function

#Region "Von den Aufrufern abgeleitet"
    ' Aus den Aufrufern (Bildschirm LANDANEX): die Art der Aufständerung folgt der gewählten Variante.
    Public ReadOnly Property SuedAufstaenderung As Boolean
        Get
            ' Reads the field directly, so unlike istAufstaenderung it never creates the default
            ' system and simply returns False when none is set.
            Return TypeOf MyBase.IGestellsystem Is Global.LANDANEX.Gestellsystem.FlexSuedAufstaenderung
        End Get
    End Property

    Public ReadOnly Property Ostwestaufstaenderung As Boolean
        Get
            Return TypeOf MyBase.IGestellsystem Is Global.LANDANEX.Gestellsystem.FlexOstWestAufstaenderung
        End Get
    End Property

    ' Aus den Aufrufern: der Aufständerungswinkel der Variante in Grad (0 ohne Variante).
    Public ReadOnly Property Aufstaenderung As Integer
        Get
            ' Reads the angle from the wrapped system, which may differ from the value passed to
            ' erzeugeIGestellsystem. If the angle is fractional, CInt rounds halves to even: 12.5
            ' gives 12 and 13.5 gives 14.
            If MyBase.IGestellsystem Is Nothing Then Return 0
            Return CInt(MyBase.IGestellsystem.Aufstaenderungswinkel_Grad)
        End Get
    End Property

    ' Aus den Aufrufern: die LANDANEX-Basis der Variante, Nothing ohne Variante.
    Public ReadOnly Property GestellsystemBasis As Global.LANDANEX.Gestellsystem.Basis
        Get
            ' TryCast returns Nothing for a system that is not a LANDANEX Basis, where IGestellSys
            ' would throw. It also never creates a default system.
            Return TryCast(MyBase.IGestellsystem, Global.LANDANEX.Gestellsystem.Basis)
        End Get
    End Property

    ' Aus den Aufrufern: die gewählte Schiene und ob sie doppelt gelegt wird, gehalten wie gesetzt.
    Public Property SchieneDoppelt As Boolean
    ''' <summary>
    ''' Both are plain stored values. Setting them does not change the wrapped system, and
    ''' Modultraeger and Grundtraeger do not read them.
    ''' </summary>
    Public Property Schiene As Global.LANDANEX.Artikel.Artikel
#End Region

End Class
End Namespace
