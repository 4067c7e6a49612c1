' Restores this class's settings from one XML element. ReadXml walks the element's children and
' matches each name against the constants declared here, type names, NameOf results or fixed
' strings. It stores leaf values in fields or properties. Nested objects such as the hook, screw,
' profile types and the inner system object are created fresh and handed the reader to parse their
' own subtree. The shared constructor fills two article-number tables once per type, and reading
' stays in step only if every nested ReadXml leaves the reader just past its own element.
Imports Calnovia.Artikel
Imports Calnovia.Typ
Imports Galnelio.Dachzeichnung

Namespace PVscout.BaseGestellsystem
    Partial Public Class Calnovia
        Inherits Dachzeichnung.BaseGestellsystem

#Region "--- publikum ---"

#End Region

#Region "--- privatum ---"


        ''' <summary>
        ''' Element name under which ReadXml expects the desired bar length; its text is parsed with
        ''' CDec and assigned through the GewuenschteStangenLaengeFuerStuecklistenBerechnung_m
        ''' property.
        ''' </summary>
        Protected Const c_XML_GEWUENSCHTE_STANGENLAENGE_FUER_STUECKLISTEN_BERECHNUNG As String = "GewuenschteStangenLaengeFuerStuecklistenBerechnung_m"

        ''' <summary>
        ''' Element names compared exactly by ReadXml's Select Case, so changing a value stops XML
        ''' written with the old string from being recognised.
        ''' </summary>
        Protected Const c_XML_DACHEINDECKUNG As String = "Dacheindeckung"
        Protected Const c_XML_HAKENVARIANTE As String = "Hakenvariante"
        ''' <summary>
        ''' Only the string value matters to ReadXml: it names the element whose text is parsed with
        ''' CSng into m_AbstandPVModuleHorizontal_mm.
        ''' </summary>
        Protected Const c_XML_ABSTANDPVMODULEHORIZONTAL_CM As String = "AbstandPVModuleHorizontal_mm"
        Protected Const c_XML_ABSTANDPVMODULEVERTIKAL_CM As String = "AbstandPVModuleVertikal_mm"
        Protected Const c_XML_STUETZENABSTAND_CM As String = "StuetzenAbstand_m"
        Protected Const c_XML_SCHIENEN6METERVERWENDEN As String = "Schiene6MeterVerwenden"
        Protected Const c_XML_MODULTYP As String = "UnterstuetzteModulType"
        Protected Const c_XML_UNTERLEGPLATTEVERWENDEN As String = "UnterlegplatteVerwenden"
        ''' <summary>
        ''' Element holding a nested system object; its Typ attribute names the class that ReadXml
        ''' creates by reflection.
        ''' </summary>
        Protected Const c_XML_ASSEMBLYANDNAMESPACENAME As String = "Gestellsystem"

#End Region

#Region "geerbte Methoden überschreiben (MustInherit und überschreiben)"


#End Region

#Region "geerbte Methoden überschreiben (überschatten mit Shadows)"
#End Region

#Region "geerbte Methoden überschreiben (überlagern mit Overloads)"



#End Region

#Region "Interface Methoden"


#End Region

#Region "--- weitere Methoden ---"


#End Region

#Region "--- weitere Funktionen ---"
#End Region

#Region "abgeleitete Methoden"

        Private m_AnzahlGrundtraegerVerbinder As Integer
        Private m_AnzahlModultraegerVerbinder As Integer
        Private m_BerechnenGrundtraegerVerbinder As Boolean
        Private m_BerechnenModultraegerVerbinder As Boolean

        Private c_minimaleSchienenLaenge As Double

        ''' <summary>
        ''' Article-number tables shared by all instances and filled once by the shared constructor:
        ''' the standard table has five entries, the max table two.
        ''' </summary>
        Private Shared c_ArtikelNummernHakenStandard() As String
        Private Shared c_ArtikelNummernHakenMax() As String
        ''' <summary>
        ''' Runs once before the type is first used, so both tables are set before any instance or
        ''' shared member can read them.
        ''' </summary>
        Shared Sub New()
            c_ArtikelNummernHakenStandard = New String() _
                { _
                    "1900 2001 00 002", _
                    "1900 2001 00 003", _
                    "1900 2001 0018 008", _
                    "", _
                    "" _
                }
            c_ArtikelNummernHakenMax = New String() _
                { _
                    "1900 2001 00 002", _
                    "1900 2004" _
                }
        End Sub

        ''' <summary>
        ''' Declared as the interface type, although ReadXml always stores a new Haken here, so
        ''' other code reaches it only through IDachbefestigung.
        ''' </summary>
        Protected m_Dachhaken As Galnelio.Interface.Statik.IDachbefestigung

#End Region

#Region "Lastgutachten"

#End Region

#Region "Eigenschaften"

        ''' <summary>
        ''' The two profile fields are read from different elements: this one from the plain type
        ''' name, the Gt one from the type name plus Grundtraeger or from TraegerProfilArtGt.
        ''' </summary>
        Private m_TraegerProfilArt As Global.Calnovia.Typ.TraegerProfilArt
        Private m_TraegerProfilArtGt As Global.Calnovia.Typ.TraegerProfilArt

        Private m_Klemmsystem As Global.Calnovia.Typ.Klemmsystem

        Private m_Holzschraube As Global.Calnovia.Artikel.Schraube

        Private m_KlickTop As Boolean

        Private m_Schiene6MeterVerwenden As Boolean

        Private m_Stuetze As Global.Calnovia.Artikel.Stuetze
        ''' <summary>
        ''' Filled by Enum.Parse of the element text, which must match a ModulTyp member name
        ''' exactly, including case.
        ''' </summary>
        Private m_UnterstuetzterModultyp As ModulTyp

        Private m_RapidKlemmeVerwenden As Boolean
        Private m_KralleKlemmeVerwenden As Boolean
        Private m_EloxierteKlemmenVerwenden As Boolean
        Private m_UnterlegplatteVerwenden As Boolean
        Private m_AltenKabelClipVerwenden As Boolean
        Private m_Erdungsmittelklemme As Boolean

        Private m_GewuenschteStangenLaengeFuerStuecklistenBerechnung_m As Decimal

        Private m_CalnoviaDacheindeckung As Global.Calnovia.Typ.Befestigungsmittel
        Private m_HakenVariante As Global.Calnovia.Artikel.Haken.Variante

        Private m_gestellBelegung As Galnelio.Typ.GestellBelegung
        Private m_modulQuerMontagBeimZweilagigenErlaubt As Boolean

#End Region

#Region "--- XML ---"

        ''' <summary>
        ''' Expects the reader on this object's start element and leaves it after the matching end
        ''' tag, so a parent reader can go on with the next sibling.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
            Try
                Dim endElement As String
                Dim elementName As String
                Dim assemblyAndNamespaceName As String
                Dim assemblyAndNamespaceType As Type

                ' An empty element carries no settings, so all fields keep their current values
                ' and the method returns early.
                If reader.IsEmptyElement Then
                    reader.ReadString()
                    Exit Sub
                End If

                ' The start tag's name is kept so the loop can stop at this object's own end tag.
                endElement = reader.Name
                reader.ReadStartElement(endElement)

                ' Each pass either handles one child element or advances over one other node, so
                ' the reader moves forward every time round.
                Do While Not (reader.Name = endElement And reader.NodeType = Xml.XmlNodeType.EndElement)

                    If reader.NodeType = Xml.XmlNodeType.Element Then

                        elementName = reader.Name
                        Select Case elementName

                            Case c_XML_ABSTANDPVMODULEHORIZONTAL_CM
                                ' CSng converts with the current culture, so the decimal separator
                                ' in the text must match it or the conversion throws.
                                m_AbstandPVModuleHorizontal_mm = CSng(reader.ReadString())

                            Case c_XML_ABSTANDPVMODULEVERTIKAL_CM
                                m_AbstandPVModuleVertikal_mm = CSng(reader.ReadString())

                            ' Either element name fills the same field, so XML using either name
                            ' loads the same way.
                            Case NameOf(AnstellwinkelInGradOderSchienenhoeheInMm), "Anstellwinkel_grad"
                                m_Anstellwinkel_grad = CInt(reader.ReadString())

                            Case NameOf(AnzahlSchienenLagen)
                                m_AnzahlSchienenLagen = CInt(reader.ReadString())

                            ' The nested object is created anew, so nothing from an earlier read
                            ' is merged. Its ReadXml gets the reader on its start element and must
                            ' consume the whole subtree for this loop to stay aligned.
                            Case GetType(Global.Calnovia.Artikel.Haken).Name, "Dachhaken"
                                m_Dachhaken = New Global.Calnovia.Artikel.Haken()
                                m_Dachhaken.ReadXml(reader)

                            Case "KlickTop"
                                m_KlickTop = CBool(reader.ReadString())

                            Case GetType(Global.Calnovia.Typ.Klemmsystem).Name
                                m_Klemmsystem = New Global.Calnovia.Typ.Klemmsystem()
                                m_Klemmsystem.ReadXml(reader)

                            Case GetType(Global.Calnovia.Artikel.Schraube).Name, "Holzschraube"
                                m_Holzschraube = New Global.Calnovia.Artikel.Schraube()
                                m_Holzschraube.ReadXml(reader)

                            Case GetType(Global.Calnovia.Typ.TraegerProfilArt).Name
                                m_TraegerProfilArt = New Global.Calnovia.Typ.TraegerProfilArt()
                                m_TraegerProfilArt.ReadXml(reader)

                            Case GetType(Global.Calnovia.Typ.TraegerProfilArt).Name & "Grundtraeger", "TraegerProfilArtGt"
                                m_TraegerProfilArtGt = New Global.Calnovia.Typ.TraegerProfilArt()
                                m_TraegerProfilArtGt.ReadXml(reader)

                            Case c_XML_STUETZENABSTAND_CM
                                m_StuetzenAbstand_m = CSng(reader.ReadString())

                            Case NameOf(StuetzenBreite_m), "StuetzenbreiteAdapter_m"
                                m_StuetzenBreite_m = CSng(reader.ReadString())

                            Case c_XML_SCHIENEN6METERVERWENDEN
                                m_Schiene6MeterVerwenden = CBool(reader.ReadString())

                            Case "Stuetze"
                                m_Stuetze = New Global.Calnovia.Artikel.Stuetze()
                                m_Stuetze.ReadXml(reader)

                            Case c_XML_MODULTYP
                                ' GetType on the enum field yields the ModulTyp type even while
                                ' the field still holds its default; an unknown name makes
                                ' Enum.Parse throw.
                                m_UnterstuetzterModultyp = CType([Enum].Parse(m_UnterstuetzterModultyp.GetType(), reader.ReadString()), ModulTyp)

                            Case NameOf(Erdungsmittelklemme)
                                ' Assigned through the property rather than a backing field, so
                                ' whatever its setter does also applies while loading.
                                Erdungsmittelklemme = CBool(reader.ReadString())

                            Case NameOf(MitErdung)
                                MitErdung = CBool(reader.ReadString())

                            Case NameOf(RapidKlemmeVerwenden)
                                m_RapidKlemmeVerwenden = CBool(reader.ReadString())

                            Case NameOf(KralleKlemmeVerwenden)
                                m_KralleKlemmeVerwenden = CBool(reader.ReadString())

                            Case NameOf(EloxierteKlemmenVerwenden)
                                m_EloxierteKlemmenVerwenden = CBool(reader.ReadString())

                            Case c_XML_UNTERLEGPLATTEVERWENDEN
                                m_UnterlegplatteVerwenden = CBool(reader.ReadString())

                            Case NameOf(AltenKabelClipVerwenden)
                                AltenKabelClipVerwenden = CBool(reader.ReadString())

                            Case c_XML_ASSEMBLYANDNAMESPACENAME

                                ' GetAttribute returns Nothing when the element has no Typ
                                ' attribute.
                                assemblyAndNamespaceName = reader.GetAttribute("Typ")

                                ' Type.GetType returns Nothing for a name it cannot resolve; a
                                ' name without an assembly part is looked up only in the calling
                                ' assembly and the core library.
                                assemblyAndNamespaceType = Type.GetType(assemblyAndNamespaceName)

                                ' The Typ attribute picks the class to create. It is instantiated
                                ' only if it is a concrete class implementing IGestellsystem.
                                ' CreateInstance with no arguments needs a public parameterless
                                ' constructor. Any other type has its whole subtree skipped so the
                                ' loop stays in step.
                                If assemblyAndNamespaceType IsNot Nothing _
                                    AndAlso assemblyAndNamespaceType.IsClass _
                                    AndAlso Not assemblyAndNamespaceType.IsAbstract _
                                    AndAlso GetType(Galnelio.Interface.Gestellsystem.IGestellsystem).IsAssignableFrom(assemblyAndNamespaceType) Then
                                    m_IGestellsystem = CType( _
                                        assemblyAndNamespaceType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing) _
                                        , Galnelio.Interface.Gestellsystem.IGestellsystem)
                                    ' The created object reads its own subtree, including the
                                    ' Gestellsystem end tag, from the current position.
                                    m_IGestellsystem.ReadXml(reader)
                                Else
                                    reader.Skip()
                                End If

                            Case GetType(Galnelio.Typ.Dachkonstruktion).Name
                                ' Set through the property, so the new Dachkonstruktion replaces
                                ' any earlier one before it parses its subtree.
                                Dachkonstruktion = New Galnelio.Typ.Dachkonstruktion()
                                Dachkonstruktion.ReadXml(reader)

                            Case c_XML_GEWUENSCHTE_STANGENLAENGE_FUER_STUECKLISTEN_BERECHNUNG
                                ' CDec also follows the current culture, so "2.5" and "2,5" parse
                                ' differently depending on the machine's settings.
                                GewuenschteStangenLaengeFuerStuecklistenBerechnung_m = CDec(reader.ReadString())

                            Case GetType(Global.Calnovia.Typ.Befestigungsmittel).Name
                                m_CalnoviaDacheindeckung = New Global.Calnovia.Typ.Befestigungsmittel()
                                m_CalnoviaDacheindeckung.ReadXml(reader)

                            Case c_XML_HAKENVARIANTE, "HakenVariante"
                                ' Both element names are accepted, and the text must be a Variante
                                ' member name or Enum.Parse throws.
                                m_HakenVariante = CType([Enum].Parse(GetType(Global.Calnovia.Artikel.Haken.Variante), reader.ReadString()), Global.Calnovia.Artikel.Haken.Variante)

                            Case NameOf(GestellBelegung)
                                ' Created through the property first and then filled, so the
                                ' property already refers to the instance while it reads.
                                GestellBelegung = New Galnelio.Typ.GestellBelegung()
                                GestellBelegung.ReadXml(reader)

                            ' Unrecognised element names are not an error: an empty element is
                            ' stepped over with Read, otherwise ReadString consumes its text.
                            Case Else
                                If reader.IsEmptyElement Then
                                    reader.Read()
                                Else
                                    reader.ReadString()
                                End If

                        End Select

                    Else
                        ' Whitespace, comments and other non-element nodes are passed one at a
                        ' time; if the input ends first, the method returns without reading an end
                        ' tag.
                        If Not reader.Read() Then
                            Exit Sub
                        End If
                    End If

                Loop

                ' Consumes this object's end tag so the caller's reader sits on the next node
                ' after it.
                reader.ReadEndElement()

            Catch ex As Exception
                ' Throw without an argument rethrows the same exception with its stack trace, so
                ' conversion and parse errors reach the caller unchanged.
                Throw
            End Try
        End Sub

#End Region


    End Class
End Namespace
