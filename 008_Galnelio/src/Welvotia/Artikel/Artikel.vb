' Extends the base Artikel with two text fields, Suchbegriff and Garleren, plus the Lieferant and
' Einbauanleitung properties. ReadXml walks the child elements of the current element and hands
' each one to ReadXmlSelect, which reads the two own elements and passes every other name to the
' base class. WriteXml writes the base content first and then the two own elements. The shared
' Equals holds all comparison logic, and the instance Equals and both operators call it. Copies go
' through CopyTo into the base helpers CopySpezial and CopySpezial2.
#Region " Imports "

Imports System
Imports System.Drawing.Image
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Datentypen
Imports System.Xml

#End Region

Namespace Welvotia.Artikel
    Public Class Artikel
        Inherits Galnelio.Artikel.Artikel

#Region " IXmlSerializable "
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' An empty element such as <Artikel/> has no children, so it is consumed and every
                ' field keeps its default.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                ' The root name is kept so the loop can tell its own closing tag apart from the
                ' end tags of child elements.
                Dim lRootName As String = p_reader.LocalName

                p_reader.ReadStartElement(lRootName)

                ' Non-element nodes such as whitespace are stepped over. Each element goes to
                ' ReadXmlSelect, and a False result advances one node so an unhandled element
                ' cannot stall the loop.
                While True
                    If p_reader.LocalName = lRootName And p_reader.NodeType = XmlNodeType.EndElement Then
                        Exit While
                    ElseIf p_reader.NodeType <> XmlNodeType.Element Then
                        If Not p_reader.Read Then
                            ' The stream ended before the root end tag, so the method returns
                            ' without calling ReadEndElement.
                            Return
                        End If

                        Continue While
                    End If

                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Read()
                    End If
                End While

                ' Consumes the root end tag, which leaves the reader just after this element for
                ' the caller.
                p_reader.ReadEndElement()

            Catch ex As Exception
                ' Rethrows unchanged, so callers see the original exception and stack trace.
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect( _
            ByVal p_reader As System.Xml.XmlReader) As Boolean

            Dim lName As String

            lName = p_reader.LocalName

            ' The children of an UnknownElement are read through ReadXml into this same instance.
            If lName = "UnknownElement" Then
                Me.ReadXml(p_reader)
            ElseIf lName = "Suchbegriff" Then
                ' ReadElementString already moves past the end tag, which is why True is returned
                ' and ReadXml does not advance again.
                Me.m_Suchbegriff = CStr(p_reader.ReadElementString())
            ElseIf lName = "Garleren" Then
                Me.m_Garleren = CStr(p_reader.ReadElementString())
            Else
                ' The base result decides whether ReadXml still has to advance the reader.
                Return MyBase.ReadXmlSelect(p_reader)
            End If

            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            ' Reading does not depend on this order, because ReadXmlSelect dispatches by element
            ' name.
            MyBase.WriteXml(writer)

            writer.WriteElementString("Suchbegriff", m_Suchbegriff)
            writer.WriteElementString("Garleren", m_Garleren)

        End Sub

#End Region


#Region "Constructors"

        ''' <summary>
        ''' New
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' The other constructors chain here through MyClass.New, so init runs exactly once for
            ' each instance.
            init()
        End Sub

        ''' <summary>Kopieren eines Artikels</summary>
        ''' <param name="p_artikel">Artikel</param>
        Public Sub New(ByVal p_artikel As Artikel)
            MyClass.New()
            ' Full copy (onlyBaseClass False) from the source into the fresh instance.
            p_artikel.CopyTo(Me, False)
        End Sub

        ''' <summary>
        ''' Neuer Artikel aus der Garleren-Artikeltabelle (ModDatenbankGarleRen): Artikelnummer, Bezeichnung
        ''' (erste Beschreibung), Format (zweite Beschreibung), Einheit, Hersteller, Lieferant, Einbauanleitung.
        ''' </summary>
        Public Sub New(ByVal p_ArtNr As String, ByVal p_Bezeichnung As ArtikelText, ByVal p_Format As ArtikelText, ByVal p_Einheit As Unit, ByVal p_Hersteller As String, ByVal p_Lieferant As String, ByVal p_Einbauanleitung As String)
            ' The description goes into Beschreibung1 and the format into Beschreibung2.
            MyClass.New()
            Me.Artikelnummer = p_ArtNr
            Me.Beschreibung1 = p_Bezeichnung
            Me.Beschreibung2 = p_Format
            Me.Einheit = p_Einheit
            Me.Hersteller = p_Hersteller
            Me.Lieferant = p_Lieferant
            Me.Einbauanleitung = p_Einbauanleitung
        End Sub

        ''' <summary>
        ''' Both properties start as empty strings, never Nothing.
        ''' </summary>
        Public Property Lieferant As String = String.Empty
        Public Property Einbauanleitung As String = String.Empty
#End Region

#Region "Methods"

        Public Overloads Function Copy() As Artikel
            Return New Artikel(Me)
        End Function

        ''' <summary>
        ''' Interne Methode zum Kopieren des Artikels
        ''' </summary>
        ''' <param name="p_MelvaToArtikel">Artikel Objekt in das kopiert werden soll</param>
        ''' <param name="onlyBaseClass">True zum kopieren nur der Basisklasse, False für vollständige Kopie des Artikels</param>
        Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
            Dim MelvaToArtikel As Object

            ' Both branches use Me as the source. The flag only selects CopySpezial2 for a
            ' base-only copy or CopySpezial for a full copy.
            If onlyBaseClass Then
                MelvaToArtikel = Me
                CopySpezial2(MelvaToArtikel, p_MelvaToArtikel, onlyBaseClass)
            Else
                MelvaToArtikel = Me
                CopySpezial(MelvaToArtikel, p_MelvaToArtikel, onlyBaseClass, Nothing)
            End If
        End Sub

