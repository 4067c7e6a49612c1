' Holds the frame settings of one manufacturer's rail mounting system, saves and loads them as
' XML, and passes bill-of-materials requests on to the drawing of the requested roof. ReadXml and
' WriteXml work as a pair. WriteXml emits child elements only, and ReadXml dispatches on element
' names, so the order of elements in a file does not matter to the reader. Nested objects such as
' the roof hook, rail type, clamp system and roof construction read and write their own content
' inside wrapper elements. An embedded mounting system is stored with its assembly-qualified type
' name so that ReadXml can recreate it by reflection. berechneStueckliste picks the drawing by ID
' and hands it to an overload.
Option Explicit On

Imports System.Xml
Imports Galnelio.Auslegung
Imports Galnelio.Interface
Imports Galnelio.Interface.Statik
Imports PVscout.Dachzeichnung
Imports System.Reflection
Imports Galnelio.Dachzeichnung.Data
Imports PVScout.Statik
Imports Calnovia.Montagesysteme.Interface
Imports Galnelio.Stueckliste
Imports PVScout.BaseGestellsystem.Klemmsystem.RALLATIX
Imports PVScout.BaseGestellsystem.Klemmsystem.RALLATIX.InDachModulklemmen
Imports Calnovia.Montagesysteme.Berechnung

Namespace PVscout.BaseGestellsystem

      Partial Public Class RallaTix
            Inherits Global.PVscout.Dachzeichnung.BaseGestellsystem

            ''' <summary>Wie die anderen Hersteller: der Schlüssel des Herstellers geht an die Basis.</summary>
            Public Sub New()
                  ' Enum ToString yields the member name, so the key passed on is the text of the
                  ' rallatix member, not its numeric value.
                  MyBase.New(PVscout.Gestellsystem.Hersteller.rallatix.ToString())
            End Sub

#Region "Konstanten"

            ''' <summary>
            ''' XML element names are kept as constants so that the reading and writing sides share
            ''' one spelling.
            ''' </summary>
            Protected Const c_XML_GEWUENSCHTE_STANGENLAENGE_FUER_STUECKLISTEN_BERECHNUNG As String = "GewuenschteStangenLaengeFuerStuecklistenBerechnung_m"
            Protected Const c_XML_ELEMENT_HAMMERKOPFSCHRAUBE_VERWENDEN As String = "HammerkopfSchraubeZwischenBFMundSchiene"

#End Region

#Region " Felder "

            Private m_AnzahlGrundtraegerVerbinder As Integer
            Private m_AnzahlModultraegerVerbinder As Integer
            Private m_BerechnenGrundtraegerVerbinder As Boolean
            Private m_BerechnenModultraegerVerbinder As Boolean
            Private c_minimaleSchienenLaenge As Double
            ''' <summary>
            ''' Saved as Boolean.ToString text ("True"/"False"), which CBool in ReadXml turns back
            ''' into a Boolean.
            ''' </summary>
            Private m_HammerkopfSchraubeZwischenBFMundSchiene As Boolean

            ''' <summary>
            ''' Shared arrays of five and two entries; as Shared fields they belong to the class, so
            ''' any change to an element is seen by every instance.
            ''' </summary>
            Private Shared c_ArtikelNummernHakenStandard As String() = {"", "", "", "", ""}
            Private Shared c_ArtikelNummernHakenMax As String() = {"", ""}

            ''' <summary>
            ''' Typed as the interface, but ReadXml always fills it with a new
            ''' Global.RALLATIX.Artikel.Haken; WriteXml omits the element entirely while this is
            ''' Nothing.
            ''' </summary>
            Protected m_Dachhaken As IDachbefestigung
            Private m_TraegerProfilArt As Global.RALLATIX.Typ.Schienentyp
            Private m_GrundProfilArt As Global.RALLATIX.Typ.Schienentyp
            Private m_Klemmsystem As Global.RALLATIX.Typ.Klemmsystem

            Private m_UnterstuetzterModultyp As ModulTyp

            Private m_modulQuerMontagBeimZweilagigenErlaubt As Boolean

#End Region

