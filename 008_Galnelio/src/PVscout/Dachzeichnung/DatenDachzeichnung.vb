' Reads a roof drawing from XML and then rebuilds the objects that are not stored directly in it.
' ReadXml walks the child elements of its own element and hands each one to LeseElemente; any
' element that LeseElemente does not take is skipped. After the end tag it builds the rack system
' from the roof type and the system type that was read, along with the stored base system and
' module. It then sets the default system parameters and links the PV modules to their generator
' units. Each unit then gets a final NachEinlesenAufrufen call.
Imports PVscout.Gestellsystem.Calnovia
Imports PVscout.Gestellsystem
Imports PVscout.BaseGestellsystem

Imports Galnelio.Dachzeichnung.Data
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports PVscout.Dachzeichnung.Data
Imports Calnovia

Namespace PVscout.Dachzeichnung

    Partial Public Class DatenDachzeichnung
        Inherits Galnelio.Dachzeichnung.Data.Dachzeichnung
        Implements IXmlSerializable

#Region "Konstanten"
        Protected Const c_XML_ELEMENT_GSYS As String = "GSys"
        Protected Const c_XML_ELEMENT_Velterexobjekt As String = "Velterexobjekt"
        Protected Const c_XML_ELEMENT_MATERIALART As String = "Materialart"
        Protected Const c_XML_ELEMENT_ABMESSUNGSTATIKMODULFELD As String = "AbmessungStatikModulfeld_m"

#End Region


#Region "Variablendeklaration"

        Private m_SonnenEinfallwinkel_grad As Integer
        Private m_DachAbmessung_c_mm As Decimal
        Private m_DachAbmessung_d_mm As Decimal
        Private m_DachAbmessung_e_mm As Decimal
        ''' <summary>
        ''' The type of this base decides how the rack system is built below: a Calnovia base builds
        ''' it itself, and a LANDANEX base is handed the system built here.
        ''' </summary>
        Private m_BaseGestellsystem As Global.PVscout.Dachzeichnung.BaseGestellsystem
        Private m_Blechdicke_mm As Decimal
        Private m_Stahlqualitaet As String
        Private m_ModulfeldInfoAluGrid As List(Of Galnelio.Dachzeichnung.Data.Modulfield)
        Private m_Materialart As Galnelio.Typ.Materialart
        Private m_AbmessungenStatikModulfelder_m As List(Of PointF)
        Private m_PosVertikalePfeile As List(Of Galnelio.Dachzeichnung.Data.Item)
        Private m_PosHorizontalePfeile As List(Of Galnelio.Dachzeichnung.Data.Item)
        Private m_BlitzschutzVorhanden As Boolean
        Private m_UessTyp2 As Boolean
        Private m_FirstRafterInCM As Decimal
        Private m_RafterAbstandInCM As Decimal
        Private m_FirstRoofbeamInCM As Decimal
        Private m_PfettenAbstandInCM As Decimal


#End Region


