' Keeps a table that maps each WR article number to how EinspeiseManagement nach EEG is realised
' in three power bands (below 30, below 100, and from 100 kWp). The table is held in one shared
' instance. On first access it is filled by deserializing an XML file from the database path into
' a temporary instance and copying that instance's entries. ReadXml and WriteXml define the file
' format: a root element of Item elements, each with a WR_ArtNr attribute and one child element
' per band. The two query methods pick the band from the PV power, then either answer yes or no or
' return the accessory article through the article delegate.
Imports System.Xml.Serialization
Imports System.Xml

Namespace Galnelio.ACAnschlussplan
    Public Class EinspeiseManagementNachEEG
        Implements IXmlSerializable

        ''' <summary>
        ''' Signature of the lookup for an accessory article by article number; the query methods
        ''' treat a Nothing result as meaning the article is not available.
        ''' </summary>
        Public Delegate Function DelegateGetArtikelAusDatenbank(p_Artikelnummer As String) As Galnelio.Artikel.Artikel

        ''' <summary>
        ''' File name only; GetEinspeisemanagementdatei joins it with the database path, so the
        ''' existence check and loading always use the same location.
        ''' </summary>
        Private Shared ReadOnly Einspeisemanagementdatei = "Einspeisemanagementfreigaben.xml"   ' Standarddateiname in dem sich die Einspeisemanagementfreigaben befinden.
        Private Shared s_Instance As EinspeiseManagementNachEEG             ' Singleton
        ''' <summary>
        ''' Bound when the object is built; every accessory lookup in both query methods goes
        ''' through this delegate.
        ''' </summary>
        Private ReadOnly m_FuncGetArtikel As DelegateGetArtikelAusDatenbank = AddressOf ModPVscout.getArtikelAusDB
        ''' <summary>
        ''' Entries are added with Add everywhere, so a duplicate WR article number, whether from
        ''' the file or from AddItem, throws ArgumentException.
        ''' </summary>
        Private ReadOnly m_Dic As New Dictionary(Of String, EinspeiseManagementNachEEGItem)   ' WR ArtikelNr -> EinspeiseManagementNachEEGItem

        Private Shared Function GetEinspeisemanagementdatei() As String
            Return Galnelio.Helper.IO.CombinePathAndFileName(ModPfadangaben.getPfadDatabase, Einspeisemanagementdatei)
        End Function

        ''' <summary>
        ''' Checked again on every call of IstEinspeiseManagementNachEEGMoeglich, so a missing file
        ''' makes that method return False even while entries are loaded.
        ''' </summary>
        Public Shared Function IstEinspeisemanagementdateiVorhanden() As Boolean

            Return System.IO.File.Exists(GetEinspeisemanagementdatei)
        End Function

        ''' <summary>
        ''' Private, so the shared instance and the temporary instance used for loading are the only
        ''' ways this class is created.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Loading is tied to the dictionary being empty, not to first creation. After
        ''' ClearArtikelDatenbankFuerEinspeiseManagementNachEEG, the next access without p_DoNotLoad
        ''' reads the file again. Passing True returns the instance without loading, for example to
        ''' fill it by AddItem and write it out.
        ''' </summary>
        Public Shared ReadOnly Property Instance(Optional p_DoNotLoad As Boolean = False) As EinspeiseManagementNachEEG
            Get
                If s_Instance Is Nothing Then
                    s_Instance = New EinspeiseManagementNachEEG
                End If
                ' A file that yields no items leaves Count at 0, so it is read again on every such
                ' access.
                If Not p_DoNotLoad AndAlso s_Instance.m_Dic.Count <= 0 Then
                    s_Instance.LeseArtikelDatenbankFuerEinspeiseManagementNachEEGein()
                End If
                Return s_Instance
            End Get
        End Property

#Region " IXmlSerializable Members "

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Entries read here are appended to m_Dic and not replaced. On any exception the message
        ''' goes to the console, and the items added up to that point stay in the dictionary.
        ''' </summary>
        Public Sub ReadXml(p_XmlReader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
            Try
                ' A self-closing root has no end tag for the loop below to find, so it is consumed
                ' and the method returns with no items.
                If p_XmlReader.IsEmptyElement Then
                    p_XmlReader.ReadElementString()
                    Return
                End If

                Dim startTagElementName As String = p_XmlReader.LocalName
                p_XmlReader.ReadStartElement(startTagElementName)

                ' Stops at the end tag whose local name matches the start tag. Every other node
                ' that is not an Item element is passed over with Read.
                Do Until p_XmlReader.LocalName = startTagElementName And p_XmlReader.NodeType = System.Xml.XmlNodeType.EndElement
                    If p_XmlReader.NodeType = System.Xml.XmlNodeType.Element Then
                        If p_XmlReader.LocalName = "Item" Then
                            ' The attribute is taken before ReadStartElement, because once the
                            ' reader moves inside the element its attributes are no longer on the
                            ' current node.
                            Dim WrArtNr As String = p_XmlReader.GetAttribute("WR_ArtNr")
                            Dim zeile As New EinspeiseManagementNachEEGItem
                            Dim itemElementName As String = p_XmlReader.LocalName
                            p_XmlReader.ReadStartElement(itemElementName)
                            Do Until p_XmlReader.LocalName = itemElementName And p_XmlReader.NodeType = System.Xml.XmlNodeType.EndElement
                                If p_XmlReader.NodeType = System.Xml.XmlNodeType.Element Then
                                    Dim ElementName As String = p_XmlReader.LocalName
                                    Select Case ElementName
                                        Case "Kleiner30kWp"
                                            ' The helper sets the band's Realisierung and
                                            ' accessory number through its ByRef arguments and
                                            ' moves the reader past the band element.
                                            Me.ReadXmlEinspeiseManagementNachEEGLoesungen(p_XmlReader, zeile.Kleiner30kWp, zeile.Kleiner30kWpArtikelnummer)
                                        Case "Kleiner100kWp"
                                            Me.ReadXmlEinspeiseManagementNachEEGLoesungen(p_XmlReader, zeile.Kleiner100kWp, zeile.Kleiner100kWpArtikelnummer)
                                        Case "Ab100kWp"
                                            Me.ReadXmlEinspeiseManagementNachEEGLoesungen(p_XmlReader, zeile.Ab100kWp, zeile.Ab100kWpArtikelnummer)
                                        Case Else
                                            ' Unknown child elements of an Item are stepped over
                                            ' one node at a time.
                                            p_XmlReader.Read()
                                    End Select
                                Else
                                    p_XmlReader.Read()
                                End If
                            Loop

                            ' An Item with missing band elements is still added; those bands keep
                            ' the values of a freshly created EinspeiseManagementNachEEGItem.
                            m_Dic.Add(WrArtNr, zeile)
                        Else
                            p_XmlReader.Read()
                        End If
                    Else
                        p_XmlReader.Read()
                    End If
                Loop

                p_XmlReader.ReadEndElement()

            Catch ex As Exception
                Console.WriteLine("Fehler beim Einlesen R102Kit." & ex.Message & vbLf & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Writes the same shape ReadXml expects. Every dictionary entry becomes an Item with all
        ''' three band elements, so a written file always has complete items.
        ''' </summary>
        Public Sub WriteXml(p_XmlWriter As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
            p_XmlWriter.WriteStartElement("EinspeiseManagementNachEEGList")
            Dim dicEnumerator = m_Dic.GetEnumerator
            Do While dicEnumerator.MoveNext
                p_XmlWriter.WriteStartElement("Item")
                p_XmlWriter.WriteAttributeString("WR_ArtNr", dicEnumerator.Current.Key)
                Me.WriteXmlEinspeiseManagementNachEEGLoesungen(p_XmlWriter, "Kleiner30kWp", dicEnumerator.Current.Value.Kleiner30kWp, dicEnumerator.Current.Value.Kleiner30kWpArtikelnummer)
                Me.WriteXmlEinspeiseManagementNachEEGLoesungen(p_XmlWriter, "Kleiner100kWp", dicEnumerator.Current.Value.Kleiner100kWp, dicEnumerator.Current.Value.Kleiner100kWpArtikelnummer)
                Me.WriteXmlEinspeiseManagementNachEEGLoesungen(p_XmlWriter, "Ab100kWp", dicEnumerator.Current.Value.Ab100kWp, dicEnumerator.Current.Value.Ab100kWpArtikelnummer)
                p_XmlWriter.WriteEndElement()
            Loop
            p_XmlWriter.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The Realisierung attribute is turned back into the enum from its name. ArtNr may be
        ''' absent, in which case GetAttribute yields Nothing. The single Read moves past an empty
        ''' band element such as the ones WriteXml produces.
        ''' </summary>
        Private Sub ReadXmlEinspeiseManagementNachEEGLoesungen(p_XmlReader As System.Xml.XmlReader, ByRef p_EinspeiseManagementNachEEGRealisierung As EinspeiseManagementNachEEGRealisierung, ByRef p_ArtNrZubehoer As String)
            p_EinspeiseManagementNachEEGRealisierung = CType(Galnelio.Helper.Enum.getEnumFromName(GetType(EinspeiseManagementNachEEGRealisierung), p_XmlReader.GetAttribute("Realisierung")), EinspeiseManagementNachEEGRealisierung)
            p_ArtNrZubehoer = p_XmlReader.GetAttribute("ArtNr")
            p_XmlReader.Read()
        End Sub

        Private Sub WriteXmlEinspeiseManagementNachEEGLoesungen(p_XmlWriter As System.Xml.XmlWriter, p_ElementName As String, p_EinspeiseManagementNachEEGRealisierung As EinspeiseManagementNachEEGRealisierung, p_ArtNrZubehoer As String)
            p_XmlWriter.WriteStartElement(p_ElementName)
            p_XmlWriter.WriteAttributeString("Realisierung", Galnelio.Helper.Enum.getEnumName(GetType(EinspeiseManagementNachEEGRealisierung), p_EinspeiseManagementNachEEGRealisierung))
            ' An empty accessory number is not written, so after a round trip it comes back as
            ' Nothing; the IsNullOrEmpty checks in the query methods treat both alike.
            If Not String.IsNullOrEmpty(p_ArtNrZubehoer) Then
                p_XmlWriter.WriteAttributeString("ArtNr", p_ArtNrZubehoer)
            End If
            p_XmlWriter.WriteEndElement()
        End Sub