#Region "Interface Implementierungen von IsolarXmlPersistable "

            Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)

                  Dim elementName As String
                  Dim moduletyp As System.Type
                  Dim typName As String

                  ' Any failed conversion or parse ends the read at that point and goes on to the
                  ' caller. Values read so far stay set.
                  Try
                        If Not reader.IsEmptyElement Then

                              elementName = reader.Name
                              ' The wrapper's own name is remembered before its start tag is
                              ' consumed, because the loop below ends only at the end tag with
                              ' that same name.
                              reader.ReadStartElement(elementName)

                              ' Element nodes are dispatched by name. Other nodes such as
                              ' whitespace or comments are stepped over with Read. If the input
                              ' runs out, the method leaves without consuming an end tag.
                              While Not (reader.Name = elementName And reader.NodeType = XmlNodeType.EndElement)
                                    If reader.NodeType = XmlNodeType.Element Then
                                          Select Case reader.Name
                                                Case Utils.ucAbstandHorizontal_m
                                                      ' CSng parses with the current culture, just as
                                                      ' ToString in WriteXml formats with it, so decimal
                                                      ' values round-trip only under the same culture
                                                      ' settings.
                                                      Me.m_AbstandPVModuleHorizontal_mm = CSng(reader.ReadElementContentAsString())
                                                Case Utils.ucAbstandVertikal_m
                                                      Me.m_AbstandPVModuleVertikal_mm = CSng(reader.ReadElementContentAsString())

                                                Case Utils.PROP_ANSTELLWINKEL
                                                      Me.m_Anstellwinkel_grad = CInt(reader.ReadElementContentAsString())
                                                Case Utils.Gestell.ucSchienenlagen
                                                      Me.m_AnzahlSchienenLagen = CInt(reader.ReadElementContentAsString())

                                                Case Utils.Artikel.ucDachhaken
                                                      Me.m_Dachhaken = New Global.RALLATIX.Artikel.Haken
                                                      ' Each nested ReadXml gets the reader positioned on
                                                      ' its own element and must leave it past that
                                                      ' element's end; otherwise the loop would see the
                                                      ' same node again.
                                                      Me.m_Dachhaken.ReadXml(reader)

                                                Case Utils.ucZweilagigeAufstaenderung
                                                      ' Both values are read only to move past them; their
                                                      ' content is not kept.
                                                      reader.ReadElementContentAsString()
                                                Case Utils.Gestellsystem.ucName
                                                      reader.ReadElementContentAsString()

                                                Case Utils.Schiene.ucSchiene
                                                      Me.m_TraegerProfilArt = New Global.RALLATIX.Typ.Schienentyp
                                                      Me.m_TraegerProfilArt.ReadXml(reader)

                                                Case Utils.Gestell.ucStuetzenAbstand
                                                      Me.m_StuetzenAbstand_m = CSng(reader.ReadElementContentAsString())
                                                Case Utils.Gestell.ucStuetzenBreite
                                                      Me.m_StuetzenBreite_m = CSng(reader.ReadElementContentAsString())

                                                Case Utils.ucModulTypBeiZweilagigerAufstaenderung
                                                      ' The enum type is taken from the field itself,
                                                      ' which works even while it still holds its default.
                                                      ' The text must name a ModulTyp member, or
                                                      ' Enum.Parse throws and the read stops.
                                                      Me.m_UnterstuetzterModultyp = CType(System.[Enum].Parse(Me.m_UnterstuetzterModultyp.GetType(), reader.ReadElementContentAsString()), ModulTyp)

                                                Case Utils.Gestellsystem.ucXGestellsystem
                                                      typName = reader.GetAttribute(Utils.Gestellsystem.ucTyp)
                                                      ' The attribute holds the assembly-qualified name
                                                      ' written by WriteXml, which lets Type.GetType
                                                      ' resolve types from other assemblies.
                                                      moduletyp = System.Type.GetType(typName)

                                                      ' AndAlso short-circuits, so an unresolved type
                                                      ' (Nothing) is never inspected. Only concrete
                                                      ' classes that implement IGestellsystem are created;
                                                      ' anything else is skipped with its whole subtree.
                                                      If moduletyp IsNot Nothing AndAlso moduletyp.IsClass AndAlso Not moduletyp.IsAbstract AndAlso GetType(Galnelio.Interface.Gestellsystem.IGestellsystem).IsAssignableFrom(moduletyp) Then
                                                            ' CreateInstance with no arguments calls the
                                                            ' parameterless constructor, so any system type
                                                            ' stored here needs one.
                                                            m_IGestellsystem = CType(moduletyp.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Interface.Gestellsystem.IGestellsystem)
                                                            m_IGestellsystem.ReadXml(reader)
                                                      Else
                                                            reader.Skip()
                                                      End If

                                                Case Utils.ucKonstrukion
                                                      Me.Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion
                                                      Me.Dachkonstruktion.ReadXml(reader)

                                                Case Utils.ucHammerkopfschraubeBFM
                                                      Me.m_HammerkopfSchraubeZwischenBFMundSchiene = CBool(reader.ReadElementContentAsString())

                                                Case Utils.Klemme.ucKlemmsystem
                                                      Me.Klemmsystem = New Global.RALLATIX.Typ.Klemmsystem
                                                      Me.Klemmsystem.ReadXml(reader)

                                                Case Else
                                                      ' go on to the next Element
                                                      reader.Skip()
                                          End Select
                                    ElseIf Not reader.Read() Then
                                          Exit Sub
                                    End If
                              End While

                              reader.ReadEndElement()

                        Else
                              ' An empty element such as <X/> has no children to read; reading its
                              ' empty content just moves the reader past it.
                              reader.ReadElementContentAsString()
                        End If

                  Catch ex As Exception
                        Throw
                  End Try
            End Sub

            Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

                  ' Only child elements are written; the enclosing element is written by the
                  ' caller, matching ReadXml, which consumes that wrapper itself.
                  writer.WriteElementString(Utils.ucAbstandHorizontal_m, m_AbstandPVModuleHorizontal_mm.ToString)
                  writer.WriteElementString(Utils.ucAbstandVertikal_m, m_AbstandPVModuleVertikal_mm.ToString)

                  writer.WriteElementString(Utils.PROP_ANSTELLWINKEL, Me.m_Anstellwinkel_grad.ToString)
                  writer.WriteElementString(Utils.Gestell.ucSchienenlagen, m_AnzahlSchienenLagen.ToString)

                  If Me.m_Dachhaken IsNot Nothing Then
                        writer.WriteStartElement(Utils.Artikel.ucDachhaken)
                        Me.m_Dachhaken.WriteXml(writer)
                        writer.WriteEndElement()
                  End If

                  ' The name is written for readers of the file, but ReadXml discards it and does
                  ' not restore it.
                  writer.WriteElementString(Utils.Gestellsystem.ucName, Me.GestellsystemName)

                  If Me.m_Klemmsystem IsNot Nothing Then
                        writer.WriteStartElement(Utils.Klemme.ucKlemmsystem)
                        Me.m_Klemmsystem.WriteXml(writer)
                        writer.WriteEndElement()
                  End If

                  If Me.m_TraegerProfilArt IsNot Nothing Then
                        writer.WriteStartElement(Utils.Schiene.ucSchiene)
                        Me.m_TraegerProfilArt.WriteXml(writer)
                        writer.WriteEndElement()
                  End If

                  If Me.Dachkonstruktion IsNot Nothing Then
                        writer.WriteStartElement(Utils.ucKonstrukion)
                        Me.Dachkonstruktion.WriteXml(writer)
                        writer.WriteEndElement()
                  End If

                  writer.WriteElementString(Utils.ucHammerkopfschraubeBFM, Me.m_HammerkopfSchraubeZwischenBFMundSchiene.ToString)

                  If m_IGestellsystem IsNot Nothing Then
                        ' name of the Mounting system
                        writer.WriteStartElement(Utils.Gestellsystem.ucXGestellsystem)
                        Dim Gestellsystem_Name As System.Type = m_IGestellsystem.GetType()
                        ' The type is written as an attribute before the content because ReadXml
                        ' needs it to create the object before it can hand that object the reader.
                        writer.WriteAttributeString(Utils.Gestellsystem.ucTyp, Gestellsystem_Name.AssemblyQualifiedName)
                        m_IGestellsystem.WriteXml(writer)
                        writer.WriteEndElement()
                  End If

            End Sub

            ''' <summary>
            ''' Resolves the roof ID to its drawing and delegates to the overload that takes a
            ''' single drawing and the field ID.
            ''' </summary>
            Public Overrides Function berechneStueckliste(ByRef r_DachDaten As IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

                  If r_DachDaten IsNot Nothing Then
                        Dim dbDachzeichnung As Global.PVscout.Dachzeichnung.DatenDachzeichnung = Nothing
                        ' The first drawing whose ID matches wins; later duplicates are ignored.
                        ' For example, with IDs 3, 7 and 7 and p_DachID 7, the second entry is
                        ' used.
                        For Each dbDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung In r_DachDaten
                              If dbDZ.ID = p_DachID Then
                                    ' CType throws if the matching entry is not a
                                    ' DatenDachzeichnung, so the list is expected to hold only
                                    ' that derived type.
                                    dbDachzeichnung = CType(dbDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung)
                                    Exit For
                              End If
                        Next

                        If dbDachzeichnung IsNot Nothing Then

                              Return berechneStueckliste(dbDachzeichnung, p_FeldID, r_bill)
                        End If
                  End If

                  ' With no list or no matching ID, the bill passed in comes back unchanged.
                  Return r_bill
            End Function

#End Region


      End Class

End Namespace
