' Wraps a Lanvotra rack configuration around one rack variant: a single-layer clamp system, a
' two-layer clamp system or a plan clamp system. The variant is kept in the inherited field
' m_IGestellsystem. It is built by erzeugeIGestellsystem, usually through setzeBefestigungsSysteme
' from the Lanvotra screen's inputs, and is read back through IGestellSys, which falls back to a
' single-layer system when nothing is set. Typed accessors cast the variant's parts to Lanvotra
' article and type classes. The public bill-of-materials overloads find a roof drawing by ID and
' pass it to a private overload that collects the rack items.
Imports Galnelio.Artikel, Galnelio.Interface.Gestellsystem, Galnelio.Dachzeichnung.Data
Imports System.Xml
Imports Galnelio.Stueckliste
Imports Galnelio.Auslegung.Kombination

Namespace PVscout.BaseGestellsystem
    ''' <summary>
    ''' Instances compare equal by their rack variant alone, so two objects with equal variants
    ''' count as the same configuration.
    ''' </summary>
    Public Class Lanvotra
        Inherits PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable
        ''' <summary>
        ''' Reads past this element's XML so the reader ends just after its closing tag; child
        ''' elements are consumed without storing their values in the object.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal reader As XmlReader)
            Try
                ' An empty root element such as <x/> has no end tag, so it is consumed in one call
                ' and the loop is skipped.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                Else
                    Dim rootname As String = reader.LocalName
                    reader.ReadStartElement(rootname)
                    ' Both the name and the node type are checked, so an end tag of a nested
                    ' element that shares the root's name does not end the loop early.
                    Do Until reader.LocalName = rootname And reader.NodeType = XmlNodeType.EndElement
                        If reader.NodeType = XmlNodeType.Element Then
                            Dim elName As String = reader.LocalName
                            ' An empty child is skipped with Read, because ReadElementString would
                            ' look for a matching end tag.
                            If reader.IsEmptyElement Then
                                reader.Read()
                            Else
                                reader.ReadElementString()
                            End If
                        ElseIf Not reader.Read() Then
                            Exit Sub
                        End If
                    Loop
                    reader.ReadEndElement()
                End If
            Catch ex As Exception
            End Try
        End Sub
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

        End Sub
        ''' <summary>
        ''' The screen type used to edit this rack configuration.
        ''' </summary>
        Public Overrides ReadOnly Property TypeGestellsystemGUI() As System.Type
            Get
                Return GetType(UserGestellsystemLanvotra)
            End Get
        End Property


        ''' <summary>
        ''' The manufacturer string comes from the enum member's name, through ToString.
        ''' </summary>
        Public Sub New()
            Me.New(PVscout.Gestellsystem.Hersteller.Lanvotra.ToString())
        End Sub

        Public Sub New(ByVal p_GestellsystemHersteller As String)

            MyBase.New(p_GestellsystemHersteller)
        End Sub

        ''' <summary>
        ''' Gleichheit bestimmen
        ''' </summary>
        Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean

            ' Delegates to the shared overload with this instance as the first argument, so both
            ' forms follow the same rules.
            Return Lanvotra.Equals(Me, obj)

        End Function
        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            ' Covers the same reference and also two Nothing arguments, both of which count as
            ' equal.
            If objA Is objB Then
                Return True
            End If
            ' If objA is Nothing and objB is not, control falls through to the final Return False.
            If objA IsNot Nothing Then
                If objB Is Nothing Then
                    Return False
                End If
                ' Instances of a derived type are never equal to plain Lanvotra instances, even
                ' when their variants match.
                If objA.GetType IsNot objB.GetType Then
                    Return False
                End If
                ' Reached only when both objects share one type that is not Lanvotra; such a pair
                ' is compared by that type's own Equals.
                If Not TypeOf (objA) Is Lanvotra Then
                    Return Object.Equals(objA, objB)
                Else
                    Dim lanvotraA, lanvotraB As Lanvotra
                    lanvotraA = CType(objA, Lanvotra)
                    lanvotraB = CType(objB, Lanvotra)
                    ' Two instances are equal when their rack variants are equal; two unset
                    ' variants count as equal.
                    Return Object.Equals(lanvotraA.IGestellsystem, lanvotraB.IGestellsystem)
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' Every instance returns the same constant, so objects that Equals treats as equal always
        ''' share a hash code, whatever their variants are.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 4711
        End Function

        ''' <summary>
        ''' Reading this property has a side effect: an unset variant is replaced by a default
        ''' single-layer clamp system, which is then stored. The stored variant must derive from
        ''' BasisGestellLanvotra, or the CType on return throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property IGestellSys() As PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra
            Get
                If Me.IGestellsystem Is Nothing Then
                    m_IGestellsystem = New PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem
                End If
                Return CType(Me.IGestellsystem, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra)
            End Get
        End Property
        ''' <summary>
        ''' Goes through IGestellSys, so an unset variant is first replaced by the single-layer
        ''' default; the fastener it holds must be a Haken or the cast fails.
        ''' </summary>
        Public ReadOnly Property Dachhaken() As Global.Lanvotra.Artikel.Haken
            Get

                Return CType(Me.IGestellSys.Befestigungsmittel, Global.Lanvotra.Artikel.Haken)
            End Get
        End Property
        Public ReadOnly Property Holzschraube() As Global.Lanvotra.Artikel.Schraube
            Get
                Return CType(Me.IGestellSys.Holzschraube, Global.Lanvotra.Artikel.Schraube)
            End Get
        End Property
        Public ReadOnly Property BefestigungselementBfmTrapez() As Global.Lanvotra.Typ.BefestigungselementBfmTrapez
            Get
                Return CType(Me.IGestellSys.BefestigungselementBfmTrapez, Global.Lanvotra.Typ.BefestigungselementBfmTrapez)
            End Get
        End Property
        ''' <summary>
        ''' As with the other accessors, this first triggers IGestellSys's default variant when none
        ''' is set.
        ''' </summary>
        Public ReadOnly Property HolzschraubeAktiv() As Boolean
            Get
                Return Me.IGestellSys.HolzschraubeAktiv
            End Get
        End Property

        ''' <summary>
        ''' Reads IGestellsystem directly rather than IGestellSys, so no default is created here; an
        ''' unset variant or an unknown variant type gives Nothing. Single-layer and plan systems
        ''' expose their rail as Schienentyp, while the two-layer system names its module rail
        ''' ModulTraegerschienentyp.
        ''' </summary>
        Public ReadOnly Property Modultraeger() As Global.Lanvotra.Typ.Schienentyp
            Get
                Dim result As Global.Lanvotra.Typ.Schienentyp = Nothing
                If TypeOf (Me.IGestellsystem) Is PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem Then
                    result = CType(CType(Me.IGestellsystem, PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem).Schienentyp, Global.Lanvotra.Typ.Schienentyp)
                ElseIf TypeOf (Me.IGestellsystem) Is PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem Then
                    result = CType(CType(Me.IGestellsystem, PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem).ModulTraegerschienentyp, Global.Lanvotra.Typ.Schienentyp)
                ElseIf TypeOf (Me.IGestellsystem) Is PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem Then
                    result = CType(CType(Me.IGestellsystem, PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem).Schienentyp, Global.Lanvotra.Typ.Schienentyp)
                End If
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Only the two-layer system has a base rail under the module rails; every other variant,
        ''' including an unset one, gives Nothing.
        ''' </summary>
        Public ReadOnly Property Grundtraeger() As Global.Lanvotra.Typ.Schienentyp
            Get
                Dim result As Global.Lanvotra.Typ.Schienentyp
                If TypeOf (Me.IGestellsystem) Is PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem Then
                    result = CType(CType(Me.IGestellsystem, PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem).GrundTraegerschienentyp, Global.Lanvotra.Typ.Schienentyp)
                Else
                    result = Nothing
                End If
                Return result
            End Get
        End Property


        ''' <summary>
        ''' The clamp type depends on two inputs: whether the module has a frame, and whether
        ''' anodized clamps are wanted. For example, a framed module with EloxierteKlemmenVerwenden
        ''' False gives ALUMINIUM, and a frameless module with it True gives
        ''' LAMINAT_ALUMINIUM_ELOXIERT.
        ''' </summary>
        Public ReadOnly Property Modulklemmen() As Global.Lanvotra.Typ.Klemmsystem
            Get
                If Me.IGestellSys.Modul IsNot Nothing Then
                    ' Frameless modules, marked RAHMENLOS, get the laminate clamp family; all
                    ' other frame types get the plain aluminium family.
                    If Me.IGestellSys.Modul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                        If Me.IGestellSys.EloxierteKlemmenVerwenden Then
                            Return Global.Lanvotra.Typ.Klemmsystem.LAMINAT_ALUMINIUM_ELOXIERT
                        Else
                            Return Global.Lanvotra.Typ.Klemmsystem.LAMINAT_ALUMINIUM
                        End If
                    Else
                        If Me.IGestellSys.EloxierteKlemmenVerwenden Then
                            Return Global.Lanvotra.Typ.Klemmsystem.ALUMINIUM_ELOXIERT
                        Else
                            Return Global.Lanvotra.Typ.Klemmsystem.ALUMINIUM
                        End If
                    End If
                End If
                ' Without a module on the variant, no clamp type can be derived.
                Return Nothing
            End Get
        End Property
#Region "IGestellsystem"
        ''' <summary>
        ''' initialisieren des IGestellsystems
        ''' </summary>
        Public Overloads Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_TrapezAktiv As Boolean, ByVal p_Befestigungsmittel As Global.Lanvotra.Artikel.Haken, ByVal p_holzSchraube As Global.Lanvotra.Artikel.Schraube, ByVal p_holzSchraubeAktiv As Boolean, ByVal p_ModultraegerSchiene As Global.Lanvotra.Typ.Schienentyp, ByVal p_GrundtraegerSchiene As Global.Lanvotra.Typ.Schienentyp, ByVal p_eloxiert As Boolean, ByVal p_BefestigungselementBfmTrapez As Global.Lanvotra.Typ.BefestigungselementBfmTrapez, ByVal p_Set As Boolean)
            ' Picks the variant class from p_Art and passes the inputs to that class's
            ' constructor. The clamp system argument is always ALUMINIUM; the anodized choice
            ' travels separately in p_eloxiert.
            Dim result As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing
            ' A missing p_Art is treated as the single-layer system.
            If p_Art Is Nothing OrElse p_Art = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem Then
                ' The single-layer system takes one rail, the module rail, and ignores
                ' p_GrundtraegerSchiene.
                result = New PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_eloxiert, Global.Lanvotra.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_holzSchraubeAktiv, p_TrapezAktiv, p_BefestigungselementBfmTrapez, p_Set)
            ElseIf p_Art = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem Then
                ' Only the two-layer system takes both rails. Its constructor does not take the
                ' roof construction, and its argument order differs from the other two: eloxiert
                ' comes before the rails.
                result = New PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_eloxiert, p_ModultraegerSchiene, p_GrundtraegerSchiene, Global.Lanvotra.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_holzSchraubeAktiv, p_TrapezAktiv, p_BefestigungselementBfmTrapez, p_Set)
            ElseIf p_Art = Galnelio.Typ.Gestellsystem.Einlegesystem Then
                ' The Einlegesystem value maps to the plan clamp system, which takes the same
                ' arguments in the same order as the single-layer system.
                result = New PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_eloxiert, Global.Lanvotra.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_holzSchraubeAktiv, p_TrapezAktiv, p_BefestigungselementBfmTrapez, p_Set)
            End If
            ' A p_Art that matches none of the three cases stores Nothing, which clears any
            ' earlier variant; the next read of IGestellSys then creates the single-layer default.
            m_IGestellsystem = result
        End Sub

        ''' <summary>
        ''' set IGestellsystem
        ''' </summary>
        ''' <param name="p_iGSys"></param>
        Public Overloads Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
            ' Stores the given object as it is. Later reads through IGestellSys cast it to
            ' BasisGestellLanvotra, so it has to derive from that class.
            m_IGestellsystem = p_iGSys
        End Sub

        Public Function Clone() As Object Implements System.ICloneable.Clone

            Dim x As Object = Nothing

            Return x
        End Function

