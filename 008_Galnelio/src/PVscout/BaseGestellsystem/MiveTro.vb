' Wraps one concrete MiveTro rack system and exposes its settings to the roof drawing, the GUI and
' the bill of materials. The wrapped system is held in the inherited field m_IGestellsystem. init
' turns GUI values into arguments for erzeugeIGestellsystem, which builds one of four concrete
' systems chosen by p_Art and stores it. Most read-only properties then type-test the wrapped
' object, read the matching field, and fall back to a fixed default for the other system types.
' The public berechneStueckliste overloads find a roof drawing by ID and hand it to a private
' overload that fills the bill from that drawing's own rack system.
Namespace PVscout.BaseGestellsystem

    Public Class MiveTro
        Inherits PVscout.Dachzeichnung.BaseGestellsystem
        Implements ICloneable

        ''' <summary>
        ''' Reads past this element and all of its direct children without storing anything, so no
        ''' rack setting is restored from XML. Each child element is consumed as a simple text
        ''' element and discarded. Any exception is swallowed, which leaves the reader wherever it
        ''' stopped.
        ''' </summary>
        Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)

            Try
                ' An empty element such as <x/> has no end tag, so it is consumed in one step and
                ' the loop is skipped.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                Dim startElement As String = reader.LocalName
                reader.ReadStartElement(startElement)

                ' The loop ends only at an end tag whose local name matches the opening element.
                While Not (reader.LocalName = startElement And reader.NodeType = Xml.XmlNodeType.EndElement)

                    If reader.NodeType = Xml.XmlNodeType.Element Then

                        If reader.IsEmptyElement Then
                            reader.Read()
                        Else
                            reader.ReadElementString()
                        End If

                    Else

                        ' Read returns False at the end of the stream, so returning here stops the
                        ' loop from spinning on a truncated document.
                        If Not reader.Read() Then
                            Return
                        End If

                    End If

                End While

                reader.ReadEndElement()
            Catch ex As Exception
            End Try
        End Sub

        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

        End Sub

        ''' <summary>
        ''' Tells the GUI which control type edits this rack system.
        ''' </summary>
        Public Overrides ReadOnly Property TypeGestellsystemGUI() As Type
            Get
                Return GetType(UserGestellsystemMiveTro)
            End Get
        End Property

        ''' <summary>
        ''' The default manufacturer is the enum member's name, produced by ToString.
        ''' </summary>
        Public Sub New()
            Me.New(PVscout.Gestellsystem.Hersteller.MiveTro.ToString())
        End Sub

        Public Sub New(p_GestellsystemHersteller As String)
            MyBase.New(p_GestellsystemHersteller)
        End Sub


        Public Overrides Function Equals(obj As Object) As Boolean
            Return MiveTro.Equals(Me, obj)
        End Function

        ''' <summary>
        ''' Two MiveTro objects are equal when their wrapped systems are equal. Reference equality
        ''' and a type check come first, so a null or a different type never reaches the casts.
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

            ' Types already match at this point, so this branch is reached only when both
            ' arguments are the same non-MiveTro type; plain object equality applies then.
            If Not TypeOf objA Is MiveTro Then
                Return Object.Equals(objA, objB)
            End If

            Dim oSys1 As MiveTro = CType(objA, MiveTro)
            Dim oSys2 As MiveTro = CType(objB, MiveTro)
            ' The comparison is delegated to the wrapped type's own Equals. Two wrappers whose
            ' wrapped system is Nothing on both sides compare as equal.
            Return Object.Equals(oSys1.IGestellsystem, oSys2.IGestellsystem)

        End Function

        ''' <summary>
        ''' Every instance returns the same constant. This keeps hashing consistent with Equals,
        ''' because equal objects always share a hash, but it puts all instances into one bucket of
        ''' a hash collection.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 4711
        End Function


        ''' <summary>
        ''' Das kapselnde Gestellsystem
        ''' </summary>
        Public ReadOnly Property IGestellSys() As Gestellsystem.MiveTro.BasisGestellMiveTro
            Get
                ' If no system is set yet, a default single-layer clamp system is assigned to
                ' m_IGestellsystem. As a result, reading Dachhaken, GestellsystemBelegung,
                ' BautenSchutz or any ist* check can create that default as a side effect. The
                ' properties that read IGestellsystem directly, such as Modultraeger, do not
                ' create it.
                If Me.IGestellsystem Is Nothing Then

                    m_IGestellsystem = New Gestellsystem.MiveTro.EinlagigesKlemmsystem

                End If


                Return CType(IGestellsystem, Gestellsystem.MiveTro.BasisGestellMiveTro)
            End Get
        End Property


        Public ReadOnly Property Dachhaken() As Global.MiveTro.Artikel.Haken
            Get
                Return Me.IGestellSys.Befestigungsmittel
            End Get
        End Property


        Public ReadOnly Property Holzschraube() As Global.MiveTro.Artikel.Schraube
            Get
                Return Me.IGestellSys.Holzschraube
            End Get
        End Property

        Public ReadOnly Property HolzschraubeAktiv() As Boolean
            Get
                Return Me.IGestellSys.HolzschraubeAktiv
            End Get
        End Property

        Public ReadOnly Property GestellsystemBelegung() As Galnelio.Typ.GestellBelegung

            Get
                ' The assignment to the property name becomes the result when no Case returns.
                ' Only 2 and 3 map to other values, so a jedeXteDk of 1, 4 or 0 all give JEDEDK.
                GestellsystemBelegung = Galnelio.Typ.GestellBelegung.JEDEDK

                Select Case Me.IGestellSys.jedeXteDk
                    Case 2
                        Return Galnelio.Typ.GestellBelegung.JEDE_ZWEITE_DK

                    Case 3
                        Return Galnelio.Typ.GestellBelegung.JEDE_DRITTE_DK

                End Select
            End Get
        End Property

        Public ReadOnly Property Modultraeger() As Global.MiveTro.Typ.Schienentyp
            Get

                ' The result stays Nothing for the raised-mount types, which have no carrier rail.
                Modultraeger = Nothing

                ' A single-layer system has just one rail type, so that rail type serves as the
                ' module carrier.
                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.EinlagigesKlemmsystem Then
                    Return CType(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.EinlagigesKlemmsystem).Schienentyp, Global.MiveTro.Typ.Schienentyp)

                End If

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.ZweilagigesKlemmsystem Then
                    Return CType(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.ZweilagigesKlemmsystem).ModulTraegerschienentyp, Global.MiveTro.Typ.Schienentyp)
                End If

            End Get
        End Property

        Public ReadOnly Property Grundtraeger() As Global.MiveTro.Typ.Schienentyp
            Get
                ' Only the two-layer system has a separate base carrier rail; every other type
                ' gets Nothing.
                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.ZweilagigesKlemmsystem Then
                    Return CType(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.ZweilagigesKlemmsystem).GrundTraegerschienentyp, Global.MiveTro.Typ.Schienentyp)
                End If

                Return Nothing
            End Get
        End Property


        Public ReadOnly Property Modulklemmen() As Global.MiveTro.Typ.Klemmsystem
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Aufstaenderungswinkel() As Integer

            Get

                ' Non-raised systems report a fixed 15. If the stored degree value is fractional,
                ' CInt rounds half to even, so 12.5 gives 12 and 13.5 gives 14.
                Aufstaenderungswinkel = 15

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.Aufstaenderung Then
                    Return CInt(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.Aufstaenderung).Aufstaenderungswinkel_Grad)
                End If

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.AufstaenderungOstWest Then
                    Return CInt(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.AufstaenderungOstWest).Aufstaenderungswinkel_Grad)
                End If

            End Get
        End Property

        Public ReadOnly Property Sonneneinfallswinkel() As Integer

            Get

                ' Systems without a raised mount report 0 for the sun incidence angle.
                Sonneneinfallswinkel = 0

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.Aufstaenderung Then
                    Return CType(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.Aufstaenderung).Sonneneinfallswinkwel_Grad, Integer)
                End If

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.AufstaenderungOstWest Then
                    Return CType(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.AufstaenderungOstWest).Sonneneinfallswinkwel_Grad, Integer)
                End If
            End Get
        End Property

        Public ReadOnly Property Seitenblech() As Boolean
            Get

                ' Only the plain Aufstaenderung carries a side-plate flag, so the east-west
                ' variant and the clamp systems all report False.
                Seitenblech = False

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.Aufstaenderung Then
                    Return CType(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.Aufstaenderung).SeitenblechVerwenden, Boolean)
                End If
            End Get
        End Property

        Public ReadOnly Property BautenSchutz() As Global.MiveTro.Typ.Bautenschutz

            Get
                ' When no building protection is set, a new default object is returned on each
                ' call. Changes made to that object are not stored in the wrapped system.
                If CType(Me.IGestellSys, Gestellsystem.MiveTro.BasisGestellMiveTro).Bautenschutz Is Nothing Then
                    Return New Global.MiveTro.Typ.Bautenschutz
                End If

                Return CType(CType(Me.IGestellSys, Gestellsystem.MiveTro.BasisGestellMiveTro).Bautenschutz, Global.MiveTro.Typ.Bautenschutz)

            End Get
        End Property

        Public ReadOnly Property BreiteRevisionsgang_mm() As Double
            Get
                ' The service aisle width exists only on the east-west mount; every other type
                ' reports 0.0.
                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.AufstaenderungOstWest Then
                    Return CType(DirectCast(Me.IGestellsystem, Gestellsystem.MiveTro.AufstaenderungOstWest).BreiteRevisionsgang_mm, Double)
                End If

                Return 0.0
            End Get
        End Property


        ''' <summary>
        ''' Builds the concrete system for p_Art and replaces the wrapped one. Each constructor
        ''' takes only its own subset of the arguments. The raised mounts ignore the rail types,
        ''' p_TrapezAktiv and p_Dachkonstruktion, and the east-west mount also ignores
        ''' p_seitenblech. Both clamp systems are always built with an ALUMINIUM clamp type.
        ''' </summary>
        Public Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem, p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Neigung_Grad As Decimal, p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_TrapezAktiv As Boolean, ByVal p_Befestigungsmittel As Global.MiveTro.Artikel.Haken, ByVal p_holzSchraube As Global.MiveTro.Artikel.Schraube, ByVal p_holzSchraubeAktiv As Boolean,
            ByVal p_ModultraegerSchiene As Global.MiveTro.Typ.Schienentyp, ByVal p_GrundtraegerSchiene As Global.MiveTro.Typ.Schienentyp, ByVal p_eloxiert As Boolean, ByVal p_jedeXteDk As Integer,
            ByVal p_Sonneneinfallswinkel As Integer, ByVal p_Aufstaenderungswinkel As Integer, ByVal p_seitenblech As Boolean,
            p_BautenSchutz As Global.MiveTro.Typ.Bautenschutz, ByVal p_BreiteRevisionsgang_mm As Double)

            Dim dummy As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing

            ' A missing p_Art defaults to the single-layer clamp system.
            If p_Art Is Nothing OrElse p_Art = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem Then

                dummy = New Gestellsystem.MiveTro.EinlagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2,
                                                          p_Neigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_eloxiert, Global.MiveTro.Typ.Klemmsystem.ALUMINIUM,
                                                          p_holzSchraube, p_holzSchraubeAktiv, p_TrapezAktiv, p_jedeXteDk)

            ElseIf p_Art = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem Then

                dummy = New Gestellsystem.MiveTro.ZweilagigesKlemmsystem(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2,
                p_Neigung_Grad, p_eloxiert, p_ModultraegerSchiene, p_GrundtraegerSchiene, Global.MiveTro.Typ.Klemmsystem.ALUMINIUM, p_holzSchraube, p_holzSchraubeAktiv,
                p_TrapezAktiv, p_jedeXteDk)

            ElseIf p_Art = Global.MiveTro.Typ.Gestellsystem.AUFSTAENDERUNG Then

                dummy = New Gestellsystem.MiveTro.Aufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2,
                p_Neigung_Grad, p_eloxiert, p_holzSchraube, p_holzSchraubeAktiv, p_jedeXteDk, p_Aufstaenderungswinkel,
                p_Sonneneinfallswinkel, p_seitenblech, p_BautenSchutz)


            ElseIf p_Art = Global.MiveTro.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST Then

                dummy = New Gestellsystem.MiveTro.AufstaenderungOstWest(p_Befestigungsmittel, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2,
                p_Neigung_Grad, p_eloxiert, p_holzSchraube, p_holzSchraubeAktiv, p_jedeXteDk, p_Aufstaenderungswinkel,
                p_Sonneneinfallswinkel, p_BautenSchutz, p_BreiteRevisionsgang_mm)

            End If


            ' If p_Art matched none of the four branches, dummy is still Nothing here, so the
            ' previously wrapped system is cleared.
            Me.m_IGestellsystem = dummy

        End Sub

        Public Sub erzeugeIGestellsystem(p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
            ' The given system is stored as is, with no copy made. Passing Nothing clears it, and
            ' the next read of IGestellSys then creates the default single-layer system.
            Dim dummy As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys

            Me.m_IGestellsystem = dummy

        End Sub


        ''' <summary>Nummer des Gestellsystems in der Auswahlliste der Oberfläche (ab 1).</summary>
        Public Property GestellsystemNummer As Integer

        ''' <summary>
        ''' Legt das Gestell mit den Werten der Oberfläche an (UserGestellsystemMiveTro.erstelleGestellsystemVonGUI):
        ''' die Neigung kommt aus derselben Dachzeichnung, Trapezblech aus der Dacheindeckung, die Belegung ist jede x-te
        ''' Dachkonstruktion, die Ausrichtung der Sonneneinfallswinkel, die Aufständerung die Breite des Revisionsgangs (Ost-West).
        ''' </summary>
        Public Sub init(ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_m2 As Decimal, ByVal p_Skalierungsfaktor As Decimal,
            ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion,
            ByVal p_Befestigungsmittel As Global.MiveTro.Artikel.Haken, ByVal p_holzSchraube As Global.MiveTro.Artikel.Schraube, ByVal p_SonderbefestigungUndZiegelEntfernen As Boolean,
            ByVal p_ModultraegerSchiene As Global.MiveTro.Typ.Schienentyp, ByVal p_GrundtraegerSchiene As Global.MiveTro.Typ.Schienentyp, ByVal p_eloxiert As Boolean,
            ByVal p_Belegung As Integer, ByVal p_Ausrichtung As Integer, ByVal p_Anstellwinkel As Integer,
            ByVal p_IstBautenschutzAusParameterEinfuegen As Boolean, ByVal p_BautenSchutz As Global.MiveTro.Typ.Bautenschutz, ByVal p_Aufstaenderung As Double)
            ' Building protection is passed on only when the flag is set; otherwise the raised
            ' mount receives Nothing, and BautenSchutz later answers with a fresh default.
            Dim bautenschutz As Global.MiveTro.Typ.Bautenschutz = Nothing
            If p_IstBautenschutzAusParameterEinfuegen Then bautenschutz = p_BautenSchutz
            ' The roof pitch comes from the DatenDachzeichnung singleton rather than from a
            ' parameter. p_SonderbefestigungUndZiegelEntfernen fills the holzSchraubeAktiv slot.
            ' The side plate is always passed as False, and p_Anstellwinkel becomes the
            ' raised-mount angle.
            Me.erzeugeIGestellsystem(p_Art, p_modul, p_Winddruck_kN_m2, p_SchneelastAmBoden_kN_m2, CDec(PVscout.Dachzeichnung.DatenDachzeichnung.getInstanz().Dachneigung), p_Dachkonstruktion,
                                     p_Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, p_Befestigungsmittel, p_holzSchraube, p_SonderbefestigungUndZiegelEntfernen,
                                     p_ModultraegerSchiene, p_GrundtraegerSchiene, p_eloxiert, p_Belegung, p_Ausrichtung, p_Anstellwinkel, False, bautenschutz, p_Aufstaenderung)
        End Sub

        Public Function Clone() As Object Implements System.ICloneable.Clone

            Return Nothing

        End Function


        ''' <summary>
        ''' Erstellt die Stueckliste des aktuellen Dachs DACHDATEN.desen Gestellsystems.
        ''' </summary>
        ''' <param name="r_DachDaten">Aktuelle Dachdaten.</param>
        ''' <param name="p_DachID">ID des Daches.</param>
        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Hashtable, p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            ' A missing table or unknown roof ID returns the incoming bill unchanged, which may be
            ' Nothing. Keys are compared as boxed Integer, so a roof stored under a Long key with
            ' the same number is not found.
            If r_DachDaten Is Nothing Then
                Return r_bill
            End If

            If Not r_DachDaten.ContainsKey(p_DachID) Then
                Return r_bill
            End If

            ' DirectCast throws InvalidCastException if the table entry is not a Dachzeichnung.
            Dim dachZeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(r_DachDaten.Item(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)

            If dachZeichnung IsNot Nothing Then
                ' The private overload takes the bill by value. When r_bill was Nothing, only the
                ' returned object carries the new bill; the caller's ByRef variable stays Nothing.
                Return DirectCast(Me.berechneStueckliste(dachZeichnung, p_FeldID, r_bill), Galnelio.Stueckliste.BillOfMaterials)
            End If
            Return r_bill

        End Function

        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            Return Nothing
        End Function
        Public Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), p_DachID As Integer, p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
            Dim dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing

            If r_DachDaten Is Nothing Then
                Return r_bill
            End If

            ' Linear search in list order. With duplicate IDs, the first matching drawing wins.
            For Each dachzeichnungItem As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                If dachzeichnungItem.ID = p_DachID Then
                    dachzeichnung = dachzeichnungItem
                    Exit For
                End If
            Next

            If dachzeichnung Is Nothing Then
                Return r_bill
            End If

            Return DirectCast(Me.berechneStueckliste(dachzeichnung, p_FeldID, r_bill), Galnelio.Stueckliste.BillOfMaterials)
        End Function
        ''' <summary>
        ''' Erstellt die Stueckliste des aktuellen Dachs DACHDATEN.desen Gestellsystems.
        ''' </summary>
        ''' <param name="r_DatenDachzeichnung">Aktuelle Dachdaten.</param>
        ''' <param name="p_FeldID">ID des Feldes.</param>
        Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_FeldID As Integer, ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

            ' A fresh bill is created when none is supplied, so this overload never returns
            ' Nothing.
            If r_bill Is Nothing Then
                r_bill = New Galnelio.Stueckliste.BillOfMaterials
            End If

            Dim pvModul As Galnelio.Artikel.PVModul = Nothing

            ' TypeOf is False for Nothing, so a drawing without a PV module returns the bill
            ' unchanged.
            If Not TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
                Return r_bill
            End If

            pvModul = CType(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)


            ' The wrapped system only gates this step. The items themselves come from the rack
            ' system stored on the drawing, on the next line.
            If Me.m_IGestellsystem Is Nothing Then
                Return r_bill
            End If

            ' DirectCast throws if the drawing's Gestellsystem does not implement IGestellsystem.
            Dim gestellsystemStueckListe As List(Of Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem) = DirectCast(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)

            For Each bomItem As Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem In gestellsystemStueckListe
                ' Each item must be a concrete BillOfMaterialsItem; any other implementation of
                ' the interface throws InvalidCastException here.
                r_bill.addItem(DirectCast(bomItem, Galnelio.Stueckliste.BillOfMaterialsItem))
            Next

            Return r_bill

        End Function

        Public Overrides Sub berechneUndSetzeStatik()
        End Sub

        Public Overrides ReadOnly Property GestellsystemName() As String

            Get

                ' With no wrapped system, only the bare name key is returned, and no default
                ' system is created here.
                If Me.IGestellsystem Is Nothing Then
                    Return "GESTELLSYSTEM_NAME"
                End If

                GestellsystemName = "GESTELLSYSTEM_NAME"

                ' Both raised-mount types share the same language key, so they display the same
                ' suffix.
                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.Aufstaenderung Then
                    Return GestellsystemName & " | " & Galnelio.Sprache.Sprache.getText("SPRACHE_KEY_1")
                End If

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.AufstaenderungOstWest Then
                    Return GestellsystemName & " | " & Galnelio.Sprache.Sprache.getText("SPRACHE_KEY_1")
                End If

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.EinlagigesKlemmsystem Then
                    Return GestellsystemName & " | " & Galnelio.Sprache.Sprache.getText("SPRACHE_KEY_2")
                End If

                If TypeOf Me.IGestellsystem Is Gestellsystem.MiveTro.ZweilagigesKlemmsystem Then
                    Return GestellsystemName & " | " & Galnelio.Sprache.Sprache.getText("SPRACHE_KEY_3")
                End If

                Return GestellsystemName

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

            ' Going through IGestellSys means a fresh instance first receives the default
            ' single-layer system, so this returns False. Only the plain Aufstaenderung counts
            ' here; the east-west mount has its own check below.
            If TypeOf Me.IGestellSys Is Gestellsystem.MiveTro.Aufstaenderung Then
                Return True
            End If

            Return False

        End Function
        Public Function istAufstaenderungOstWest() As Boolean

            If TypeOf Me.IGestellSys Is Gestellsystem.MiveTro.AufstaenderungOstWest Then
                Return True
            End If

            Return False

        End Function

        Public Overrides Function istBefestiungAufDachEindeckung() As Boolean

            ' True only when the current hook equals one of the two hooks fetched from
            ' ModDatenbankMiveTro under these article codes. Reading Dachhaken may create the
            ' default system first.
            If Me.Dachhaken = ModDatenbankMiveTro.getDatabaseHakenMiveTro("IHAT.GP185") OrElse Me.Dachhaken = ModDatenbankMiveTro.getDatabaseHakenMiveTro("IHAT.GP135") Then
                Return True
            End If

            Return False

        End Function
        Public Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean

        End Function
        Public Overrides Function istEinlagig() As Boolean

            ' Because of the lazy default in IGestellSys, a newly constructed MiveTro with no
            ' system set answers True here.
            If TypeOf Me.IGestellSys Is Gestellsystem.MiveTro.EinlagigesKlemmsystem Then
                Return True
            End If

            Return False

        End Function
        Public Overrides Function istEinlege() As Boolean
            ' Neither of these roof-integration modes applies to any of the four MiveTro systems,
            ' so both checks return False.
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

            ' True only for the two-layer clamp system, which has separate base and module carrier
            ' rails.
            If TypeOf Me.IGestellSys Is Gestellsystem.MiveTro.ZweilagigesKlemmsystem Then
                Return True
            End If

            Return False


        End Function
        Public Overrides Sub vereinheitlicheDachhackenVerteilung(p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

            'Nicht benoetigt. Wird nicht unterstuetzt.

        End Sub

    End Class

End Namespace
