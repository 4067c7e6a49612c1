' Represents the LANNELIA mounting system and keeps the concrete clamp system in the inherited
' field m_IGestellsystem. That field is set by either overload of erzeugeIGestellsystem: one
' builds the system from design parameters, the other stores a given one. IGestellSys and the
' properties and checks built on it read the stored system, and store a default single-layer
' system first when none is set. The public bill-of-materials overloads find a roof drawing by ID
' and hand it to a private overload, which adds the items listed by that drawing's own mounting
' system. XML reading consumes the element without keeping any data.
Imports Galnelio

Namespace PVscout.BaseGestellsystem

    Public Class LANNELIA
        Inherits PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable

#Region "Xml-Serialisierung"

        ''' <summary>
        ''' Consumes this object's element without storing anything. An empty element is read in one
        ''' step. Otherwise the start tag is read, then each child element is skipped until the
        ''' matching end tag. Any exception ends the method quietly and can leave the reader partway
        ''' through the element.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
            Try
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                Dim sElementName As String = reader.LocalName
                reader.ReadStartElement(sElementName)

                ' The loop ends only at an end tag whose name matches the outer element.
                ' ReadElementString throws on a child that contains further elements, which lands
                ' in the Catch below.
                Do While Not (reader.LocalName = sElementName And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        Dim sName As String = reader.LocalName
                        If reader.IsEmptyElement Then
                            reader.Read()
                        Else
                            reader.ReadElementString()
                        End If
                    ElseIf Not reader.Read() Then
                        ' The reader reached the end of input before the closing tag, so
                        ' ReadEndElement is skipped.
                        Return
                    End If
                Loop
                reader.ReadEndElement()
            Catch ex As Exception
                Exit Sub
            End Try
        End Sub

        ''' <summary>
        ''' Writes no content, so ReadXml sees this element as empty or childless when it is read
        ''' back.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        End Sub

#End Region

#Region "constructors"

#Region "Statische Eigenschaft"
        ''' <summary>
        ''' Tells the caller which user control type edits this mounting system.
        ''' </summary>
        Public Overrides ReadOnly Property TypeGestellsystemGUI As System.Type
            Get
                Return GetType(UserGestellsystemLANNELIA)
            End Get
        End Property
#End Region

        Public Sub New()
            ' Uses the name of the enum member LANNELIA as the manufacturer string.
            Me.New(PVscout.Gestellsystem.Hersteller.LANNELIA.ToString())
        End Sub

        Public Sub New(ByVal p_GestellsystemHersteller As String)
            MyBase.New(p_GestellsystemHersteller)
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            ' Delegates to the shared overload below, with this instance as the first argument.
            Return Equals(Me, obj)
        End Function

        ''' <summary>
        ''' Instances are equal when their mounting systems are equal. Two objects of the same type
        ''' other than LANNELIA count as equal.
        ''' </summary>
        Public Overloads Shared Function Equals(objA As Object, objB As Object) As Boolean

            If objA Is objB Then
                Return True
            End If
            If objA Is Nothing OrElse objB Is Nothing Then
                Return False
            End If
            If objA.GetType IsNot objB.GetType Then
                Return False
            End If
            If TypeOf objA Is LANNELIA Then
                Dim A As LANNELIA = DirectCast(objA, LANNELIA)
                Dim B As LANNELIA = DirectCast(objB, LANNELIA)

                ' Reads IGestellsystem directly rather than IGestellSys, so comparing does not
                ' store a default system. Object.Equals returns True when both are Nothing and
                ' False when only one is.
                Return System.Object.Equals(A.IGestellsystem, B.IGestellsystem)
            End If

            Return True

        End Function

        ''' <summary>
        ''' The hash is a constant, so equal instances always share a hash code. All instances fall
        ''' into the same bucket in hash-based collections.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 4711
        End Function


#End Region

