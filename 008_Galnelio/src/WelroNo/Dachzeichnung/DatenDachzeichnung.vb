' Reads a roof drawing from XML, one element at a time, for a class that extends the shared
' Galnelio drawing type, and accepts both current element names and older spellings. ReadXmlSelect
' gets the reader on one start element and switches on its local name. Scalar elements fill fields
' or properties, mounting-system elements pick a BaseGestellsystem by their Typ attribute, and
' list elements are walked child by child. Most list children are read into WelroNo objects,
' converted by their wandle methods into Galnelio data objects, and appended. Some cases depend on
' earlier ones through shared state: Dachkonstruktion uses the spacing fields, Dachobjekte uses
' Dachneigung, and Schienen and Bug_Stoerkante append to one rail list.
Imports System.Reflection
Imports System.Xml

Namespace PVscout.Dachzeichnung
    Partial Public Class DatenDachzeichnung
        Inherits Galnelio.Dachzeichnung.Data.Dachzeichnung

        ''' <summary>Der gelesene Text, oder p_Ersatz, wenn keiner da ist.</summary>
        Private Shared Function Nz(ByVal p_Wert As String, ByVal p_Ersatz As String) As String
            ' Only a Nothing reference is replaced by p_Ersatz. Any other string, including one of
            ' zero length, is returned unchanged.
            If p_Wert Is Nothing Then Return p_Ersatz
            Return p_Wert
        End Function


#Region " Methoden - Serialisieren "

        ''' <summary>
        ''' Expects the reader on the start tag of one child element. The element names listed below
        ''' are handled here, and every other name goes to the base class. Each case must move the
        ''' reader past the element it handles, because the reader's position is all the caller sees
        ''' of the work done. Returns True when the element was handled here. Returns False when
        ''' input ends inside PvGeneratorEinheiten, Alucraster or either arrow list, and otherwise
        ''' passes on whatever the base returns.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

            ' The locals come in pairs: a WelroNo object read from XML and the Galnelio object it
            ' converts to. Each node string stores a list element's own name, so its loop can
            ' recognise the matching end tag.
            Dim gestellTyp As Type
            Dim gestellTypName As String
            Dim generatorEinheit As Galnelio.Dachzeichnung.Data.IGeneratoreinheit
            Dim nodePvGeneratorEinheiten As String
            Dim nodeDachEcken As String
            Dim pvDachpunkt As WelroNo.Dachzeichnung.Data.RoofPoint
            Dim dachpunkt As Galnelio.Dachzeichnung.Data.RoofPoint
            Dim nodeModule As String
            Dim pvModul As WelroNo.Dachzeichnung.Data.PVModul
            Dim modul As Galnelio.Dachzeichnung.Data.PVModul
            Dim nodeModulfelder As String
            Dim pvModulfeld As WelroNo.Dachzeichnung.Data.Modulfield
            Dim modulfeld As Galnelio.Dachzeichnung.Data.Modulfield
            Dim nodeSparren As String
            Dim sparre As WelroNo.Dachzeichnung.Data.Rafter
            Dim sparrenKonstruktion As Galnelio.Dachzeichnung.Data.Dachkonstruktion
            Dim nodePfetten As String
            Dim pfette As WelroNo.Dachzeichnung.Data.Roofbeam
            Dim pfettenKonstruktion As Galnelio.Dachzeichnung.Data.Dachkonstruktion
            Dim nodeSchienen As String
            Dim pvSchiene As WelroNo.Dachzeichnung.Data.Rail
            Dim schiene As Galnelio.Dachzeichnung.Data.Rail
            Dim nodeBugStoerKante As String
            Dim cachekante As WelroNo.Dachzeichnung.Data.CrossRail
            Dim kantenSchiene As Galnelio.Dachzeichnung.Data.Rail
            Dim nodeBugStoerung As String
            Dim stoerObjekt As WelroNo.Dachzeichnung.Data.DisturbObject
            Dim neuesDachobjekt As Galnelio.Dachzeichnung.Data.Dachobjekt
            Dim nodeDcDachhaeken As String
            Dim dcRafterpoint As WelroNo.Dachzeichnung.Data.RafterPoint
            Dim dcDachhaken As Galnelio.Dachzeichnung.Data.RafterPoint
            Dim nodePreisUebersicht As String
            Dim nodeDatensatz As String
            Dim nodeAluGrid As String
            Dim modulfeldAluGrid As Galnelio.Dachzeichnung.Data.Modulfield
            Dim nodeHorizontalePfeile As String
            Dim horizontalerPfeil As Galnelio.Dachzeichnung.Data.Item
            Dim nodeVertikalePfeile As String
            Dim vertikalerPfeil As Galnelio.Dachzeichnung.Data.Item

            ' Several cases list more than one element name. Every alias of a case fills the same
            ' field, so older and newer spellings load into the same state.
            Select Case p_reader.LocalName

                ' The five roof dimensions a to e are parsed as Decimal. Each case accepts the
                ' spelling with lower-case a and with upper-case A in Abmessung, so a document may
                ' mix both.
                Case "Dachabmessung_a_mm", "DachAbmessung_a_mm"
                    m_DachAbmessung_a_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadString(), 0D)

                Case "Dachabmessung_b_mm", "DachAbmessung_b_mm"
                    m_DachAbmessung_b_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadString(), 0D)

                Case "Dachabmessung_c_mm", "DachAbmessung_c_mm"
                    m_DachAbmessung_c_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadString(), 0D)

                Case "Dachabmessung_d_mm", "DachAbmessung_d_mm"
                    m_DachAbmessung_d_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadString(), 0D)

                Case "Dachabmessung_e_mm", "DachAbmessung_e_mm"
                    m_DachAbmessung_e_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadString(), 0D)

                ' Both spellings fill one field. The value is parsed as Int32, not as Decimal like
                ' the roof dimensions.
                Case "SonnenEinfallswinkel_grad", "SonnenEinfallwinkel_grad"
                    m_SonnenEinfallwinkel_grad = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadString(), 0)

                Case "Stahlqualitaet" 'Version 3beta4
                    ' ReadElementString reads the whole text-only element, end tag included. The
                    ' other scalar cases call ReadString instead.
                    m_Stahlqualitaet = Nz(p_reader.ReadElementString(), "")

                Case "WarInUserDachzeichnung"
                    ' CBool accepts the words True and False and numeric text. For example "True"
                    ' gives True and "0" gives False. Any other text raises InvalidCastException,
                    ' which is not caught in this method.
                    m_WarInUserDachzeichnung = CBool(Nz(p_reader.ReadString(), ""))

                Case "Blechdicke_mm"
                    m_Blechdicke_mm = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadString(), 0D)

                Case "Dachneigung"
                    ' The slope goes through the Dachneigung property, not a field. It is parsed
                    ' as Decimal and then rounded by CInt with banker's rounding, so 32.5 becomes
                    ' 32 and 33.5 becomes 34. Dachobjekte reads this property later.
                    Me.Dachneigung = CInt(Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadString(), 0D))

                Case "Gestellsystem", "Gestell", "BaseGestellsystem" 'Version 3beta3
                    ' Without the older versions' "Typ" attribute it is the base's own element, written
                    ' with its "Type" attribute (Dachzeichnung.WriteXml): the base reads it.
                    If p_reader.GetAttribute("Typ") Is Nothing Then Return MyBase.ReadXmlSelect(p_reader)
                    ' Type.GetType with a plain name finds only types in the calling assembly or
                    ' mscorlib. Types elsewhere resolve only from an assembly-qualified name.
                    gestellTyp = Type.GetType(p_reader.GetAttribute("Typ"))

                    ' Types whose name contains "Obrotor", and type names that Type.GetType
                    ' cannot resolve (it returns Nothing), take the Else branch. That branch
                    ' matches on the raw attribute text instead of the resolved type.
                    If (gestellTyp IsNot Nothing) AndAlso Not gestellTyp.ToString().Contains("Obrotor") Then
                        ' The base gets the first chance at the element. Only when it returns
                        ' False does this code build the type named in Typ itself.
                        If Not MyBase.ReadXmlSelect(p_reader) Then
                            If Not GetType(BaseGestellsystem).IsAssignableFrom(gestellTyp) Then
                                ' A resolved type that does not derive from BaseGestellsystem ends
                                ' the whole read with InvalidCastException.
                                Throw New InvalidCastException()
                            End If
                            ' InvokeMember with CreateInstance and no arguments calls the public
                            ' parameterless constructor. A type without such a constructor raises
                            ' MissingMethodException.
                            Me.m_BaseGestellsystem = CType(gestellTyp.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, Nothing), BaseGestellsystem)
                            ' The reader is still on the start tag here, so the new mounting
                            ' system reads its whole element itself.
                            Me.m_BaseGestellsystem.ReadXml(p_reader)
                        End If
                    Else
                        ' The raw Typ text is stored in GestellTypeEinlesen before any branch is
                        ' chosen. It is therefore set even when the element is skipped below.
                        GestellTypeEinlesen = p_reader.GetAttribute("Typ")

                        ' "Calnovia" and "MelvaTo_OneFitsAll" must match exactly and are tested
                        ' before the substring test for "Obrotor".
                        If (p_reader.GetAttribute("Typ") = "Calnovia") Then
                            m_BaseGestellsystem = New WelroNo.BaseGestellsystem.Calnovia
                            ' The instance is created by class name, not by reflection, and its
                            ' ReadXml consumes the element.
                            m_BaseGestellsystem.ReadXml(p_reader)

                        ElseIf (p_reader.GetAttribute("Typ") = "MelvaTo_OneFitsAll") Then
                            m_BaseGestellsystem = New WelroNo.BaseGestellsystem.MelvaTo_OneFitsAll
                            m_BaseGestellsystem.ReadXml(p_reader)

                        ElseIf p_reader.GetAttribute("Typ").Contains("Obrotor") Then
                            ' The name is kept so the Obrotor subtype can still be chosen after
                            ' ReadXml has consumed the element.
                            gestellTypName = p_reader.GetAttribute("Typ")
                            m_BaseGestellsystem = New WelroNo.BaseGestellsystem.Obrotor
                            m_BaseGestellsystem.ReadXml(p_reader)

                            ' The Obrotor subtype (GsysArt) is set after ReadXml, and only for these
                            ' two name fragments. Any other Obrotor name keeps the GsysArt it read.
                            If gestellTypName.Contains("Aufstaenderung_Mach1") Then
                                CType(m_BaseGestellsystem, WelroNo.BaseGestellsystem.Obrotor).GsysArt = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1
                            ElseIf gestellTypName.Contains("Aufstaenderung_OstWest") Then
                                CType(m_BaseGestellsystem, WelroNo.BaseGestellsystem.Obrotor).GsysArt = Global.Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST
                            End If

                        Else
                            ' For an unrecognised Typ, Skip consumes the element and its children.
                            ' m_BaseGestellsystem then keeps whatever value it had before this
                            ' element.
                            p_reader.Skip()
                        End If
                    End If

                Case "PvGeneratorEinheiten"
                    ' An empty element has no end tag, so Read only moves past it. The list then
                    ' keeps whatever it held before, and only a non-empty element replaces the
                    ' list.
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodePvGeneratorEinheiten = p_reader.LocalName
                        p_reader.ReadStartElement(nodePvGeneratorEinheiten)
                        ' A new list replaces any earlier one, so a second PvGeneratorEinheiten
                        ' element drops the first one's entries.
                        ListePvGeneratorEinheiten = New List(Of Galnelio.Dachzeichnung.Data.IGeneratoreinheit)

                        ' The loop ends only at the end tag with this list's own name. Child
                        ' elements are consumed by their own ReadXml or by Skip, and
                        ' Read() advances over text, whitespace and other non-element nodes.
                        Do Until (p_reader.LocalName = nodePvGeneratorEinheiten) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    ' Only Generatoreinheit_GestellData children are read; every
                                    ' other child element is skipped.
                                    Case "Generatoreinheit_GestellData"
                                        generatorEinheit = Nothing
                                        ' Every Generatoreinheit_GestellData entry is read as the
                                        ' Obrotor type, whatever mounting system was read.
                                        generatorEinheit = New WelroNo.Gestellsystem.Obrotor.GeneratorEinheitData
                                        ' ReadXml gets the reader on the child's start tag and
                                        ' must move it past the child's end tag. Otherwise the
                                        ' loop finds the same element again and reads it once
                                        ' more.
                                        generatorEinheit.ReadXml(p_reader)
                                        ListePvGeneratorEinheiten.Add(generatorEinheit)
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                ' At end of input this list returns False at once, keeping the
                                ' entries read so far. DachEcken and the lists after it leave
                                ' their loop with Exit Do and still call ReadEndElement.
                                Return False
                            End If
                        Loop

                        ' Consumes the list's own end tag, which is where the loop condition
                        ' stopped the reader.
                        p_reader.ReadEndElement()
                    End If

                Case "FirstRafterInCM"
                    ' The value is parsed as Single and then converted to Decimal, so only about
                    ' seven significant digits survive. For example, the text 1234.56789 arrives
                    ' as about 1234.568.
                    m_FirstRafterInCM = CDec(Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadString(), 0.0F))

                Case "RafterAbstandInCM"
                    m_RafterAbstandInCM = CDec(Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadString(), 0.0F))

                Case "FirstRoofbeamInCM"
                    m_FirstRoofbeamInCM = CDec(Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadString(), 0.0F))

                Case "PfettenAbstandInCM"
                    m_PfettenAbstandInCM = CDec(Galnelio.Helper.XML.XMLStringToSingle(p_reader.ReadString(), 0.0F))

                ' This case copies the spacing fields filled by the four InCM cases above. Those
                ' elements must therefore come earlier in the document. For example, Sparrendach
                ' with RafterAbstandInCM 70 and FirstRafterInCM 20 gives AbstandInCM 70 and
                ' ErsterAbstandInCM 20. Spacing elements that come later change only the fields.
                Case "Dachkonstruktion"
                    Try
                        Me.DachkonstruktionTyp = New Galnelio.Typ.Dachkonstruktion
                        Me.DachkonstruktionTyp.ReadXml(p_reader)

                        ' The freshly read instance is swapped for the matching predefined value.
                        ' A text other than the three names here takes the predefined value with the
                        ' same text key (the drawing tells the kinds apart by instance) and leaves
                        ' AbstandInCM and ErsterAbstandInCM unchanged.
                        If (Me.DachkonstruktionTyp.ToString() = "Sparrendach") Then
                            Me.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                            Me.AbstandInCM = m_RafterAbstandInCM
                            Me.ErsterAbstandInCM = m_FirstRafterInCM

                        ElseIf (Me.DachkonstruktionTyp.ToString() = "Pfettendach") Then
                            Me.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                            Me.AbstandInCM = m_PfettenAbstandInCM
                            Me.ErsterAbstandInCM = m_FirstRoofbeamInCM

                        ElseIf (Me.DachkonstruktionTyp.ToString() = "Unbekannt") Then
                            Me.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.UNBEKANNT
                            Me.AbstandInCM = m_RafterAbstandInCM
                            Me.ErsterAbstandInCM = m_FirstRafterInCM

                        ElseIf Galnelio.Typ.Dachkonstruktion.Values.Contains(Me.DachkonstruktionTyp) Then
                            ' Contains is tested first, so First runs only when Values holds an
                            ' equal entry. First raises an exception when its predicate matches
                            ' nothing.
                            Me.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.Values.First(Function(d) d = Me.DachkonstruktionTyp)
                        End If

                    Catch ex As Exception
                        ' Any exception while reading or mapping falls back to UNBEKANNT. The
                        ' spacing properties keep their previous values.
                        Me.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.UNBEKANNT
                        ' ReadEndElement expects the reader on the element's end tag. An exception
                        ' from this call is not caught here and leaves the method.
                        p_reader.ReadEndElement()
                    End Try

                Case "DachEcken"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeDachEcken = p_reader.LocalName
                        p_reader.ReadStartElement(nodeDachEcken)
                        ' Corner points are stored only in their converted Galnelio form, in
                        ' document order.
                        ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint)

                        Do Until (p_reader.LocalName = nodeDachEcken) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Dachpunkt"
                                        pvDachpunkt = New WelroNo.Dachzeichnung.Data.RoofPoint
                                        pvDachpunkt.ReadXml(p_reader)
                                        If (pvDachpunkt IsNot Nothing) Then
                                            ' Only the converted Galnelio object is stored. A
                                            ' Dachpunkt whose converted result is Nothing, or
                                            ' is not a RoofPoint, is dropped silently.
                                            dachpunkt = CType(pvDachpunkt.wandleAltenDachEckpunktInDZDLLDachEckpunkt(), Galnelio.Dachzeichnung.Data.RoofPoint)
                                            If (dachpunkt IsNot Nothing) Then
                                                ListeDachEckpunkte.Add(dachpunkt)
                                            End If
                                        End If
                                    Case Else
                                        ' Unknown child elements are passed over with Skip
                                        ' instead of raising.
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                ' Exit Do at end of input leads on to ReadEndElement below, unlike
                                ' the Return False used in PvGeneratorEinheiten.
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Module"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeModule = p_reader.LocalName
                        p_reader.ReadStartElement(nodeModule)
                        ' Converted modules join ListePVModule in document order. Because entries
                        ' that convert to Nothing are left out, a module's list index can be lower
                        ' than its position in the XML.
                        ListePVModule = New List(Of Galnelio.Dachzeichnung.Data.PVModul)

                        Do Until (p_reader.LocalName = nodeModule) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "PVModul"
                                        pvModul = New WelroNo.Dachzeichnung.Data.PVModul
                                        pvModul.ReadXml(p_reader)
                                        If (pvModul IsNot Nothing) Then
                                            modul = CType(pvModul.wandleAltePVModuleInDZDLLPVModule(), Galnelio.Dachzeichnung.Data.PVModul)
                                            If (modul IsNot Nothing) Then
                                                ListePVModule.Add(modul)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Modulfelder"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeModulfelder = p_reader.LocalName
                        p_reader.ReadStartElement(nodeModulfelder)
                        ' Module fields from this element pass through a conversion. The
                        ' Alucraster case below reads elements of the same name without one.
                        ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)

                        Do Until (p_reader.LocalName = nodeModulfelder) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Modulfeld"
                                        pvModulfeld = New WelroNo.Dachzeichnung.Data.Modulfield
                                        pvModulfeld.ReadXml(p_reader)
                                        If (pvModulfeld IsNot Nothing) Then
                                            modulfeld = CType(pvModulfeld.wandleAlteModulfelderInDZDLLModulfelder(), Galnelio.Dachzeichnung.Data.Modulfield)
                                            If (modulfeld IsNot Nothing) Then
                                                ListeModulfelder.Add(modulfeld)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Sparren"
                    ' Any Sparren element sets SPARRENDACH, even an empty one. It overrides a
                    ' Dachkonstruktion element read earlier, while a Dachkonstruktion element read
                    ' later wins over it.
                    Me.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.SPARRENDACH

                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeSparren = p_reader.LocalName
                        p_reader.ReadStartElement(nodeSparren)
                        ' Sparren and Pfetten both fill ListeDachkonstruktion, and each replaces
                        ' the list. When both are present and non-empty, only the later element's
                        ' members remain, which matches the type set last.
                        ListeDachkonstruktion = New List(Of Galnelio.Dachzeichnung.Data.Dachkonstruktion)

                        Do Until (p_reader.LocalName = nodeSparren) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Sparre"
                                        sparre = New WelroNo.Dachzeichnung.Data.Rafter
                                        sparre.ReadXml(p_reader)
                                        If (sparre IsNot Nothing) Then
                                            sparrenKonstruktion = CType(sparre.wandleAlteSparrenInDZDLLDachkonstruktion(), Galnelio.Dachzeichnung.Data.Dachkonstruktion)
                                            If (sparrenKonstruktion IsNot Nothing) Then
                                                ListeDachkonstruktion.Add(sparrenKonstruktion)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Pfetten"
                    ' Like Sparren, any Pfetten element sets the roof construction to PFETTENDACH,
                    ' even an empty one.
                    Me.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.PFETTENDACH

                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodePfetten = p_reader.LocalName
                        p_reader.ReadStartElement(nodePfetten)
                        ListeDachkonstruktion = New List(Of Galnelio.Dachzeichnung.Data.Dachkonstruktion)

                        Do Until (p_reader.LocalName = nodePfetten) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Pfette"
                                        pfette = New WelroNo.Dachzeichnung.Data.Roofbeam
                                        pfette.ReadXml(p_reader)
                                        If (pfette IsNot Nothing) Then
                                            ' A roof beam converts to the same Dachkonstruktion
                                            ' type as a rafter, so both kinds share one list type.
                                            pfettenKonstruktion = CType(pfette.wandleAltePfettenInDZDLLDachkonstruktion(), Galnelio.Dachzeichnung.Data.Dachkonstruktion)
                                            If (pfettenKonstruktion IsNot Nothing) Then
                                                ListeDachkonstruktion.Add(pfettenKonstruktion)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Schienen"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeSchienen = p_reader.LocalName
                        p_reader.ReadStartElement(nodeSchienen)

                        ' ListeSchienen is created only when it is missing and is never cleared
                        ' here. Schienen and Bug_Stoerkante both append to it, so rails from both
                        ' elements end up in one list in document order.
                        If (ListeSchienen Is Nothing) Then
                            ListeSchienen = New List(Of Galnelio.Dachzeichnung.Data.Rail)
                        End If

                        Do Until (p_reader.LocalName = nodeSchienen) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Schiene"
                                        pvSchiene = New WelroNo.Dachzeichnung.Data.Rail
                                        pvSchiene.ReadXml(p_reader)
                                        If (pvSchiene IsNot Nothing) Then
                                            schiene = CType(pvSchiene.wandleAlteSchienenInDZDLLSchienen(), Galnelio.Dachzeichnung.Data.Rail)
                                            If (schiene IsNot Nothing) Then
                                                ListeSchienen.Add(schiene)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Bug_Stoerkante"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeBugStoerKante = p_reader.LocalName
                        p_reader.ReadStartElement(nodeBugStoerKante)

                        ' This case fills the same rail list as Schienen; it neither replaces nor
                        ' empties it.
                        If (ListeSchienen Is Nothing) Then
                            ListeSchienen = New List(Of Galnelio.Dachzeichnung.Data.Rail)
                        End If

                        Do Until (p_reader.LocalName = nodeBugStoerKante) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "CrossRail"
                                        cachekante = New WelroNo.Dachzeichnung.Data.CrossRail
                                        cachekante.ReadXml(p_reader)
                                        If (cachekante IsNot Nothing) Then
                                            ' Cross rails are converted into the same Rail type
                                            ' and stored beside the ordinary rails.
                                            kantenSchiene = CType(cachekante.wandleAlteQuerSchienenInDZDLLSchienen(), Galnelio.Dachzeichnung.Data.Rail)
                                            If (kantenSchiene IsNot Nothing) Then
                                                ListeSchienen.Add(kantenSchiene)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Dachobjekte"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeBugStoerung = p_reader.LocalName
                        p_reader.ReadStartElement(nodeBugStoerung)
                        ' ListeDachobjekte is replaced by a new list, so roof objects from an
                        ' earlier Dachobjekte element are dropped.
                        ListeDachobjekte = New List(Of Galnelio.Dachzeichnung.Data.Dachobjekt)

                        Do Until (p_reader.LocalName = nodeBugStoerung) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Dachobjekt"
                                        stoerObjekt = New WelroNo.Dachzeichnung.Data.DisturbObject
                                        stoerObjekt.ReadXml(p_reader)
                                        If (stoerObjekt IsNot Nothing) Then
                                            ' The conversion is passed the current Me.Dachneigung.
                                            ' A Dachneigung element that appears after Dachobjekte
                                            ' therefore does not affect these objects; they use
                                            ' the slope read earlier or the value set before
                                            ' reading began.
                                            neuesDachobjekt = CType(stoerObjekt.wandleAlteStoerobjekteInDZDLLDachObjekte(Me.Dachneigung), Galnelio.Dachzeichnung.Data.Dachobjekt)
                                            If (neuesDachobjekt IsNot Nothing) Then
                                                ListeDachobjekte.Add(neuesDachobjekt)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "Dachhaken"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeDcDachhaeken = p_reader.LocalName
                        p_reader.ReadStartElement(nodeDcDachhaeken)
                        ListeDachhaken = New List(Of Galnelio.Dachzeichnung.Data.RafterPoint)

                        Do Until (p_reader.LocalName = nodeDcDachhaeken) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    ' The children here are named Punkt, not Dachhaken; children
                                    ' with other names are skipped.
                                    Case "Punkt"
                                        dcRafterpoint = New WelroNo.Dachzeichnung.Data.RafterPoint
                                        dcRafterpoint.ReadXml(p_reader)
                                        If (dcRafterpoint IsNot Nothing) Then
                                            dcDachhaken = CType(dcRafterpoint.wandleAlteDachhakenInDZDLLBFM(), Galnelio.Dachzeichnung.Data.RafterPoint)
                                            If (dcDachhaken IsNot Nothing) Then
                                                ListeDachhaken.Add(dcDachhaken)
                                            End If
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                ' The price overview is read two levels deep. Only a BedarfsListe inside a
                ' Datensatz is kept, and every other child at either level is skipped.
                Case "PreisUebersicht"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodePreisUebersicht = p_reader.LocalName
                        p_reader.ReadStartElement(nodePreisUebersicht)

                        Do Until (p_reader.LocalName = nodePreisUebersicht) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Datensatz"
                                        If p_reader.IsEmptyElement Then
                                            p_reader.Read()
                                        Else
                                            nodeDatensatz = p_reader.LocalName
                                            p_reader.ReadStartElement(nodeDatensatz)

                                            Do Until (p_reader.LocalName = nodeDatensatz) And (p_reader.NodeType = XmlNodeType.EndElement)
                                                If (p_reader.NodeType = XmlNodeType.Element) Then
                                                    Select Case p_reader.LocalName
                                                        Case "BedarfsListe"
                                                            ' Each BedarfsListe replaces the previous one. With
                                                            ' several Datensatz entries, only the last
                                                            ' BedarfsListe is kept.
                                                            Me.BedarfsListe = New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
                                                            Me.BedarfsListe.ReadXml(p_reader)
                                                        Case Else
                                                            p_reader.Skip()
                                                    End Select
                                                ElseIf Not p_reader.Read() Then
                                                    ' Exit Do here reaches the inner ReadEndElement, and
                                                    ' after that the outer loop continues.
                                                    Exit Do
                                                End If
                                            Loop

                                            p_reader.ReadEndElement()
                                        End If
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Exit Do
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "BlitzschutzVorhanden"
                    ' CBool follows the same word and number rules as for WarInUserDachzeichnung
                    ' above.
                    m_BlitzschutzVorhanden = CBool(p_reader.ReadString())

                Case "UessTyp", "UessTy2"
                    ' Both names set m_UessTyp2.
                    m_UessTyp2 = CBool(p_reader.ReadString())

                Case "Materialart"
                    ' A new Materialart replaces any earlier one and reads its own element from
                    ' the start tag.
                    m_Materialart = New Galnelio.Typ.Materialart
                    m_Materialart.ReadXml(p_reader)

                Case "Alucraster", "ModulfeldInfoAluGridCollection"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeAluGrid = p_reader.LocalName
                        p_reader.ReadStartElement(nodeAluGrid)
                        m_ModulfeldInfoAluGrid = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)

                        Do Until (p_reader.LocalName = nodeAluGrid) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Modulfeld", "ModulfeldInfoAluGrid"
                                        ' Unlike Modulfelder, Alucraster entries are read straight
                                        ' into the Galnelio Modulfield type with no
                                        ' ToNetzElement conversion and no Nothing check. The same
                                        ' tag name "Modulfeld" thus maps to different types
                                        ' depending on its parent.
                                        modulfeldAluGrid = New Galnelio.Dachzeichnung.Data.Modulfield
                                        modulfeldAluGrid.ReadXml(p_reader)
                                        m_ModulfeldInfoAluGrid.Add(modulfeldAluGrid)
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                ' At end of input this list returns False at once, like
                                ' PvGeneratorEinheiten, and keeps the fields read so far.
                                Return False
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "AbmessungenStatikModulfelder_m"
                    ' Unlike the scalar cases, this one passes the reader itself to the helper
                    ' instead of a string read from it.
                    Me.m_AbmessungenStatikModulfelder_m = Galnelio.Helper.XML.XMLtoPointFArray(p_reader)

                Case "PosHorizontalePfeile"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeHorizontalePfeile = p_reader.LocalName
                        p_reader.ReadStartElement(nodeHorizontalePfeile)
                        ' Horizontal and vertical arrows use the same child name, Pfeil. The
                        ' parent element decides which list an arrow joins.
                        m_PosHorizontalePfeile = New List(Of Galnelio.Dachzeichnung.Data.Item)

                        Do Until (p_reader.LocalName = nodeHorizontalePfeile) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Pfeil"
                                        horizontalerPfeil = New Galnelio.Dachzeichnung.Data.Item
                                        horizontalerPfeil.ReadXml(p_reader)
                                        ' Arrow items are stored as read, with no conversion step
                                        ' and no Nothing check.
                                        m_PosHorizontalePfeile.Add(horizontalerPfeil)
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                ' At end of input the method returns False without consuming the
                                ' end tag.
                                Return False
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "PosVertikalePfeile"
                    If p_reader.IsEmptyElement Then
                        p_reader.Read()
                    Else
                        nodeVertikalePfeile = p_reader.LocalName
                        p_reader.ReadStartElement(nodeVertikalePfeile)
                        ' A new list replaces any earlier vertical arrows, in the same way as for
                        ' the horizontal list.
                        m_PosVertikalePfeile = New List(Of Galnelio.Dachzeichnung.Data.Item)

                        Do Until (p_reader.LocalName = nodeVertikalePfeile) And (p_reader.NodeType = XmlNodeType.EndElement)
                            If (p_reader.NodeType = XmlNodeType.Element) Then
                                Select Case p_reader.LocalName
                                    Case "Pfeil"
                                        vertikalerPfeil = New Galnelio.Dachzeichnung.Data.Item
                                        vertikalerPfeil.ReadXml(p_reader)
                                        m_PosVertikalePfeile.Add(vertikalerPfeil)
                                    Case Else
                                        p_reader.Skip()
                                End Select
                            ElseIf Not p_reader.Read() Then
                                Return False
                            End If
                        Loop

                        p_reader.ReadEndElement()
                    End If

                Case "HoeheLattung_mm"
                    ' The batten height is parsed as Double, unlike the Decimal roof dimensions.
                    m_HoeheLattung_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadString(), 0.0R)

                Case Else
                    ' Every element name not listed above goes to the base class, and its return
                    ' value becomes this method's result.
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            ' Reached by every case that ends without returning, including list elements that
            ' ended at end of input through Exit Do.
            Return True

        End Function
#End Region

    End Class
End Namespace
