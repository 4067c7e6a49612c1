' Rebuilds a roof drawing from XML one child element at a time. ReadXmlSelect receives a reader on
' an element's start tag, picks a branch by the element's name (often several spellings per
' field), fills the matching field, property or list, and consumes the whole element. It returns
' True when it handled the element, and False for an unknown name or when input ends inside a
' list. Interchangeable parts such as the rack system, PV module, generator units and roof objects
' are built from a type name in an attribute through ErzeugeInstanz. The generator list has an
' order rule: it links its units to the modules already read.
Imports System.Xml
Imports System.Reflection
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.DachZeichnung.Typ
Imports Galnelio.DachZeichnung.Modulliste
Imports Galnelio.DachZeichnung.BedarfsListe

Namespace Data

    Partial Public Class Dachzeichnung
        Implements System.Xml.Serialization.IXmlSerializable

        ''' <summary>
        ''' Reads the single element the reader is positioned on. Each recognised branch consumes
        ''' that element from start tag through end tag, so the reader is left on whatever follows.
        ''' That is why every list branch ends with ReadEndElement and why ignored elements use Skip
        ''' rather than Read. Returns True for a handled element. Returns False for an unrecognised
        ''' name, leaving the reader on it, or when the reader runs out of input before a list's
        ''' closing tag.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As Xml.XmlReader) As Boolean

            ' Each local below serves one branch only. The *_EndEKT and similar string locals keep
            ' the list element's own name, so that branch's loop can recognise its matching end
            ' tag.
            Dim l_typeHakenSystem As System.Type
            Dim l_Sparrendach As Boolean
            Dim l_endEkt As String
            Dim l_currentCornerRoofPoint As RoofPoint
            Dim l_Flachdach_EndEKT As String
            Dim l_nextCornerRoofPoint As RoofPoint
            Dim l_PvModulTypeName As String
            Dim l_typeNextPvModule As System.Type
            Dim l_NextModuleGroupPVGenEKT As String
            Dim l_newPVModule As PVModul
            Dim l_newSolarGeneratorSystem As String
            Dim l_typeNextGeneratorEinheit As System.Type
            Dim l_newSolarGenerator As IGeneratoreinheit
            Dim l_GeneratorTypeName As String
            Dim l_newPVModule2 As PVModul
            Dim l_SolarGenEinheit As IGeneratoreinheit
            Dim l_NextModulfeld_EndEKT As String
            Dim l_newModulfield As Modulfield
            Dim l_newZusammengefasstesModulFeld_EndEKT As String
            Dim l_newZusammengefasstesModulFeld As ZusammengefasstesModulfeld
            Dim l_NextRoofconstruction_EndEKT As String
            Dim l_NewRoofconstruction As Dachkonstruktion
            Dim l_NextRail_EndEKT As String
            Dim l_NewRail As Rail
            Dim l_NextDachobjekt_EndEKT As String
            Dim l_newItem As Item
            Dim l_ItemTypeName As String
            Dim l_typeItem As System.Type
            Dim l_NextShadow_EKT As String
            Dim l_newShadow As Shadow
            Dim l_NextRafterPoint_EndEKT As String
            Dim l_newRafterPoint As RafterPoint
            Dim l_NextAnschlussDosePVModul_EndEKT As String
            Dim l_newAnschlussDosePVModul As AnschlussDosePVModul
            Dim l_NextCable_EndEKT As String
            Dim l_newKabel As Kabel
            Dim l_NextQuerlattung_EndEKT As String
            Dim l_next_dachkonstruktion As Dachkonstruktion
            Dim l_NextBuegel_EndEKT As String
            Dim l_newBuegel As Buegel
            Dim l_NextVerblechung_EndEKT As String
            Dim l_verblech As Verblechung
            Dim l_NextDachabmessung_EndEKT As String
            Dim l_item As Item
            Dim l_NextErrorTextKey_EndEKT As String
            Dim l_ErrorTextKey As String

            ' Names are compared exactly and case-sensitively, which is why one field often has a
            ' case for each spelling, such as "Dachart" and "DachArt". When two aliases of one
            ' field both appear in a file, the element read last decides the stored value.
            Select Case p_reader.Name
                Case "ZeichnungID", "ID"
                    ' Both "ZeichnungID" and "ID" write the same m_ID, so whichever of the two
                    ' comes later in the file is kept.
                    m_ID = Helper.Tool.CastHelper.CastToInt32(p_reader.ReadElementContentAsString(), 0)
                Case "Name"
                    ' An empty <Name/> is stepped over with a single Read and stores nothing, so
                    ' m_Name keeps whatever value it had before this call.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        m_Name = p_reader.ReadElementContentAsString()
                    End If
                Case "StatikUngueltig_DurchAenderungNeigungOderAusrichtung"
                    ' These four flags and StatikNeuBerechnenNotwendig are read independently.
                    ' Each element only overwrites its own field, and a flag absent from the file
                    ' keeps its current value.
                    m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString(), False)
                Case "DachMussNeugezeichnetWerden"
                    m_DachMussNeugezeichnetWerden = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString(), False)
                Case "StatikUngueltig_WegenStandortAenderung"
                    m_StatikUngueltig_WegenStandortAenderung = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString(), False)
                Case "StatikUngueltig_GeneratorDatenAenderung"
                    m_StatikUngueltig_GeneratorDatenAenderung = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString(), False)
                Case "StatikNeuBerechnenNotwendig"
                    m_StatikNeuBerechnenNotwendig = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString(), False)
                Case "Breitengrad"
                    m_Breitengrad = Helper.Tool.CastHelper.CastToSingle(p_reader.ReadElementContentAsString(), 0.0F)
                Case "Languedo"
                    ' Languedo is assigned through its property rather than a backing field, so
                    ' any logic in its setter runs while reading. The same holds for the
                    ' DachBreite_m, DachHoehe_m, DachLaenge_m, Firsthoehe_m, Traufhoehe_m and
                    ' Gebaeudehoehe_m assignments below.
                    Languedo = Helper.Tool.CastHelper.CastToInt32(p_reader.ReadElementContentAsString(), 0)
                Case "Dachneigung_Grad", "Dachneigung", "DachNeigung_grad"
                    ' Pitch and orientation are stored as whole degrees in Int32 fields, under
                    ' three accepted element names each.
                    m_DachNeigung_grad = Helper.Tool.CastHelper.CastToInt32(p_reader.ReadElementContentAsString(), 0)
                Case "Ausrichtung_Grad", "Ausrichtung", "Ausrichtung_grad"
                    m_Ausrichtung_grad = Helper.Tool.CastHelper.CastToInt32(p_reader.ReadElementContentAsString(), 0)
                Case "ModulBildGroeße_mm"
                    ' Skip discards the element together with any content. The branch still
                    ' reports True, so the element counts as handled even though nothing is
                    ' stored.
                    p_reader.Skip()
                Case "DachBreite"
                    ' Nine element names feed only three properties. For example,
                    ' <DachBreite>5</DachBreite> followed later by
                    ' <DachBreite_Zeichnung_m>6</DachBreite_Zeichnung_m> ends with DachBreite_m =
                    ' 6, because all three width names write the same property.
                    DachBreite_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachHoehe"
                    DachHoehe_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachLaenge"
                    DachLaenge_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachBreite_m"
                    DachBreite_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachHoehe_m"
                    DachHoehe_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachLaenge_m"
                    DachLaenge_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachBreite_Zeichnung_m"
                    DachBreite_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachHoehe_Zeichnung_m"
                    DachHoehe_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "DachLaenge_Zeichnung_m"
                    DachLaenge_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "Firsthoehe_m"
                    Firsthoehe_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "Traufhoehe_m"
                    Traufhoehe_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "Gebaeudehoehe_m"
                    Gebaeudehoehe_m = Helper.Tool.CastHelper.CastToDecimal(p_reader.ReadElementContentAsString(), 0D)
                Case "Dachart", "DachArt"
                    ' A fresh Dachart replaces any earlier instance, and its own ReadXml then
                    ' consumes the element. Dacheindeckung, Dehnungsfuge, Wartungsgang,
                    ' DachKonstruktion and Bedarfsliste below follow the same replace-then-read
                    ' pattern.
                    m_Dachart = New Galnelio.Typ.Dachart
                    m_Dachart.ReadXml(p_reader)
                Case "Gestellsystem"
                    ' Type.GetType returns Nothing for a name it cannot resolve. Such an element,
                    ' like one without a name, is skipped whole, and any previous m_Gestellsystem
                    ' is kept.
                    l_typeHakenSystem = Nothing
                    If Not String.IsNullOrEmpty(p_reader.GetAttribute("Type")) Then l_typeHakenSystem = System.Type.GetType(p_reader.GetAttribute("Type"))
                    If l_typeHakenSystem Is Nothing Then
                        p_reader.Skip()
                    Else
                        ' ErzeugeInstanz throws InvalidCastException when the resolved type does
                        ' not implement IGestellsystem. So a resolvable but unrelated type name
                        ' stops the read with an exception, while an unresolvable one is only
                        ' skipped.
                        m_Gestellsystem = ErzeugeInstanz(Of IGestellsystem)(l_typeHakenSystem)
                        m_Gestellsystem.ReadXml(p_reader)
                    End If
                Case "Dacheindeckung"
                    m_dacheindeckung = New Galnelio.Typ.Dacheindeckung
                    m_dacheindeckung.ReadXml(p_reader)
                Case "Sparrendach"
                    ' The flag itself is not stored. It is mapped onto Dachkonstruktionsart: true
                    ' while that property is Nothing or UNBEKANNT gives SPARRENDACH, and every
                    ' other combination gives PFETTENDACH.
                    l_Sparrendach = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString())
                    If l_Sparrendach AndAlso (Dachkonstruktionsart Is Nothing OrElse Dachkonstruktionsart.Equals(Galnelio.Typ.Dachkonstruktion.UNBEKANNT)) Then
                        Dachkonstruktionsart = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                    Else
                        Dachkonstruktionsart = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                    End If
                Case "Dehnungsfuge", "ListeDehnungsfuge"
                    m_Dehnungsfuge = New Dehnungsfuge
                    m_Dehnungsfuge.ReadXml(p_reader)
                Case "Wartungsgang"
                    m_Wartungsgang = New Wartungsgang
                    m_Wartungsgang.ReadXml(p_reader)

                Case "ListeDachEckpunkte", "listeDachEckpunkte", "ListeEckpunkte"
                    ' An empty element such as <ListeDachEckpunkte/> produces no EndElement node,
                    ' so the loop below would never meet its stop condition. Read steps over it
                    ' instead, and the existing list, possibly Nothing, is kept rather than
                    ' replaced by an empty one.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        ' The name actually used in the file is remembered, because any of the
                        ' three spellings may open the list. The loop must then stop at the
                        ' closing tag with that same spelling.
                        l_endEkt = p_reader.Name
                        p_reader.ReadStartElement(l_endEkt)
                        ' A non-empty list element always starts a new list, so corner points from
                        ' an earlier list element in the same file are discarded.
                        m_listeDachEckpunkte = New Generic.List(Of RoofPoint)

                        ' Element nodes are dispatched by name; every other node (whitespace,
                        ' comments, stray text) is passed over with Read. Each child's ReadXml
                        ' must consume its whole element, so the next pass begins on the following
                        ' sibling.
                        While Not (p_reader.Name = l_endEkt And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    ' Three child names are accepted as corner points. Each child
                                    ' gets its own RoofPoint, appended in document order.
                                    Case "DachEckpunkt", "RoofPoint", "Item"
                                        l_currentCornerRoofPoint = New RoofPoint
                                        l_currentCornerRoofPoint.ReadXml(p_reader)
                                        m_listeDachEckpunkte.Add(l_currentCornerRoofPoint)
                                    Case Else
                                        ' Unrecognised children are read as text and discarded.
                                        ' ReadElementContentAsString throws XmlException for a
                                        ' child that contains elements of its own, so only
                                        ' text-only unknown children are tolerated here.
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                ' Input ended before the closing tag. The method gives up with
                                ' False, and the points read so far remain in the new list.
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        ' Consumes the list's closing tag, leaving the reader after the whole list
                        ' element as the other branches do.
                        p_reader.ReadEndElement()
                    End If

                ' Same loop as the corner list above, but filling the separate
                ' m_listeDachEckpunkteOhneAusrichtungFuerFlachdach. Neither list is derived from
                ' the other while reading.
                Case "listeDachEckpunkteOhneAusrichtungFuerFlachdach", "ListeEckpunkteOhneAusrichtungFuerFlachdach"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_Flachdach_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_Flachdach_EndEKT)
                        m_listeDachEckpunkteOhneAusrichtungFuerFlachdach = New Generic.List(Of RoofPoint)

                        While Not (p_reader.Name = l_Flachdach_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "DachEckpunkt", "RoofPoint", "Item"
                                        l_nextCornerRoofPoint = New RoofPoint
                                        l_nextCornerRoofPoint.ReadXml(p_reader)
                                        m_listeDachEckpunkteOhneAusrichtungFuerFlachdach.Add(l_nextCornerRoofPoint)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "RandLinks_m"
                    ' CDbl parses with the current culture, so the decimal separator written in
                    ' the file must match it. Empty or non-numeric text throws
                    ' InvalidCastException instead of falling back to a default.
                    m_RandLinks_m = CDbl(p_reader.ReadElementContentAsString())
                Case "RandOben_m"
                    m_RandOben_m = CDbl(p_reader.ReadElementContentAsString())
                Case "RandRechts_m"
                    m_RandRechts_m = CDbl(p_reader.ReadElementContentAsString())
                Case "RandUnten_m"
                    m_RandUnten_m = CDbl(p_reader.ReadElementContentAsString())
                Case "ModulAusrichtungHochkant"
                    m_ModulAusrichtungHochkant = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString())
                Case "ModulBild"
                    m_ModulBild = Helper.Tool.ImageHelper.StringToImage(p_reader.ReadElementContentAsString())
                Case "PVModul"
                    ' The type comes from the "Type" attribute. When the attribute is missing or
                    ' empty, the fixed default name below is used instead of skipping.
                    l_PvModulTypeName = p_reader.GetAttribute("Type")
                    If String.IsNullOrEmpty(l_PvModulTypeName) Then
                        l_PvModulTypeName = "Galnelio.Dachzeichnung.Typ.PVModul"
                    End If
                    ' Type.GetType with a name that is not assembly-qualified only searches the
                    ' calling assembly and the core library. If the name cannot be resolved, the
                    ' element is skipped and the previous m_PVModul stays in place.
                    l_typeNextPvModule = System.Type.GetType(l_PvModulTypeName)
                    If l_typeNextPvModule Is Nothing Then
                        p_reader.Skip()
                    Else
                        ' The resolved type must implement IPVModul, otherwise ErzeugeInstanz
                        ' throws. The instance then reads the element itself.
                        m_PVModul = ErzeugeInstanz(Of IPVModul)(l_typeNextPvModule)
                        m_PVModul.ReadXml(p_reader)
                    End If
                Case "GestellsystemName"
                    p_reader.Skip()
                Case "HochsickenAnzeigen"
                    m_HochsickenAnzeigen = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString())
                Case "Dachparallel"
                    m_Dachparallel = Helper.Tool.CastHelper.CastToBoolean(p_reader.ReadElementContentAsString())
                Case "DachKonstruktion"
                    m_DachKonstruktion = New Galnelio.Typ.Dachkonstruktion
                    m_DachKonstruktion.ReadXml(p_reader)

                Case "ListePVModule", "listePVModule"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextModuleGroupPVGenEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextModuleGroupPVGenEKT)
                        ' Unlike the single PVModul element above, every entry here is created as
                        ' the concrete PVModul class, and any Type attribute on the children is
                        ' not consulted.
                        m_listePVModule = New Generic.List(Of PVModul)

                        While Not (p_reader.Name = l_NextModuleGroupPVGenEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "PVModul", "PVModule", "Item"
                                        l_newPVModule = New PVModul
                                        l_newPVModule.ReadXml(p_reader)
                                        m_listePVModule.Add(l_newPVModule)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "ListePvGeneratoreinheiten", "ListePvGeneratorEinheiten"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_newSolarGeneratorSystem = p_reader.Name
                        p_reader.ReadStartElement(l_newSolarGeneratorSystem)
                        ' Entries are stored as the IGeneratoreinheit interface, and each child's
                        ' "Type" attribute chooses the class.
                        m_ListePvGeneratorEinheiten = New Generic.List(Of IGeneratoreinheit)

                        While Not (p_reader.Name = l_newSolarGeneratorSystem And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    ' Only children named "Generatoren" become units, one unit per
                                    ' child element.
                                    Case "Generatoren"
                                        l_newSolarGenerator = Nothing
                                        l_GeneratorTypeName = p_reader.GetAttribute("Type")
                                        l_typeNextGeneratorEinheit = Nothing
                                        If Not String.IsNullOrEmpty(l_GeneratorTypeName) Then
                                            l_typeNextGeneratorEinheit = System.Type.GetType(l_GeneratorTypeName)
                                        End If
                                        If l_typeNextGeneratorEinheit Is Nothing Then
                                            ' A unit without a resolvable Type is skipped whole
                                            ' and not added, so later modules pointing to its ID
                                            ' find no match. Unknown children in this list are
                                            ' also passed over with Skip, so they may contain
                                            ' nested elements.
                                            p_reader.Skip()
                                        Else
                                            l_newSolarGenerator = ErzeugeInstanz(Of IGeneratoreinheit)(l_typeNextGeneratorEinheit)
                                            l_newSolarGenerator.ReadXml(p_reader)
                                            m_ListePvGeneratorEinheiten.Add(l_newSolarGenerator)
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                    ' Links modules to generator units by matching the unit ID. The module
                    ' list must already be read, so ListePVModule has to come before this element
                    ' in the file. Each match is linked both ways: the module gets the unit, and
                    ' the unit's PV_Module collection gets the module. A module whose ID matches
                    ' no unit keeps its previous Generatoreinheit.
                    For Each l_SolarGenEinheitUni As IGeneratoreinheit In ListePvGeneratorEinheiten
                        ' Example: modules with ID_PvGeneratorEinheit 7, 7 and 9, and units with
                        ' ID 7 and 9. Unit 7 gets both of the first two modules in PV_Module, and
                        ' unit 9 gets the third. A module with ID 4 stays unlinked.
                        For Each l_newPVModule2 In m_listePVModule
                            If l_newPVModule2.ID_PvGeneratorEinheit = l_SolarGenEinheitUni.ID Then
                                l_newPVModule2.PvGeneratorEinheit = l_SolarGenEinheitUni
                                l_SolarGenEinheitUni.PV_Module.Add(l_newPVModule2)
                            End If
                        Next
                    Next

                    ' NachEinlesenAufrufen runs only after the linking loops above have finished
                    ' for every unit. Each unit therefore sees its PV_Module filled, and it
                    ' receives the full module list rather than only its own modules.
                    For Each l_SolarGenEinheit In ListePvGeneratorEinheiten
                        l_SolarGenEinheit.NachEinlesenAufrufen(m_listePVModule)
                    Next

                Case "ListeModulfelder", "listeModulfelder"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextModulfeld_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextModulfeld_EndEKT)
                        ' Children named "Modulfeld", "Modulfield" or "Item" each become a
                        ' Modulfield, appended in document order.
                        m_listeModulfelder = New Generic.List(Of Modulfield)

                        While Not (p_reader.Name = l_NextModulfeld_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Modulfeld", "Modulfield", "Item"
                                        l_newModulfield = New Modulfield
                                        l_newModulfield.ReadXml(p_reader)
                                        m_listeModulfelder.Add(l_newModulfield)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "ListeZusammengefassteModulfelder"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_newZusammengefasstesModulFeld_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_newZusammengefasstesModulFeld_EndEKT)
                        ' Each child named "ZMF" or "Item" is read as a
                        ' ZusammengefasstesModulfeld. As with the other lists, a non-empty element
                        ' replaces the previous list.
                        m_ListeZusammengefassteModulfelder = New Generic.List(Of ZusammengefasstesModulfeld)

                        While Not (p_reader.Name = l_newZusammengefasstesModulFeld_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "ZMF", "Item"
                                        l_newZusammengefasstesModulFeld = New ZusammengefasstesModulfeld
                                        l_newZusammengefasstesModulFeld.ReadXml(p_reader)
                                        m_ListeZusammengefassteModulfelder.Add(l_newZusammengefasstesModulFeld)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                ' These elements are accepted but discarded completely, including any child
                ' content, and the method still returns True for them.
                Case "Namespace"
                    p_reader.Skip()
                Case "Matrix_Masstab"
                    p_reader.Skip()
                Case "Bildname"
                    p_reader.Skip()

                ' Both element names fill the same m_listeDachkonstruktion. If both occur in one
                ' file, the later list replaces the earlier one.
                Case "ListeDacharten", "ListeDachkonstruktion"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextRoofconstruction_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextRoofconstruction_EndEKT)
                        m_listeDachkonstruktion = New Generic.List(Of Dachkonstruktion)

                        While Not (p_reader.Name = l_NextRoofconstruction_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Dachkonstruktion", "Item"
                                        l_NewRoofconstruction = New Dachkonstruktion
                                        l_NewRoofconstruction.ReadXml(p_reader)
                                        m_listeDachkonstruktion.Add(l_NewRoofconstruction)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                ' Rails may appear as "Schiene", "Rail" or "Item" children, and each becomes a
                ' Rail appended in order.
                Case "listeSchienen", "ListeSchienen"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextRail_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextRail_EndEKT)
                        m_listeSchienen = New Generic.List(Of Rail)

                        While Not (p_reader.Name = l_NextRail_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Schiene", "Rail", "Item"
                                        l_NewRail = New Rail
                                        l_NewRail.ReadXml(p_reader)
                                        m_listeSchienen.Add(l_NewRail)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                ' Four spellings open the roof-object list. Each entry's class is chosen from its
                ' attributes rather than from the element name.
                Case "Dachobjekte", "listeDachobjekte", "ListeDachobjekte", "Listedachobjekte"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextDachobjekt_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextDachobjekt_EndEKT)
                        m_listeDachobjekte = New Generic.List(Of Dachobjekt)

                        While Not (p_reader.Name = l_NextDachobjekt_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Item", "Dachobjekt", "DachObjekt"
                                        l_newItem = New Item
                                        ' The "Typ" attribute is checked first, and "Type" is used
                                        ' only when "Typ" is missing or empty.
                                        l_ItemTypeName = p_reader.GetAttribute("Typ")
                                        If String.IsNullOrEmpty(l_ItemTypeName) Then
                                            l_ItemTypeName = p_reader.GetAttribute("Type")
                                        End If
                                        If String.IsNullOrEmpty(l_ItemTypeName) Then
                                            p_reader.Read()
                                        Else
                                            l_typeItem = System.Type.GetType(l_ItemTypeName)
                                            If l_typeItem Is Nothing Then
                                                p_reader.Read()
                                            Else
                                                ' ErzeugeInstanz(Of Item) requires the named type to
                                                ' be Item or to derive from it. A type name that
                                                ' resolves to anything else throws
                                                ' InvalidCastException.
                                                l_newItem = ErzeugeInstanz(Of Item)(l_typeItem)
                                                l_newItem.ReadXml(p_reader)
                                            End If
                                        End If
                                        m_listeDachobjekte.Add(DirectCast(CObj(l_newItem), Dachobjekt))
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "listeSchatten", "ListeSchatten"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextShadow_EKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextShadow_EKT)
                        ' Each "Schatten" or "Item" child becomes a Shadow in a fresh
                        ' m_listeSchatten.
                        m_listeSchatten = New Generic.List(Of Shadow)

                        While Not (p_reader.Name = l_NextShadow_EKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Schatten", "Item"
                                        l_newShadow = New Shadow
                                        l_newShadow.ReadXml(p_reader)
                                        m_listeSchatten.Add(l_newShadow)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                ' Discarded like the other skipped elements; its contents never reach any field.
                Case "Serialize"
                    p_reader.Skip()

                Case "listeDachhaken", "ListeDachhaken"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextRafterPoint_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextRafterPoint_EndEKT)
                        ' The hook list is typed as RafterPoint, and its children are accepted
                        ' under "RafterPoint" or "Item".
                        m_listeDachhaken = New Generic.List(Of RafterPoint)

                        While Not (p_reader.Name = l_NextRafterPoint_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "RafterPoint", "Item"
                                        l_newRafterPoint = New RafterPoint
                                        l_newRafterPoint.ReadXml(p_reader)
                                        m_listeDachhaken.Add(l_newRafterPoint)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "listeAnschlussDosenPVModul", "ListeAnschlussDosenPVModul", "ListeAnschlussDosenPVModule"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextAnschlussDosePVModul_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextAnschlussDosePVModul_EndEKT)
                        ' Three spellings are accepted for the junction-box list. Each
                        ' "AnschlussDosePVModul" or "Item" child is read into its own
                        ' AnschlussDosePVModul.
                        m_listeAnschlussDosenPVModul = New Generic.List(Of AnschlussDosePVModul)

                        While Not (p_reader.Name = l_NextAnschlussDosePVModul_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "AnschlussDosePVModul", "Item"
                                        l_newAnschlussDosePVModul = New AnschlussDosePVModul
                                        l_newAnschlussDosePVModul.ReadXml(p_reader)
                                        m_listeAnschlussDosenPVModul.Add(l_newAnschlussDosePVModul)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "listeKabelZwischenAnschlussDosenPVModul", "ListeKabelZwischenAnschlussDosenPVModul", "ListeKabelZwischenAnschlussDosenPVModule"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextCable_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextCable_EndEKT)
                        ' The cables are read independently of the junction-box list above.
                        ' Nothing in this branch connects a Kabel to any AnschlussDosePVModul.
                        m_listeKabelZwischenAnschlussDosenPVModul = New Generic.List(Of Kabel)

                        While Not (p_reader.Name = l_NextCable_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Kabel", "Item"
                                        l_newKabel = New Kabel
                                        l_newKabel.ReadXml(p_reader)
                                        m_listeKabelZwischenAnschlussDosenPVModul.Add(l_newKabel)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "Querlattung", "ListeQuerlattung"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextQuerlattung_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextQuerlattung_EndEKT)
                        ' Cross battens are stored as Dachkonstruktion objects in m_Querlattung,
                        ' which is separate from m_listeDachkonstruktion. Their children are named
                        ' "Konstruktion" or "Item".
                        m_Querlattung = New Generic.List(Of Dachkonstruktion)

                        While Not (p_reader.Name = l_NextQuerlattung_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Konstruktion", "Item"
                                        l_next_dachkonstruktion = New Dachkonstruktion
                                        l_next_dachkonstruktion.ReadXml(p_reader)
                                        m_Querlattung.Add(l_next_dachkonstruktion)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "listeBuegel", "ListeGroesseBuegel"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextBuegel_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextBuegel_EndEKT)
                        ' Both "listeBuegel" and "ListeGroesseBuegel" fill m_Buegel with one
                        ' Buegel per "Buegel" or "Item" child.
                        m_Buegel = New Generic.List(Of Buegel)

                        While Not (p_reader.Name = l_NextBuegel_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Buegel", "Item"
                                        l_newBuegel = New Buegel
                                        l_newBuegel.ReadXml(p_reader)
                                        m_Buegel.Add(l_newBuegel)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "listeVerblechungen", "ListeVerblechungen"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextVerblechung_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextVerblechung_EndEKT)
                        ' Each "Verblechung" or "Item" child becomes a Verblechung in a fresh
                        ' m_Verblechungen.
                        m_Verblechungen = New Generic.List(Of Verblechung)

                        While Not (p_reader.Name = l_NextVerblechung_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Verblechung", "Item"
                                        l_verblech = New Verblechung
                                        l_verblech.ReadXml(p_reader)
                                        m_Verblechungen.Add(l_verblech)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "ListeDachabmessungen"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextDachabmessung_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextDachabmessung_EndEKT)
                        ' Roof dimensions are read as plain Item objects, and only children named
                        ' "Item" are accepted. No Type attribute is consulted here, unlike the
                        ' roof-object list.
                        m_ListeDachabmessungen = New Generic.List(Of Item)

                        While Not (p_reader.Name = l_NextDachabmessung_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Item"
                                        l_item = New Item
                                        l_item.ReadXml(p_reader)
                                        m_ListeDachabmessungen.Add(l_item)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "ListOfErrorTextKeys", "ListeFehlerTextKeys", "ListeFehlermeldungenIDs"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        l_NextErrorTextKey_EndEKT = p_reader.Name
                        p_reader.ReadStartElement(l_NextErrorTextKey_EndEKT)

                        While Not (p_reader.Name = l_NextErrorTextKey_EndEKT And p_reader.NodeType = XmlNodeType.EndElement)
                            If p_reader.NodeType = XmlNodeType.Element Then
                                Select Case p_reader.Name
                                    Case "Key", "Item"
                                        l_ErrorTextKey = p_reader.ReadElementContentAsString()
                                        ' The list is created lazily on the first key, so it stays
                                        ' Nothing when the file contains no key at all.
                                        If ListOfErrorTextKeys Is Nothing Then
                                            ListOfErrorTextKeys = New Generic.List(Of String)
                                        End If
                                        ListOfErrorTextKeys.Add(l_ErrorTextKey)
                                    Case Else
                                        p_reader.ReadElementContentAsString()
                                End Select
                            Else
                                If Not p_reader.Read() Then Return False
                            End If
                        End While

                        p_reader.ReadEndElement()
                    End If

                Case "Bedarfsliste"
                    m_Bedarfsliste = New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
                    m_Bedarfsliste.ReadXml(p_reader)
                Case "DruckDatenDachNotizen"
                    ' Stored as raw text. An empty element yields String.Empty, because
                    ' ReadElementContentAsString returns an empty string for an element without
                    ' content.
                    m_DruckDatenDachNotizen = p_reader.ReadElementContentAsString()
                Case "AbstandErsteDachkonstruktion_cm"
                    ' CDec, like the CSng conversions below, parses with the current culture and
                    ' throws InvalidCastException on empty or non-numeric text.
                    m_AbstandErsteDachkonstruktion_cm = CDec(p_reader.ReadElementContentAsString())
                Case "BreiteDachkonstruktion_cm"
                    m_BreiteDachkonstruktion_cm = CDec(p_reader.ReadElementContentAsString())
                Case "AbstandDachkonstruktion_cm"
                    m_AbstandDachkonstruktion_cm = CDec(p_reader.ReadElementContentAsString())
                Case "AbstandErsteHochSicke_cm"
                    m_AbstandErsteHochSicke_cm = CDec(p_reader.ReadElementContentAsString())
                Case "BreiteHochSicken_cm"
                    m_BreiteHochSicken_cm = CDec(p_reader.ReadElementContentAsString())
                Case "AbstandHochSicken_cm"
                    m_AbstandHochSicken_cm = CDec(p_reader.ReadElementContentAsString())
                Case "LaengeKabelAmModul_cm"
                    ' The cable length is held as Double, while the four tile and start-point
                    ' values below are Single.
                    m_LaengeKabelAmModul_cm = CDbl(p_reader.ReadElementContentAsString())
                Case "SichtbareBreiteZiegel_cm"
                    m_SichtbareBreiteZiegel_cm = CSng(p_reader.ReadElementContentAsString())
                Case "SichtbareLaengeZiegel_cm"
                    m_SichtbareLaengeZiegel_cm = CSng(p_reader.ReadElementContentAsString())
                Case "AbstandHorizontalStartpunkt_cm"
                    m_AbstandHorizontalStartpunkt_cm = CSng(p_reader.ReadElementContentAsString())
                Case "AbstandVertikalStartpunkt_cm"
                    m_AbstandVertikalStartpunkt_cm = CSng(p_reader.ReadElementContentAsString())
                Case "StartPositionZiegelRaster"
                    ' Enum.Parse is case-sensitive and accepts either a member name or a numeric
                    ' string. An unknown name throws ArgumentException, while a number outside the
                    ' defined members is accepted unchanged.
                    m_StartPositionZiegelRaster = CType([Enum].Parse(GetType(Galnelio.Dachzeichnung.Typ.StartPosition), p_reader.ReadElementContentAsString()), Galnelio.Dachzeichnung.Typ.StartPosition)

                Case Else
                    ' Unknown element: nothing is consumed and the reader stays on its start tag,
                    ' so the caller must advance past it itself.
                    Return False

            End Select

            ' Reached by every recognised branch once its element has been consumed.
            Return True

        End Function

        ''' <summary>
        ''' Creates an instance of p_type typed as T. It first checks that p_type is assignable to
        ''' T, so a mismatch is reported as InvalidCastException carrying the type's full name
        ''' rather than failing at the cast below. InvokeMember with CreateInstance and no arguments
        ''' runs the public parameterless constructor, and a type without one throws
        ''' MissingMethodException. Each caller in this file checks p_type for Nothing before
        ''' calling.
        ''' </summary>
        Private Shared Function ErzeugeInstanz(Of T)(ByVal p_type As System.Type) As T
            If p_type IsNot Nothing AndAlso Not GetType(T).IsAssignableFrom(p_type) Then
                Throw New InvalidCastException(p_type.FullName)
            End If
            ' The DirectCast cannot fail after the assignability check above, since the new object
            ' is an instance of p_type itself.
            Return DirectCast(p_type.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, Nothing), T)
        End Function

    End Class

End Namespace