#Region "get/set ..."

        ''' <summary>
        ''' Reading this property has a side effect: with no system set, it stores a default
        ''' single-layer system. It throws InvalidCastException if the stored system, for example
        ''' one set through the interface overload, is not a BasisGestellLANNELIA.
        ''' </summary>
        ReadOnly Property IGestellSys As PVscout.Gestellsystem.LANNELIA.BasisGestellLANNELIA
            Get
                If IGestellsystem Is Nothing Then
                    m_IGestellsystem = New PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem
                End If
                Return DirectCast(IGestellsystem, PVscout.Gestellsystem.LANNELIA.BasisGestellLANNELIA)
            End Get
        End Property

        Public ReadOnly Property Dachhaken() As Global.LANNELIA.Artikel.Haken
            Get
                ' Goes through IGestellSys, so reading the hook on an instance with no system
                ' first stores the default single-layer system.
                Return DirectCast(IGestellSys, PVscout.Gestellsystem.LANNELIA.BasisGestellLANNELIA).Befestigungsmittel
            End Get
        End Property

        Public ReadOnly Property Holzschraube() As Global.LANNELIA.Artikel.Schraube
            Get
                Return DirectCast(IGestellSys, PVscout.Gestellsystem.LANNELIA.BasisGestellLANNELIA).Holzschraube
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Erzeugt eine neue Instanz eines I Gestellsystems
        ''' </summary>
        ''' <param name="p_Art">Art des Klemmsystems per Enum Gestellsystem</param>
        ''' <param name="p_modul">das zu montierende Modul</param>
        ''' <param name="p_Winddruck_kN_m2">Winddruck für die Gestellberechnung</param>
        ''' <param name="p_SchneelastAmBoden_kN_m2">Schneelast am Boden in kN pro m2</param>
        ''' <param name="p_Neigung_Grad">Neugung des Daches in Grad</param>
        Public Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul,
                                         ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal,
                                         ByVal p_Neigung_Grad As Decimal, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion,
                                         ByVal p_TrapezAktiv As Boolean, ByVal p_Befestigungsmittel As Global.LANNELIA.Artikel.Haken,
                                         ByVal p_holzSchraube As Global.LANNELIA.Artikel.Schraube)

            Dim neuesIGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing
            Dim p_Schiene As Global.LANNELIA.Typ.Schienentyp

            ' The short rail type is the default. It is swapped for the long rail only when the
            ' given hook equals the hook looked up under the key "----".
            p_Schiene = ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("LANNELIA_Microrailsystem_M_Kurzx")
            If p_Befestigungsmittel = ModDatenbankLANNELIA.getDatabaseHakenLANNELIA("----") Then
                p_Schiene = ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("LANNELIA_Microrailsystem_M_Lang")
            End If

            ' A Nothing type is treated like the single-layer case. That system gets the rail
            ' chosen above, aluminium clamps, the roof construction and the trapezoid flag.
            If p_Art Is Nothing OrElse p_Art = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem Then
                neuesIGestellsystem = New PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, p_Schiene, p_Dachkonstruktion, False, Global.LANNELIA.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_TrapezAktiv)
            ElseIf p_Art = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem Then
                ' The two-layer system always takes the long rail as its second rail, and its
                ' first rail is the one chosen above. Roof construction and the trapezoid flag are
                ' not passed to it.
                Dim p_Schiene2 As Global.LANNELIA.Typ.Schienentyp
                p_Schiene2 = ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp("LANNELIA_Microrailsystem_M_Lang")
                neuesIGestellsystem = New PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, p_Neigung_Grad, False, p_Schiene, p_Schiene2, Global.LANNELIA.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube)
            End If
            ' For any other p_Art this stores Nothing, so the next read of IGestellSys replaces it
            ' with the default single-layer system.
            m_IGestellsystem = neuesIGestellsystem
        End Sub

        ''' <summary>
        ''' Any IGestellsystem is accepted here, but IGestellSys and the properties built on it cast
        ''' to BasisGestellLANNELIA.
        ''' </summary>
        Public Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
            ' Stored as given, with no type check; any cast to BasisGestellLANNELIA happens later,
            ' on read.
            Dim neuesIGestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
            m_IGestellsystem = neuesIGestellsystem

        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone

            Return Nothing
        End Function

        ''' <summary>
        ''' The drawing is looked up by p_DachID as a Hashtable key. The key must be a boxed
        ''' Integer, because a Long key of the same value does not match. A missing table, a missing
        ''' key or a Nothing value returns r_bill unchanged, which can be Nothing. A value that is
        ''' not a Dachzeichnung throws InvalidCastException.
        ''' </summary>
        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            Dim Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung

            If r_DachDaten IsNot Nothing Then
                If r_DachDaten.ContainsKey(p_DachID) Then
                    Dachzeichnung = DirectCast(r_DachDaten.Item(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
                Else
                    Return r_bill
                End If
            Else
                Return r_bill
            End If

            If Not Dachzeichnung Is Nothing Then
                ' The private overload takes r_bill ByVal. A bill it creates is only returned and
                ' is not written back to the caller's ByRef variable, so callers must use the
                ' return value.
                Return berechneStueckliste(Dachzeichnung, p_FeldID, r_bill)
            Else
                Return r_bill
            End If

        End Function

        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            Return Nothing

        End Function

        ''' <summary>
        ''' Searches the list in order and uses the first drawing whose ID equals p_DachID. A
        ''' Nothing element reached before a match throws when its ID is read. With no match, r_bill
        ''' is returned unchanged.
        ''' </summary>
        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            Dim Dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

            If r_DachDaten Is Nothing Then
                Return r_bill
            End If

            For Each elementDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                If elementDachzeichnung.ID = p_DachID Then
                    Dachzeichnung = elementDachzeichnung
                    Exit For
                End If
            Next

            If Not Dachzeichnung Is Nothing Then
                Return berechneStueckliste(Dachzeichnung, p_FeldID, r_bill)
            Else
                Return r_bill
            End If
        End Function
        ''' <summary>
        ''' Creates a new bill when none is passed, then adds one entry per item listed by the
        ''' drawing's mounting system. The result is always a bill, even when nothing is added.
        ''' </summary>
        Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung,
                                                         ByVal p_FeldID As Integer, ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            Dim Modul As Galnelio.Artikel.PVModul
            Dim ItemListe As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem)


            If r_bill Is Nothing Then
                r_bill = New Galnelio.Stueckliste.BillOfMaterials
            End If
            Modul = Nothing

            ' TypeOf is False for Nothing, so a drawing without a module returns the bill
            ' unchanged.
            If TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
                Modul = r_DatenDachzeichnung.PVModul
            Else
                ' kein Modul keine Stückliste
                Return r_bill
            End If

            ' The guard checks this instance's stored system, but the items come from the
            ' drawing's own Gestellsystem. That system must be set and must implement
            ' IGestellsystem.
            If Not m_IGestellsystem Is Nothing Then
                ItemListe = (DirectCast(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem)).getStueckliste(r_DatenDachzeichnung)
                For Each item As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem In ItemListe
                    ' Each listed item must be a BillOfMaterialsItem; any other implementation
                    ' throws InvalidCastException.
                    r_bill.addItem(DirectCast(item, Galnelio.Stueckliste.BillOfMaterialsItem))
                Next
            End If

            Return r_bill

        End Function

        Public Overrides Sub berechneUndSetzeStatik()
        End Sub