#End Region


#Region "Shared"

        ''' <summary>
        ''' Vergleich zweier Objekte 
        ''' </summary>
        ''' <param name="p_objA">Objekt 1</param>
        ''' <param name="p_objB">Objekt 2</param>
        ''' <returns>Boolean</returns>
        Public Shared Shadows Function Equals(ByVal p_objA As Artikel, _
                                               ByVal p_objB As Artikel) As Boolean

            ' This also covers two Nothing references, so Nothing = Nothing gives True.
            If p_objA Is p_objB Then
                Return True
            End If

            If p_objA Is Nothing Then
                Return False
            ElseIf p_objB Is Nothing Then
                Return False
            End If

            ' The runtime types must match exactly, so a derived instance never equals a plain
            ' Artikel that holds the same data.
            If p_objA.GetType.Equals(p_objB.GetType) = False Then
                Return False
            End If

            ' Both arguments are non-Nothing and typed Artikel here, so this branch is the one
            ' taken.
            If (TypeOf (p_objA) Is Artikel) Then
                Dim lclart As Artikel = p_objA
                Dim lclartB As Artikel = p_objB

                ' Compared fields are Artikelnummer, Hersteller, Beschreibung1, Einheit, Image,
                ' Suchbegriff and Garleren. Beschreibung2, Lieferant and Einbauanleitung do not
                ' take part.
                If p_objA.Artikelnummer <> p_objB.Artikelnummer Then Return False
                If p_objA.Hersteller <> p_objB.Hersteller Then Return False
                If Not ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then Return False
                If Not Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then Return False

                ' If one image is present and the other is missing, the articles are unequal. If
                ' both are present, they must be Equal.
                If Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then Return False
                If p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then Return False
                If Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                    If Not p_objA.Image.Equals(p_objB.Image) Then Return False
                End If

                ' VB string comparison treats Nothing like "", so an unset Suchbegriff equals an
                ' empty one.
                If lclart.m_Suchbegriff <> lclartB.m_Suchbegriff Then Return False
                If lclart.m_Garleren <> lclartB.m_Garleren Then Return False

                Return True
            Else
                Return True
            End If

        End Function

        Public Shadows Function Equals(ByVal p_obj As Artikel) As Boolean
            ' Passes Me as the first argument, so a Nothing argument yields False.
            Return Artikel.Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Both operators delegate, so a = b is True when both sides are Nothing.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As Artikel, _
        ByVal p_objB As Artikel) As Boolean
            Return Artikel.Equals(p_objA, p_objB)
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Artikel, _
        ByVal p_objB As Artikel) As Boolean
            Return Not Artikel.Equals(p_objA, p_objB)
        End Operator

#End Region


#Region "Eigenschaften"
        ''' <summary>
        ''' These fields stay Nothing until they are set or read from XML.
        ''' </summary>
        Private m_Suchbegriff As String
        Private m_Garleren As String

        Public Property Suchbegriff() As String
            Get
                Return m_Suchbegriff
            End Get
            Set(ByVal Value As String)
                m_Suchbegriff = Value
            End Set
        End Property
        Public Property Garleren() As String
            Get
                Return m_Garleren
            End Get
            Set(ByVal Value As String)
                m_Garleren = Value
            End Set
        End Property


#End Region

        ' Aus den Aufrufern (GarleRen-Datenbank): die Bezeichnung des Artikels (Beschreibung1) als Text, nie Nothing.
        Public Function GetArtikelBezeichnungAsString() As String
            If Me.Beschreibung1 Is Nothing Then Return ""
            ' The If fallback also catches a ToString result of Nothing.
            Return If(Me.Beschreibung1.ToString(), "")
        End Function

        ' Die GarleRen-Bezeichnung, nach der die Datenbank Artikel sucht, nie Nothing.
        Public Function GetNonNullV5Bezeichnung() As String
            ' Maps an unset Garleren to String.Empty, so callers never get Nothing.
            If Me.Garleren Is Nothing Then Return String.Empty
            Return Me.Garleren
        End Function

    End Class  'Artikel

End Namespace