#Region "Lesen von Daten aus Schnittstelle"

        Public Overrides Function GetSchema() As XmlSchema
            ' Returning Nothing follows the usual IXmlSerializable convention; no schema is
            ' offered.
            Return Nothing
        End Function


        Public Sub ReadXml(ByVal p_reader As XmlReader) Implements IXmlSerializable.ReadXml
            '-------------------------------------------------------------------------------------------------
            Dim LANDANEX_DACHZEICHNUNG_NODE As String
            '-------------------------------------------------------------------------------------------------

            If p_reader.IsEmptyElement Then
                ' An empty element is consumed and the method returns at once, so no rack system
                ' is built and no modules are linked.
                p_reader.Read()
                Return
            End If

            ' The name is stored so the loop ends on the matching end tag, whatever element name
            ' the caller used.
            LANDANEX_DACHZEICHNUNG_NODE = p_reader.Name

            p_reader.ReadStartElement(LANDANEX_DACHZEICHNUNG_NODE)

            Try

                ' The loop ends only on an end element with the stored name; nested end tags with
                ' other names fall through to the Read branch.
                While (p_reader.Name <> LANDANEX_DACHZEICHNUNG_NODE Or p_reader.NodeType <> XmlNodeType.EndElement)

                    If p_reader.NodeType = XmlNodeType.Element Then

                        ' LeseElemente returns False for elements it does not handle; such
                        ' elements are then passed over.
                        If Me.LeseElemente(p_reader) = False Then
                            If p_reader.IsEmptyElement Then
                                p_reader.Read()
                            Else
                                ' Skip moves past the whole subtree, including any nested
                                ' children, to the next sibling.
                                p_reader.Skip()
                            End If
                        End If
                    Else

                        ' Read returns False at the end of the input; the method then returns
                        ' without reading the end tag or building the system.
                        If p_reader.Read() = False Then
                            Return
                        End If

                    End If

                End While

                ' Consuming the end tag leaves the reader positioned after this element for the
                ' caller.
                p_reader.ReadEndElement()


                ' A new PVModul is the fallback when no module was read; otherwise the system
                ' receives the result of Clone rather than Me.PVModul itself.
                Dim dummyModul As New Galnelio.Artikel.PVModul

                If Me.PVModul IsNot Nothing Then

                    dummyModul = CType(CType(Me.PVModul, Galnelio.Artikel.PVModul).Clone(), Galnelio.Artikel.PVModul)

                End If


                ' GestellTypeEinlesen is compared with strings returned by a lookup call. If it
                ' matches neither, no new system is created here and Me.Gestellsystem stays as
                ' read.
                If GestellTypeEinlesen = Rh3Atikg8ghadGatgkjjz.VNgQ3d_agGVU7XSw9ls.PE8c8_RAMO_BAM(10428) Then
                    If Me.Dachart = Dachart.FLACHDACH Then

                        ' On a flat roof this system type gets a fresh Aufstaenderung built from
                        ' new hook, screw and support articles and the stored spacing and offset
                        ' percentage.
                        Me.Gestellsystem = New PVscout.Gestellsystem.Calnovia.Aufstaenderung(New Calnovia.Artikel.Haken(), dummyModul, 0, 0, CType(Me.GestellsystemAbstand, Decimal), False, False, False, False, False, False, False, False, False, New Calnovia.Artikel.Schraube(), New Calnovia.Artikel.Stuetze(), Nothing, Nothing, Me.VersatzbrettProzent, 0, 6, 0)


                    ElseIf TypeOf m_BaseGestellsystem Is PVscout.BaseGestellsystem.Calnovia Then

                        ' This holds the layer variant that is passed to the base's factory
                        ' method.
                        Dim GestelltypCalnovia As Galnelio.Typ.Gestellsystem

                        ' Without a base of this type the pitched roof gets no new system here,
                        ' and the later steps, including the module links, still run.
                        If CType(m_BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).Gestelltyp = Rh3Atikg8ghadGatgkjjz.VNgQ3d_agGVU7XSw9ls.PE8c8_RAMO_BAM(10478) Then

                            ' If the base's Gestelltyp equals the looked-up string, the two-layer
                            ' clamp system is used; any other value gives the single-layer one.
                            GestelltypCalnovia = Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem

                        Else

                            GestelltypCalnovia = Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem

                        End If

                        ''Gestellsystem erzeugen
                        CType(m_BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).erzeugeIGestellsystem(GestelltypCalnovia, dummyModul, 0, 0, Me.GestellsystemAbstand, False, Dachkonstruktion, BasisfuesschieneLaenge_mm, ModulklemmenBreite_mm, Nothing)

                        'IGestellsystem setzen
                        Me.Gestellsystem = m_BaseGestellsystem.IGestellsystem

                    End If

                ElseIf GestellTypeEinlesen = Rh3Atikg8ghadGatgkjjz.VNgQ3d_agGVU7XSw9ls.PE8c8_RAMO_BAM(10496) Then
                    ' The second system type has only two cases: a flat roof gets the raised
                    ' variant, and any other roof gets the single-layer one.
                    If Me.Dachart = Dachart.FLACHDACH Then

                        Me.Gestellsystem = New PVscout.Gestellsystem.AufstaenderungMelvaTo(dummyModul, Me.VersatzbrettProzent, 0, Me.GestellsystemAbstand)

                    Else

                        Me.Gestellsystem = New PVscout.Gestellsystem.EinlagigMelvaTo(dummyModul)

                    End If

                End If

                ' The value is cleared once the system has been built from it.
                GestellTypeEinlesen = ""

                ' LANDANEX writes no system of its own (LANDANEX.WriteXml): it takes the roof's system as read.
                If TypeOf m_BaseGestellsystem Is PVscout.BaseGestellsystem.LANDANEX Then CType(m_BaseGestellsystem, PVscout.BaseGestellsystem.LANDANEX).erzeugeIGestellsystem(Me.Gestellsystem)


                ' Without a module there is nothing to derive parameters from, so the system keeps
                ' its current settings.
                If Me.PVModul IsNot Nothing Then
                    '--> Hier werden die Standard-Systemparameter eingestellt
                    If TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.Calnovia.BasisGestellsystem Then
                        'Versatzbrett -> Wenn Versatzbrett Sicherheitsparameter abfangen!
                        If CType(Me.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Versatzbrett Is Nothing OrElse CType(Me.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Versatzbrett.PVModul Is Nothing Then
                            ' The defaults are applied only when there is no offset board or the
                            ' board has no module. An offset board that already carries a module
                            ' keeps its own parameters.
                            CType(Me.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).Systemparameter(CType(Me.PVModul, Galnelio.Artikel.PVModul))
                        End If

                    ElseIf TypeOf (Me.Gestellsystem) Is PVscout.Gestellsystem.BasisGestellsystem Then
                        'Versatzbrett -> Wenn Versatzbrett Sicherheitsparameter abfangen!
                        If CType(Me.Gestellsystem, PVscout.Gestellsystem.BasisGestellsystem).Versatzbrett Is Nothing OrElse CType(Me.Gestellsystem, PVscout.Gestellsystem.BasisGestellsystem).Versatzbrett.PVModul Is Nothing Then
                            CType(Me.Gestellsystem, PVscout.Gestellsystem.BasisGestellsystem).Systemparameter(CType(Me.PVModul, Galnelio.Artikel.PVModul))
                        End If

                    End If

                End If

                ' Modules are matched to units by ID. A module whose unit ID matches no unit stays
                ' unlinked, and every unit is checked against every module.
                For Each pvGenerator In Me.ListePvGeneratorEinheiten
                    For Each tmpModul In Me.ListePVModule

                        If tmpModul.ID_PvGeneratorEinheit = pvGenerator.ID Then

                            ' The back reference is set on every match. If two units share an ID,
                            ' the module ends up pointing at the later one.
                            tmpModul.PvGeneratorEinheit = pvGenerator
                            Dim modulExistiert As Boolean = False

                            ' This ID check keeps a module that the unit already holds from being
                            ' added a second time when the same data is read again.
                            For Each PVModule As Galnelio.Dachzeichnung.Data.PVModul In pvGenerator.PV_Module
                                If PVModule.ID = tmpModul.ID Then
                                    modulExistiert = True
                                    Exit For
                                End If
                            Next

                            If Not modulExistiert Then
                                pvGenerator.PV_Module.Add(tmpModul)
                            End If

                        End If

                    Next

                Next

                '-----------------------------------------------------------------------------------

                For Each item As Galnelio.Dachzeichnung.Data.IGeneratoreinheit In Me.ListePvGeneratorEinheiten
                    'Nachdem alle PVGeneratoreinheiten eingelesen sind kann man z.B. alle Objekte die lesbar sind sichtbar machen oder die Linienverbindungen einlesen
                    item.NachEinlesenAufrufen(Me.ListePVModule)
                Next

            Catch ex As Exception
            End Try
        End Sub
#End Region


    End Class
End Namespace