#Region "überschriebene abstarkte Eigenschaften und Methoden"

        Public Overrides ReadOnly Property GestellsystemName() As String
            Get
                Return "LANNELIA"

            End Get
        End Property

        Public Overrides Function getAbstandPVModuleHorizontal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
        End Function

        Public Overrides Function getAbstandPVModuleVertikal_mm(p_istHochkant As Boolean, p_PVModul As Galnelio.Artikel.PVModul) As Single
        End Function

        Public Overrides Function getErrorTextKeyNeigung() As String
        End Function

        Public Overrides Function getIllu() As System.Drawing.Bitmap
        End Function

        Public Overrides Function getMaxDachNeigung_Grad() As Integer
        End Function

        Public Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(p_gesamtRafter As Integer, p_SchrittWeiteDurchSpannweite As Integer, p_index As Integer, p_anzHakenProRafter As Integer, p_anzRest As Integer, p_zuvielRafter As Integer, p_restNoetigeRafter As Integer) As Integer
        End Function

        Public Overrides Function getMinDachNeigung_Grad(Optional p_schwelle As Integer = 0) As Integer
        End Function

        Public Overrides Function istAufstaenderung() As Boolean
        End Function

        Public Overrides Function istBefestiungAufDachEindeckung() As Boolean
        End Function

        Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean
        End Function

        Public Overrides Function istEinlagig() As Boolean
            ' Reads IGestellSys, so on an instance with no system this stores the default
            ' single-layer system and returns True. A stored system that is not a
            ' BasisGestellLANNELIA throws InvalidCastException before the type test.
            If TypeOf IGestellSys Is PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Function istEinlege() As Boolean
            Return False
        End Function

        Public Overrides Function istHochkantMontageZulaessig() As Boolean
        End Function

        Public Overrides Function istIndach() As Boolean
            Return False
        End Function

        Public Overrides Function istQuerMontageZulaessig() As Boolean
        End Function

        Public Overrides Function istZweilagig() As Boolean
            ' With no system set, IGestellSys first stores the single-layer default, so this
            ' returns False. It returns True only for a stored two-layer clamp system.
            If TypeOf IGestellSys Is PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem Then
                Return True
            End If
            Return False
        End Function

        Public Overrides Sub vereinheitlicheDachhackenVerteilung(p_roofElement As Galnelio.Dachzeichnung.RoofElemente)
        End Sub

#End Region

    End Class

End Namespace
