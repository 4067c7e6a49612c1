Imports System.Xml.Serialization
Imports System.Xml
Imports System.Math
Imports Galnelio.Stueckliste

Namespace PVscout.BaseGestellsystem
Public Class IXRATEC
    Inherits PVscout.Dachzeichnung.BaseGestellsystem
    Implements ICloneable

    ' Die neuen Gestellsysteme für das Projekt IXRATEC: PVScout 1.7

    ''' <summary>
    ''' Liest alle Daten aus der EXTechnikParameter.xml Datei IXRATEC aus.
    ''' </summary>
    ''' <param name="reader"></param>
    ''' <remarks></remarks>
    Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        ' Any read error ends the method without rethrowing; the reader then stands wherever the
        ' error occurred.
        Try

            ' An empty element has no end tag, so it is consumed whole and the loop is skipped;
            ' ReadEndElement would fail on it.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            Dim elementName As String = reader.LocalName
            reader.ReadStartElement(elementName)
            ' Runs until the end tag with the same local name. No child maps to data, so every
            ' child is skipped: empty ones by Read, others by ReadElementString, which throws on
            ' nested child elements.
            Do While Not ((reader.LocalName = elementName And reader.NodeType = XmlNodeType.EndElement))
                If reader.NodeType = XmlNodeType.Element Then

                    Select Case reader.LocalName

                        Case Else
                            If reader.IsEmptyElement Then
                                reader.Read()
                            Else
                                reader.ReadElementString()
                            End If
                    End Select

                Else
                    ' False means the input ended before the end tag; the method leaves without
                    ' ReadEndElement.
                    If Not reader.Read() Then
                        Exit Sub
                    End If
                End If


            Loop
            reader.ReadEndElement()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Schreibt alle Daten in die EXTechnikParameter.xml Datei IXRATEC 
    ''' </summary>
    ''' <param name="writer"></param>
    ''' <remarks></remarks>
    Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)



    End Sub

    Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
        Get
            Return GetType(UserGestellsystemIXRATEC)
        End Get
    End Property


    Public Sub New()
        Me.New(PVscout.Gestellsystem.Hersteller.IXRATEC.ToString())
    End Sub

    Public Sub New(ByVal p_GestellsystemHersteller As String)
        MyBase.New(p_GestellsystemHersteller)
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        Return IXRATEC.Equals(Me, obj)
    End Function

    ' gibt true zurück wenn sie gleich sind
    Public Overloads Shared Function Equals(ByVal objA As Object, _
        ByVal objB As Object) As Boolean

        ' Checks run in this order: same reference, Nothing, then exact runtime type, so a
        ' subclass instance never equals a IXRATEC.
        If objA Is objB Then
            Return True
        End If
        If objA Is Nothing OrElse objB Is Nothing Then
            Return False
        End If
        If objA.GetType IsNot objB.GetType() Then
            Return False
        End If

        If TypeOf objA Is IXRATEC Then
            Dim modA As IXRATEC = CType(objA, IXRATEC)
            ' Two missing variants are equal; otherwise the comparison delegates to the variant's
            ' Equals.
            Dim modB As IXRATEC = CType(objB, IXRATEC)

            ' Prüfen ob das Gestellsystem abweicht
            Return System.Object.Equals(modA.IGestellsystem, modB.IGestellsystem)

        End If
        Return True
    End Function

    ''' <summary>
    ''' A constant hash stays consistent with Equals whatever the variant compares on; all instances
    ''' share one bucket in hash collections.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return 4711
    End Function


    ''' <summary>
    ''' Liefert das real erzeugte BasisGestellsystem zurück
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IGestellSys() As PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC
        Get
            ' Creates a default ReLayEinlagig when no variant is set, so this property never
            ' returns Nothing. The cast throws if the variant was set through the second
            ' erzeugeIGestellsystem overload with a type that is not a BasisGestellIXRATEC.
            If Me.IGestellsystem Is Nothing Then
                Me.m_IGestellsystem = New PVscout.Gestellsystem.IXRATEC.ReLayEinlagig()
            End If
            Return CType(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC)
        End Get
    End Property

    ''' <summary>
    ''' Ob das erzeugte Gestellsystem ein ReLay (einlagig) ist (wie Zenlalio.istAufstaenderungBox).
    ''' </summary>
    Public ReadOnly Property IstRelay() As Boolean
        Get
            Return TypeOf Me.IGestellSys Is PVscout.Gestellsystem.IXRATEC.ReLayEinlagig
        End Get
    End Property

    ''' <summary>
    ''' Ob das erzeugte Gestellsystem ein ReDuce (einlagig, Trapez) ist (wie Zenlalio.istAufstaenderungBox).
    ''' </summary>
    Public ReadOnly Property IstReduce() As Boolean
        Get
            Return TypeOf Me.IGestellSys Is PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez
        End Get
    End Property

    ''' <summary>
    ''' Aus den Aufrufern: ob das erzeugte Gestellsystem ein ReDuce Stick ist; unter den IXRATEC-Systemen steht keins.
    ''' </summary>
    Public ReadOnly Property IstReduceStick() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Ob das erzeugte Gestellsystem ein ReJect BA (Aufständerung Süd) ist (wie Zenlalio.istAufstaenderungBox).
    ''' </summary>
    Public ReadOnly Property IstRejectBA() As Boolean
        Get
            Return TypeOf Me.IGestellSys Is PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung
        End Get
    End Property

    ''' <summary>
    ''' Ob das erzeugte Gestellsystem ein ReLight (Aufständerung Ost-West) ist (wie Zenlalio.istAufstaenderungBox).
    ''' </summary>
    Public ReadOnly Property IstRelight() As Boolean
        Get
            Return TypeOf Me.IGestellSys Is PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung
        End Get
    End Property

    ''' <summary>
    ''' Liefert das verwendete Befestigungsmittel
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Dachhaken() As Global.IXRATEC.Artikel.Haken
        Get
            ' Goes through IGestellSys, so merely reading this property installs the default
            ' variant when none is set.
            Return Me.IGestellSys.Befestigungsmittel
        End Get
    End Property

    ''' <summary>
    ''' Liefert die verwendete Holzschraube
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Holzschraube() As Global.IXRATEC.Artikel.Schraube
        Get
            Return Me.IGestellSys.Holzschraube
        End Get
    End Property
    ''' <summary>
    ''' Für die Zeichnung der Holzschraube entscheidend
    ''' Ist die Holzschraube im Gestellsystem aktiv, dann true. Sonst false.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property HolzschraubeAktiv() As Boolean
        Get
            Return Me.IGestellSys.HolzschraubeAktiv
        End Get
    End Property

    ''' <summary>
    ''' Der verwendete Schientyp
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Modultraeger() As Global.IXRATEC.Typ.Schienentyp

        Get

            ' Reads IGestellsystem directly and creates no default. Only the ReLay and ReDuce
            ' variants carry a rail type; Aufständerung variants and a missing variant give
            ' Nothing.
            If TypeOf (Me.IGestellsystem) Is PVscout.Gestellsystem.IXRATEC.ReLayEinlagig Then
                Return CType(CType(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReLayEinlagig).Schienentyp, Global.IXRATEC.Typ.Schienentyp)
            Else
                If TypeOf (Me.IGestellsystem) Is PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez Then
                    Return CType(CType(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez).Schienentyp, Global.IXRATEC.Typ.Schienentyp)
                End If
                Return Nothing
            End If
        End Get

    End Property

    ''' <summary>
    ''' Die verwendeten Klemmen
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Modulklemmen() As Global.IXRATEC.Typ.Klemmsystem
        Get
            ' No module gives Nothing. Frameless modules take the LAMINAT clamps, framed ones the
            ' plain aluminium clamps; the anodised flag picks the ELOXIERT form of either.
            If CType(Me.IGestellSys, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Modul Is Nothing Then
                Return Nothing
            End If
            If CType(Me.IGestellSys, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                If CType(Me.IGestellSys, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).EloxierteKlemmenVerwenden Then
                    Return Global.IXRATEC.Typ.Klemmsystem.LAMINAT_ALUMINIUM_ELOXIERT
                Else
                    Return Global.IXRATEC.Typ.Klemmsystem.LAMINAT_ALUMINIUM
                End If
            Else
                If CType(Me.IGestellSys, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).EloxierteKlemmenVerwenden Then
                    Return Global.IXRATEC.Typ.Klemmsystem.ALUMINIUM_ELOXIERT
                Else
                    Return Global.IXRATEC.Typ.Klemmsystem.ALUMINIUM
                End If
            End If
        End Get
    End Property

    ''' <summary>
    '''  Nur bei Aufständerung Ausrichtung der Reihen
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Aufstaenderungswinkel() As Integer
        Get
            ' The first matching TypeOf wins. If the stored angle is fractional, CInt rounds
            ' halves to even, e.g. 12.5 gives 12 and 13.5 gives 14. Variants without Aufständerung
            ' report 10 degrees.
            Select Case True
                Case TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung
                    Return CInt(CType(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung).Aufstaenderungswinkel_Grad)
                Case TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung
                    Return CInt(CType(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung).Aufstaenderungswinkel_Grad)
                Case Else
                    Return 10
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Die Modulanstellung für die Zeichnung
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Anstellwinkel_grad() As Integer
        Get
            Return Me.Aufstaenderungswinkel
        End Get
        Set(ByVal value As Integer)
            Me.m_Anstellwinkel_grad = value
        End Set
    End Property

    ''' <summary>
    ''' Liefert die Sonneneinfallswinkel der IXRATEC Gestellsysteme
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Sonneneinfallswinkel() As Integer
        Get
            ' Variants without Aufständerung report 0 degrees.
            Select Case True
                Case TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung
                    Return CType(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung).Sonneneinfallswinkwel_Grad
                Case TypeOf Me.IGestellsystem Is PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung
                    Return CType(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung).Sonneneinfallswinkwel_Grad
                Case Else
                    Return 0
            End Select

        End Get
    End Property


    ''' <summary>
    ''' Erzeugt das reale Gestellsystem anhand der Werte.
    ''' </summary>
    ''' <param name="p_Art">die ID des Instanzierungstypen</param>
    ''' <param name="p_modul">das verwendete Modul</param>
    ''' <param name="p_Winddruck_kN_m2">die erforderliche Winlast</param>
    ''' <param name="p_SchneelastAmBoden_kN_m2">die erforderliche Schneelast</param>
    ''' <param name="p_Neigung_Grad">die Dachneigung in Grad</param>
    ''' <param name="p_Dachkonstruktion">die Dachkonstruktion</param>
    ''' <param name="p_TrapezAktiv">Flag, damit das Trapezblech bei den Enddistanzen berücksichtigt wird, nur bei Einlegelösungen relevant</param>
    ''' <param name="p_Befestigungsmittel">das $Dachhakentyp des Gestellsystems</param>
    ''' <param name="p_holzSchraube">das Holzschraubentyp des Gestellsystems</param>
    ''' <param name="p_holzSchraubeAktiv">Flag, ob das Gestellsystem die Holzschraube integriert hat</param>
    ''' <param name="p_ModultraegerSchiene">verwendete Schienenlänge bei vormontierten Systemen</param>
    ''' <param name="p_eloxiert">Flag ob eloxierte Teile verwendet werden sollen</param>
    ''' <remarks></remarks>
    Overloads Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, _
                                        ByVal p_modul As Galnelio.Artikel.PVModul, _
                                        ByVal p_Winddruck_kN_m2 As Decimal, _
                                        ByVal p_SchneelastAmBoden_kN_m2 As Decimal, _
                                        ByVal p_Neigung_Grad As Decimal, _
                                        ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
                                        ByVal p_TrapezAktiv As Boolean, _
                                      ByVal p_Befestigungsmittel As Global.IXRATEC.Artikel.Haken, _
                                      ByVal p_holzSchraube As Global.IXRATEC.Artikel.Schraube, _
                                      ByVal p_holzSchraubeAktiv As Boolean, _
                                      ByVal p_ModultraegerSchiene As Global.IXRATEC.Typ.Schienentyp, _
                                      ByVal p_eloxiert As Boolean, ByVal p_Sonneneinfallswinkel As Integer, _
                                      ByVal p_Aufstaenderungswinkel As Integer, _
                                      ByVal p_BreiteRevisionsgang_mm As Double, ByVal p_MaterialArt As Galnelio.Typ.Materialart)
        ' p_Aufstaenderungswinkel und p_BreiteRevisionsgang_mm nur für Aufständerung relevant

        ' *****************************************************************
        ' Generierung der Gestellsysteme gemäß getroffener Auswahl
        ' *****************************************************************

        Dim lIgestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing

        ' Select Case True takes the first true branch. The Nothing test comes first and uses
        ' OrElse, so a missing type selects ReLayEinlagig before any comparison runs.
        Select Case True
            ' IXRATEC RELAY EINLAGIG
            Case p_Art Is Nothing OrElse p_Art = Global.IXRATEC.Typ.Gestellsystem.IXRATEC_RELAY_EINLAGIG

                ' Clamps are always built as Klemmsystem.ALUMINIUM here; the reported clamp type
                ' is derived separately in Modulklemmen from the module frame and the anodised
                ' flag.
                lIgestellsystem = New PVscout.Gestellsystem.IXRATEC.ReLayEinlagig(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_eloxiert, Global.IXRATEC.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_holzSchraubeAktiv, p_TrapezAktiv, p_MaterialArt)

                ' IXRATEC REDUCE CLASSIC EINLAGIG TRAPEZ
            Case p_Art = Global.IXRATEC.Typ.Gestellsystem.IXRATEC_REDUCE_CLASSIC_EINLAGIG_TRAPEZ


                lIgestellsystem = New PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_eloxiert, Global.IXRATEC.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_holzSchraubeAktiv, p_TrapezAktiv, p_MaterialArt)

                ' IXRATEC REDUCE STICK EINLAGIG TRAPEZ
            Case p_Art = Global.IXRATEC.Typ.Gestellsystem.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ
                ' STICK builds the same class with the same arguments as CLASSIC; p_Art is not
                ' passed on, so the two cannot be told apart afterwards.
                lIgestellsystem = New PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_eloxiert, Global.IXRATEC.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_holzSchraubeAktiv, p_TrapezAktiv, p_MaterialArt)

            ' IXRATEC REJECTBA Aufständerung
            Case p_Art = Global.IXRATEC.Typ.Gestellsystem.IXRATEC_REJECTBA_AUFSTAENDERUNG

                ' Aufständerung variants get no rail type, roof construction, Trapez flag or
                ' material. Here the tilt comes before the sun angle, the reverse of this method's
                ' parameter order.
                lIgestellsystem = New PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_eloxiert, p_holzSchraube, p_holzSchraubeAktiv, p_Aufstaenderungswinkel, p_Sonneneinfallswinkel)
                ' IXRATEC RELIGHT Aufständerung OST WEST
            Case p_Art = Global.IXRATEC.Typ.Gestellsystem.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST

                lIgestellsystem = New PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_eloxiert, p_holzSchraube, p_holzSchraubeAktiv, p_Aufstaenderungswinkel, p_Sonneneinfallswinkel, p_BreiteRevisionsgang_mm)

            ' An unknown type clears the variant. IGestellSys will then install a default
            ' ReLayEinlagig, while berechneStueckliste returns the bill unchanged.
            Case Else
                lIgestellsystem = Nothing
        End Select
        ' Assigned only after construction, so a constructor that throws leaves the previous
        ' variant in place.
        Me.m_IGestellsystem = lIgestellsystem

    End Sub

    ''' <summary>Nummer des Gestellsystemtyps in der Auswahlliste der Oberfläche (ab 1).</summary>
    Public Property Typnummer As Integer

    ''' <summary>
    ''' Legt das Gestell mit den Werten der Oberfläche an (UserGestellsystemIXRATEC.erstelleGestellsystemVonGUI):
    ''' Trapezblech gilt für die Reduce-Typen, die Schraube zählt, sobald eine gewählt ist, das Druck-Setup (eloxierte
    ''' Klemmen) gibt eloxiert, Anstell- und Sonneneinfallswinkel und die Materialart kommen von diesem Objekt und der Dachzeichnung.
    ''' </summary>
    Public Sub setzeDaten(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Windgeschwindigkeit As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Gebaeudehoehe As Double, ByVal p_Befestigungsmittel As Global.IXRATEC.Artikel.Haken, ByVal p_holzSchraube As Global.IXRATEC.Artikel.Schraube, ByVal p_MontageartZuSessionline As Boolean, ByVal p_ModultraegerSchiene As Global.IXRATEC.Typ.Schienentyp, ByVal p_DruckSetupZB As Boolean, ByVal p_Randabstand As Integer, ByVal p_Pressoffset As Integer, ByVal p_Winkelmaster As Double, ByVal p_Gelaendekategorie As Object)
        Dim trapezAktiv As Boolean = p_Art = Global.IXRATEC.Typ.Gestellsystem.IXRATEC_REDUCE_CLASSIC_EINLAGIG_TRAPEZ OrElse p_Art = Global.IXRATEC.Typ.Gestellsystem.IXRATEC_REDUCE_STICK_EINLAGIG_TRAPEZ
        Me.erzeugeIGestellsystem(p_Art, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, Me.Dachkonstruktion, trapezAktiv, p_Befestigungsmittel, p_holzSchraube, p_holzSchraube IsNot Nothing, p_ModultraegerSchiene, p_DruckSetupZB, Me.SonnenEinfallwinkel_grad, Me.Anstellwinkel_grad, 0, PVscout.Dachzeichnung.DatenDachzeichnung.AktuelleDaten.Materialart)
    End Sub

    ''' <summary>
    ''' Methode zum Erzeugen des realen IGestellsystem
    ''' </summary>
    ''' <remarks></remarks>
    Overloads Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
        ' Accepts any IGestellsystem, including Nothing, without checking its type.
        Dim lIGestellSys As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
        Me.m_IGestellsystem = lIGestellSys
    End Sub

    Public Function Clone() As Object Implements ICloneable.Clone

        Return Nothing

    End Function

    ''' <summary>
    ''' Stueckliste für globale Gestellsystemteile, die auch als Gestellsystemteil höher als einem Modulfeld
    ''' ausgegeben werden sollen.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As BillOfMaterials) As BillOfMaterials
        ' Keys must be boxed Integer IDs. A Long key with the same value does not match, because
        ' Hashtable compares keys with Equals. A missing key or a Nothing entry leaves the bill
        ' unchanged.
        If r_DachDaten Is Nothing Then
            Return r_bill
        Else
            Dim lDatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
            If r_DachDaten.ContainsKey(p_DachID) Then
                lDatenDachzeichnung = CType(r_DachDaten.Item(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Else
                Return r_bill
            End If

            If lDatenDachzeichnung Is Nothing Then
                Return r_bill
            Else
                Return Me.berechneStueckliste(lDatenDachzeichnung, p_FeldID, r_bill)
            End If
        End If
    End Function
    Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As BillOfMaterials) As BillOfMaterials
        Return Nothing
    End Function
    Overrides Function berechneStueckliste(ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As BillOfMaterials) As BillOfMaterials
        Dim lDatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

        If r_DachDaten Is Nothing Then
            Return r_bill
        Else
            ' The first drawing with a matching ID wins; later entries with the same ID are
            ' ignored.
            For Each Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                If Dachzeichnung.ID <> p_DachID Then

                Else
                    lDatenDachzeichnung = Dachzeichnung
                    Exit For
                End If
            Next
            If lDatenDachzeichnung Is Nothing Then
                Return r_bill
            Else
                Return Me.berechneStueckliste(lDatenDachzeichnung, p_FeldID, r_bill)
            End If
        End If
    End Function

    ''' <summary>
    ''' Bill is passed ByVal, so a bill created here reaches callers only through the return value.
    ''' The ByRef r_bill of the public overloads stays as passed, and callers must use what is
    ''' returned.
    ''' </summary>
    Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_FeldID As Integer, ByVal r_bill As BillOfMaterials) As BillOfMaterials

        If r_bill Is Nothing Then
            r_bill = New BillOfMaterials()
        End If


        Dim lModul As Galnelio.Artikel.PVModul = Nothing
        ' The TypeOf test also rejects a Nothing module, leaving the bill unchanged.
        If TypeOf (r_DatenDachzeichnung.PVModul) Is Galnelio.Artikel.PVModul Then
            lModul = CType(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)
        Else
            Return r_bill
        End If

        ' Checks the field rather than IGestellSys, so no default variant is created here.
        If Me.m_IGestellsystem Is Nothing Then
            Return r_bill
        End If

        ' Parts come from the drawing's own Gestellsystem, not from m_IGestellsystem, which only
        ' gates the call. The drawing's Gestellsystem must be an IGestellsystem, otherwise CType
        ' throws.
        Dim lst As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = (CType(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung))

        ' The loop variable narrows each IBillOfMaterialsItem to BillOfMaterialsItem, so an item
        ' of any other implementing type throws InvalidCastException.
        For Each lArtikel As BillOfMaterialsItem In lst
            r_bill.addItem(lArtikel)
        Next
        Return r_bill
    End Function

    ''' <summary>
    ''' Die Unterkonstruktion (die eigentlichen Träger, auf der die Schienen montiert sind)
    ''' </summary>
    ''' <remarks></remarks>
    Overrides Sub berechneUndSetzeStatik()


    End Sub

#Region "public Properties & related Methods"

    ''' <summary>
    ''' The name is the same whether or not a variant is set.
    ''' </summary>
    Overrides ReadOnly Property GestellsystemName() As String
        Get
            If Not Me.IGestellsystem Is Nothing Then
                Return "IXRATEC"
            End If
            Return "IXRATEC"
        End Get
    End Property
    Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        Return Nothing
    End Function
    Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        Return Nothing
    End Function
    Overrides Function getErrorTextKeyNeigung() As String
        Return Nothing
    End Function
    Overrides Function getIllu() As System.Drawing.Bitmap
        Return Nothing
    End Function
    Overrides Function getMaxDachNeigung_Grad() As Integer
        Return Nothing
    End Function
    Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer
        Return Nothing
    End Function
    Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer
        Return Nothing
    End Function
    ''' <summary>
    ''' True only for the south ReJectBa variant; east-west Aufständerung is reported by
    ''' istAufstaenderungOstWest instead. Uses IGestellSys, so it installs the default variant when
    ''' none is set.
    ''' </summary>
    Overrides Function istAufstaenderung() As Boolean
        If TypeOf (Me.IGestellSys) Is PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung Then
            Return True
        End If
        Return False
    End Function

    Public Function istAufstaenderungOstWest() As Boolean
        If TypeOf (Me.IGestellSys) Is PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung Then
            Return True
        End If
        Return False
    End Function

    Overrides Function istBefestiungAufDachEindeckung() As Boolean

        Return False

    End Function
    Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
        Return Nothing


    End Function
    ''' <summary>
    ''' True only for ReLayEinlagig; the ReDuce variants count as not einlagig here.
    ''' </summary>
    Overrides Function istEinlagig() As Boolean
        If TypeOf (Me.IGestellSys) Is PVscout.Gestellsystem.IXRATEC.ReLayEinlagig Then
            Return True
        End If
        Return False
    End Function

    Overrides Function istEinlege() As Boolean


        If TypeOf (Me.IGestellSys) Is PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez Then
            ' TypeOf has already matched, so TryCast cannot give Nothing. The rail is compared
            ' with the database entry looked up by name; any other case ends in Return Nothing,
            ' which a Boolean function returns as False.
            If TryCast(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez).Schienentyp = ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("TrapUniRD") Then
                Return True
            End If
        End If

        Return Nothing
    End Function
    Overrides Function istHochkantMontageZulaessig() As Boolean
        Return Nothing

    End Function
    Overrides Function istIndach() As Boolean
        If TypeOf (Me.IGestellSys) Is PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez Then
            ' Indach is only the ReDuce variant with the "Eindach" rail.
            If TryCast(Me.IGestellsystem, PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez).Schienentyp = ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp("Eindach") Then
                Return True
            End If
        End If


        Return False
    End Function
    Overrides Function istQuerMontageZulaessig() As Boolean
        Return Nothing

    End Function
    Overrides Function istZweilagig() As Boolean
        Return False
    End Function

    Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

        ' Schienen Ausrichtung ist bei diesem Gestellsystem nicht vorhanden
        ' Diese Methode wird nicht ausgeführt       


    End Sub


#End Region

End Class
End Namespace