#End Region
#Region "Stueckliste"
        ''' <summary>
        ''' BillOfMaterials berechnen
        ''' </summary>
        ''' <param name="r_DachDaten">Hashtable</param>
        ''' <param name="p_kombinationsListe">Kombinationsliste</param>
        ''' <param name="p_DachID">Dach ID</param>
        ''' <param name="p_FeldID">Feld ID</param>
        ''' <param name="r_bill">BillOfMaterials</param>
        ''' <returns>BillOfMaterials</returns>
        Public Overloads Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Hashtable, ByVal p_kombinationsListe As DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As BillOfMaterials) As BillOfMaterials
            ' Looks the roof up by p_DachID as a hashtable key. A missing table, a missing key or
            ' a Nothing entry returns r_bill untouched, which may itself be Nothing.
            Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung
            If r_DachDaten IsNot Nothing Then
                If r_DachDaten.ContainsKey(p_DachID) Then
                    dach = CType(r_DachDaten.Item(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
                Else
                    Return r_bill
                End If
                If dach Is Nothing Then
                    Return r_bill
                End If
            Else
                Return r_bill
            End If
            ' The private overload takes r_bill ByVal, so a bill it creates reaches the caller
            ' only through the return value and not through the ByRef argument.
            Return Me.berechneStueckliste(dach, p_FeldID, r_bill)
        End Function
        ''' <summary>
        ''' BillOfMaterials berechnen
        ''' </summary>
        ''' <param name="r_DachDaten">Dachzeichnung</param>
        ''' <param name="p_kombinationsListe">Kombinationsliste</param>
        ''' <param name="p_DachID">Dach ID</param>
        ''' <param name="p_FeldID">Feld ID</param>
        ''' <param name="r_bill">BillOfMaterials</param>
        ''' <returns>BillOfMaterials</returns>
        Public Overloads Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As BillOfMaterials) As BillOfMaterials

            Return Nothing
        End Function
        Public Overloads Overrides Function berechneStueckliste(ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As BillOfMaterials) As BillOfMaterials


            ' Linear search for the first drawing whose ID equals p_DachID; later drawings with
            ' the same ID are ignored.
            Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
            If r_DachDaten IsNot Nothing Then
                For Each d As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                    If d.ID = p_DachID Then
                        dach = d
                        Exit For
                    End If
                Next
                If dach Is Nothing Then
                    Return r_bill
                End If
            Else
                Return r_bill
            End If
            Return Me.berechneStueckliste(dach, p_FeldID, r_bill)
        End Function

        ''' <summary>
        ''' BillOfMaterials berechnen
        ''' </summary>
        ''' <param name="r_DatenDachzeichnung">DatenDachzeichnung</param>
        ''' <param name="p_FeldID">FeldID</param>
        ''' <param name="r_bill">BillOfMAterials</param>
        ''' <returns>BillOfMaterials</returns>
        Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_FeldID As Integer, ByVal r_bill As BillOfMaterials) As BillOfMaterials
            ' Callers may pass no bill; a new one is created so that items can still be added and
            ' returned.
            If r_bill Is Nothing Then
                r_bill = New BillOfMaterials
            End If
            Dim pvModul As Galnelio.Artikel.PVModul = Nothing
            ' TypeOf is False for Nothing, so a drawing without a module returns the bill
            ' unchanged.
            If TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
                pvModul = CType(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)
            Else
                Return r_bill
            End If
            ' This instance must have a variant before any items are listed.
            If m_IGestellsystem Is Nothing Then

                Return r_bill
            End If
            ' The item list comes from the drawing's own rack system, not from m_IGestellsystem.
            ' That rack system must implement IGestellsystem, and each item it returns must be a
            ' BillOfMaterialsItem for the cast below to succeed.
            Dim myListe As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = CType(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)
            For Each bomItem As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem In myListe
                ' Items are added one by one to the bill, which may already hold items from
                ' earlier calls.
                r_bill.addItem(CType(bomItem, BillOfMaterialsItem))
            Next
            Return r_bill
        End Function
#End Region

        ''' <summary>
        ''' Statik berechnen
        ''' </summary>
        Public Overrides Sub berechneUndSetzeStatik()


        End Sub