#End Region

        Private Sub LeseArtikelDatenbankFuerEinspeiseManagementNachEEGein()
            ' Deserialization fills a separate instance built through the private constructor, and
            ' its entries are then copied into this one. The copy uses Add, so a key already
            ' present here throws.
            Dim x_Einspeisemanagement As EinspeiseManagementNachEEG = New EinspeiseManagementNachEEG
            g_SerializerDatenbanken.startDeSerialize(GetEinspeisemanagementdatei(), x_Einspeisemanagement, Galnelio.Helper.XML.enumSerialisationType.XMLSerialisation)
            For Each zeile As KeyValuePair(Of String, EinspeiseManagementNachEEGItem) In x_Einspeisemanagement.m_Dic
                m_Dic.Add(zeile.Key, zeile.Value)
            Next
        End Sub

        ''' <summary>
        ''' Writes this instance to whatever path is given, which need not be the file that Instance
        ''' loads from.
        ''' </summary>
        Public Sub SchreibeArtikelDatenbankFuerEinspeiseManagementNachEEG(p_DateinameMitPfad As String)
            g_SerializerDatenbanken.startSerialize(Of EinspeiseManagementNachEEG)(p_DateinameMitPfad, Me, Galnelio.Helper.XML.enumSerialisationType.XMLSerialisation)
        End Sub

        Public Sub ClearArtikelDatenbankFuerEinspeiseManagementNachEEG()
            m_Dic.Clear()
        End Sub

        ''' <summary>
        ''' Below 30 uses Kleiner30kWp, from 30 up to below 100 uses Kleiner100kWp, and the rest
        ''' uses Ab100kWp. For example, 30 kWp fails the first test and passes the second, so
        ''' Kleiner100kWp applies. The result is False when the file is missing, when the WR number
        ''' is unknown, or when the band value matches none of the three cases.
        ''' </summary>
        Public Function IstEinspeiseManagementNachEEGMoeglich(p_ArtikelnummerWechselrichter As String, p_PVGeneratorleistungInkWp As Double) As Boolean
            If IstEinspeisemanagementdateiVorhanden() Then
                If m_Dic.ContainsKey(p_ArtikelnummerWechselrichter) Then
                    Dim WrArtikel = m_Dic(p_ArtikelnummerWechselrichter)
                    If p_PVGeneratorleistungInkWp < 30 Then

                        Select Case WrArtikel.Kleiner30kWp
                            Case EinspeiseManagementNachEEGRealisierung.InternOhneZubehoer : Return True
                            Case EinspeiseManagementNachEEGRealisierung.NichtMoeglich : Return False
                            ' For Zubehoer the answer depends on whether the accessory article can
                            ' be found. An empty accessory number throws NullReferenceException
                            ' rather than returning False.
                            Case EinspeiseManagementNachEEGRealisierung.Zubehoer : If Not String.IsNullOrEmpty(WrArtikel.Kleiner30kWpArtikelnummer) Then Return m_FuncGetArtikel(WrArtikel.Kleiner30kWpArtikelnummer) IsNot Nothing Else Throw New NullReferenceException("")
                        End Select
                    ElseIf p_PVGeneratorleistungInkWp < 100 Then
                        Select Case WrArtikel.Kleiner100kWp
                            Case EinspeiseManagementNachEEGRealisierung.InternOhneZubehoer : Return True
                            Case EinspeiseManagementNachEEGRealisierung.NichtMoeglich : Return False
                            Case EinspeiseManagementNachEEGRealisierung.Zubehoer : If Not String.IsNullOrEmpty(WrArtikel.Kleiner100kWpArtikelnummer) Then Return m_FuncGetArtikel(WrArtikel.Kleiner100kWpArtikelnummer) IsNot Nothing Else Throw New NullReferenceException("")
                        End Select
                    Else
                        Select Case WrArtikel.Ab100kWp
                            Case EinspeiseManagementNachEEGRealisierung.InternOhneZubehoer : Return True
                            Case EinspeiseManagementNachEEGRealisierung.NichtMoeglich : Return False
                            Case EinspeiseManagementNachEEGRealisierung.Zubehoer : If Not String.IsNullOrEmpty(WrArtikel.Ab100kWpArtikelnummer) Then Return m_FuncGetArtikel(WrArtikel.Ab100kWpArtikelnummer) IsNot Nothing Else Throw New NullReferenceException("")
                        End Select

                    End If
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Uses the same band limits as IstEinspeiseManagementNachEEGMoeglich but does not check
        ''' that the file exists. It returns an article only when the band is Zubehoer, and Nothing
        ''' otherwise or for an unknown WR number. The result can still be Nothing if the delegate
        ''' finds no article.
        ''' </summary>
        Public Function GetZubehoerArtikelFuerDasEinspeiseManagementNachEEG(p_ArtikelnummerWechselrichter As String, p_PVGeneratorleistungInkWp As Double) As Galnelio.Artikel.Artikel
            If m_Dic.ContainsKey(p_ArtikelnummerWechselrichter) Then
                Dim WrArtikel = m_Dic(p_ArtikelnummerWechselrichter)
                If p_PVGeneratorleistungInkWp < 30 Then
                    If WrArtikel.Kleiner30kWp = EinspeiseManagementNachEEGRealisierung.Zubehoer Then
                        If String.IsNullOrEmpty(WrArtikel.Kleiner30kWpArtikelnummer) Then Throw New NullReferenceException("")
                        Return m_FuncGetArtikel(WrArtikel.Kleiner30kWpArtikelnummer)
                    End If
                ElseIf p_PVGeneratorleistungInkWp < 100 Then
                    If WrArtikel.Kleiner100kWp = EinspeiseManagementNachEEGRealisierung.Zubehoer Then
                        If String.IsNullOrEmpty(WrArtikel.Kleiner100kWpArtikelnummer) Then Throw New NullReferenceException("")
                        Return m_FuncGetArtikel(WrArtikel.Kleiner100kWpArtikelnummer)
                    End If
                Else
                    If WrArtikel.Ab100kWp = EinspeiseManagementNachEEGRealisierung.Zubehoer Then
                        If String.IsNullOrEmpty(WrArtikel.Ab100kWpArtikelnummer) Then Throw New NullReferenceException("")
                        Return m_FuncGetArtikel(WrArtikel.Ab100kWpArtikelnummer)
                    End If
                End If
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' A WR number that is already present throws ArgumentException; the stored item is the
        ''' caller's object itself.
        ''' </summary>
        Public Sub AddItem(p_WrArtNr As String, p_EinspeiseManagementNachEEGItem As EinspeiseManagementNachEEGItem)
            Me.m_Dic.Add(p_WrArtNr, p_EinspeiseManagementNachEEGItem)
        End Sub

    End Class

End Namespace