#Region "IOverrides"
        ''' <summary>
        ''' A fixed display name, separate from the manufacturer string passed to the constructor.
        ''' </summary>
        Public Overrides ReadOnly Property GestellsystemName() As String
            Get
                Return "Lanvotra"
            End Get
        End Property
        Public Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

        End Function

        Public Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

        End Function

        Public Overrides Function getErrorTextKeyNeigung() As String

            Return Nothing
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

        Public Overrides Function istAufstaenderung() As Boolean

        End Function

        ''' <summary>
        ''' The answer comes from the hook via IGestellSys, so it needs a fastener on the variant; a
        ''' Nothing Befestigungsmittel makes Dachhaken Nothing and the call fails.
        ''' </summary>
        Public Overrides Function istBefestiungAufDachEindeckung() As Boolean

            If Me.Dachhaken.istBefestigungDirektAufDacheindeckung() Then
                Return True
            End If

            Return False
        End Function

        Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean

        End Function

        ''' <summary>
        ''' Because IGestellSys creates the single-layer default, an instance with no variant set
        ''' reports True here and False from istEinlege and istZweilagig.
        ''' </summary>
        Public Overrides Function istEinlagig() As Boolean

            If TypeOf Me.IGestellSys Is PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' True only for the plan clamp variant, which erzeugeIGestellsystem builds for the
        ''' Einlegesystem choice.
        ''' </summary>
        Public Overrides Function istEinlege() As Boolean

            If TypeOf Me.IGestellSys Is PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function istHochkantMontageZulaessig() As Boolean

        End Function

        ''' <summary>
        ''' This configuration never reports in-roof mounting or cross mounting.
        ''' </summary>
        Public Overrides Function istIndach() As Boolean
            Return False
        End Function

        Public Overrides Function istQuerMontageZulaessig() As Boolean
            Return False
        End Function

        Public Overrides Function istZweilagig() As Boolean


            ' Uses IGestellSys like istEinlagig, so an unset variant is never reported as
            ' two-layer.
            If TypeOf Me.IGestellSys Is PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

        End Sub

#End Region
#Region "Von den Aufrufern abgeleitet"
        ' Aus den Aufrufern (Bildschirm Lanvotra): die Eingaben des Systems, gehalten wie gesetzt.
        Public Property GestellsystemVariante As Integer
        Public Property AnzahlReihen As Integer
        Public Property IstPlan As Boolean
        Public Property SchienentypEinlagig As Global.Lanvotra.Typ.Schienentyp
        Public Property SchienentypZweilagig As Global.Lanvotra.Typ.Schienentyp
        Public Property Horizontalschnitt As Boolean
        Public Property Befestigungselement As Global.Lanvotra.Artikel.Artikel
        Public Property AnzahlBelegteMontageflaechen As Integer
        Public Property DichtfahnenLaenge_mm As Double
        Public Property ReservekraftBerechnung As Boolean

        ' Aus den Aufrufern: setzt die Befestigungssysteme aus den Eingaben des Bildschirms; das System
        ' selbst erzeugt erzeugeIGestellsystem (Modulträger = Schienentyp, Grundträger = Schienentyp für die Auflast).
        Public Sub setzeBefestigungsSysteme(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul,
                                            ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal,
                                            ByVal p_AnzahlBelegteMontageflaechen As Integer, ByVal p_DichtfahnenLaenge_mm As Double,
                                            ByVal p_Haken As Global.Lanvotra.Artikel.Haken, ByVal p_Schraube As Global.Lanvotra.Artikel.Schraube,
                                            ByVal p_ReservekraftBerechnung As Boolean, ByVal p_Schienentyp As Global.Lanvotra.Typ.Schienentyp,
                                            ByVal p_SchienentypAuflast As Global.Lanvotra.Typ.Schienentyp, ByVal p_Eloxiert As Boolean,
                                            ByVal p_BfmTrapez As Global.Lanvotra.Typ.BefestigungselementBfmTrapez, ByVal p_Set As Boolean)
            ' These three inputs are kept on the object as given; erzeugeIGestellsystem does not
            ' receive them.
            Me.AnzahlBelegteMontageflaechen = p_AnzahlBelegteMontageflaechen
            Me.DichtfahnenLaenge_mm = p_DichtfahnenLaenge_mm
            Me.ReservekraftBerechnung = p_ReservekraftBerechnung
            ' Two flags are derived from whether an article was given. For example, p_Schraube
            ' Nothing makes holzSchraubeAktiv False, so HolzschraubeAktiv later reads False, and a
            ' Nothing p_BfmTrapez makes TrapezAktiv False. The roof construction comes from the
            ' inherited Dachkonstruktion, so it has to be set before this call.
            Me.erzeugeIGestellsystem(p_Art, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, Me.Dachkonstruktion,
                                     p_BfmTrapez IsNot Nothing, p_Haken, p_Schraube, p_Schraube IsNot Nothing, p_Schienentyp, p_SchienentypAuflast,
                                     p_Eloxiert, p_BfmTrapez, p_Set)
        End Sub
#End Region

    End Class
End Namespace
