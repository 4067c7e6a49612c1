' Klemme is an article record for a module clamp, adding a module thickness range, grounding and
' anodizing flags, a module spacing, a frame type and a clamp type to the fields it inherits from
' Artikel. ReadXml walks the child elements of its own element and hands each one to
' ReadXmlSelect, which fills a field by element name or passes unknown names to the base class.
' WriteXml writes the base fields first and then this class's own fields as child elements in the
' names ReadXmlSelect expects. Equals, the = and <> operators and Copy all work on the same set of
' fields.
Imports Galnelio.Typ

Namespace MiveTro.Artikel

    <System.Diagnostics.DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")>
    Public Class Klemme
        Inherits Galnelio.Artikel.Artikel


        ' Artikelnummern
        Public Const c_ArtNrLaminatMittelklemme = "GPV-01-0003-26"
        Public Const c_ArtNrLaminatEndklemme = "GPV-01-0003-27"

        Public Const c_ArtNrLaminatMittelklemmePro = "GPV-01-0003-43"
        Public Const c_ArtNrLaminatEndklemmePro = "GPV-01-0003-42"

#Region "Eigenschaften"

        Private m_MinModulDicke_mm As Decimal
        Private m_MaxModulDicke_mm As Decimal
        Private m_MitErdung As Boolean
        Private m_AbstandPVModule_mm As Decimal
        Private m_RahmenArt As PVModulrahmen
        Private m_KlemmenArt As KlemmenArt
        Private m_Eloxiert As Boolean


#End Region

#Region "Serialisierung"

        ''' <summary>
        ''' Any exception ends reading and is passed on to the caller; the fields read before it
        ''' keep their new values.
        ''' </summary>
        Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)

            Dim name As String
            Try

                ' A self-closing element has no children, so it is consumed whole and every field
                ' keeps its current value.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                name = p_reader.LocalName
                p_reader.ReadStartElement(name)

                ' Each pass either consumes a whole child element or moves one node forward, so
                ' the loop ends at the matching end tag. If the input runs out first, it returns
                ' without reading an end tag.
                Do
                    If p_reader.LocalName = name And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                        Exit Do
                    End If

                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        ' ReadXmlSelect must consume the whole element when it returns True. When
                        ' it returns False, Skip discards the element with its subtree, so unknown
                        ' elements are ignored rather than failing.
                        If Not Me.ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        Return
                    End If
                Loop

                ' This consumes the outer end tag, leaving the reader on the node after this
                ' element for the caller.
                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub


        ''' <summary>
        ''' Fügt die in der XML definierten Objekteigenschaften zum Objekt hinzu. 
        ''' Ist das Element keine Eigenschaft dieses Objekts, entscheidet die Basisklasse.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
            Dim name As String

            name = p_reader.LocalName

            ' A nested element of the same name is read into this same object by recursion. Its
            ' values overwrite the fields that were already read.
            If (name = "Klemme") Then
                Me.ReadXml(p_reader)
            ElseIf (name = "MinModulDicke_mm") Then
                ' XmlConvert uses the invariant XML format, so "1.5" parses but "1,5" throws a
                ' FormatException. This applies to all the decimal and boolean fields here.
                m_MinModulDicke_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())
            ElseIf (name = "MaxModulDicke_mm") Then
                m_MaxModulDicke_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())
            ElseIf (name = "MitErdung") Then
                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0", so both spellings
                ' read back.
                m_MitErdung = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())
            ElseIf (name = "AbstandPVModule_mm") Then
                m_AbstandPVModule_mm = System.Xml.XmlConvert.ToDecimal(p_reader.ReadElementString())
            ElseIf (name = "RahmenArt") Then
                ' A new frame object is created on each read, so the reference that was held
                ' before is replaced rather than filled in. The nested object reads its own
                ' element from the current reader position.
                m_RahmenArt = New PVModulrahmen()
                m_RahmenArt.ReadXml(p_reader)
            ElseIf (name = "KlemmenArt") Then
                m_KlemmenArt = New KlemmenArt()
                m_KlemmenArt.ReadXml(p_reader)
            ElseIf (name = "Eloxiert") Then
                m_Eloxiert = System.Xml.XmlConvert.ToBoolean(p_reader.ReadElementString())
            Else
                ' The base class decides for any other name. Its result tells ReadXml whether the
                ' element was consumed.
                Return MyBase.ReadXmlSelect(p_reader)
            End If

            Return True
        End Function


        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)

            ' Reading dispatches by element name, so the order of the base and own elements is not
            ' significant. The names must stay equal to those tested in ReadXmlSelect.
            MyBase.WriteXml(writer)

            'Selbstbedingten Eigenschaften speichern
            writer.WriteElementString("MinModulDicke_mm", System.Xml.XmlConvert.ToString(m_MinModulDicke_mm))
            writer.WriteElementString("MaxModulDicke_mm", System.Xml.XmlConvert.ToString(m_MaxModulDicke_mm))
            writer.WriteElementString("MitErdung", System.Xml.XmlConvert.ToString(m_MitErdung))
            writer.WriteElementString("AbstandPVModule_mm", System.Xml.XmlConvert.ToString(m_AbstandPVModule_mm))
            writer.WriteElementString("Eloxiert", System.Xml.XmlConvert.ToString(m_Eloxiert))

            'Speichern von Objekteigenschaften
            If m_RahmenArt IsNot Nothing Then
                ' The wrapper name written here is the name ReadXmlSelect switches on to build the
                ' nested object.
                writer.WriteStartElement("RahmenArt")
                m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

            If m_KlemmenArt IsNot Nothing Then
                writer.WriteStartElement("KlemmenArt")
                m_KlemmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

#End Region

        Public Sub New()
            MyBase.New()

        End Sub

#Region "Operatoren"

        Public Overloads Shared Function Equals(objA As Klemme, objB As Klemme) As Boolean
            ' The base class fields are compared first, and any mismatch there ends the
            ' comparison.
            If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then
                Return False
            End If

            ' CObj with Is tests references without calling the overloaded = operator, which would
            ' call back into this method.
            If CObj(objA) Is Nothing OrElse CObj(objB) Is Nothing Then
                Return CObj(objA) Is CObj(objB)
            End If

            ' Decimal comparison is numeric, so 1.0 and 1.00 count as equal.
            If Not (objA.m_MinModulDicke_mm = objB.m_MinModulDicke_mm) Then
                Return False
            End If
            If Not (objA.m_MaxModulDicke_mm = objB.m_MaxModulDicke_mm) Then
                Return False
            End If
            If Not (objA.m_MitErdung = objB.m_MitErdung) Then
                Return False
            End If
            If Not (objA.m_AbstandPVModule_mm = objB.m_AbstandPVModule_mm) Then
                Return False
            End If
            ' The nested objects are compared with their own shared Equals and not by reference.
            If Not (PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt)) Then
                Return False
            End If
            If Not (KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt)) Then
                Return False
            End If
            If Not (objA.m_Eloxiert = objB.m_Eloxiert) Then
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' This copies the base fields and this class's own fields into a new instance.
        ''' </summary>
        Public Function Copy() As Klemme
            Dim Neu As New Klemme

            Neu.UpdateDatum = MyBase.UpdateDatum
            Neu.Artikelnummer = MyBase.Artikelnummer
            Neu.Hersteller = MyBase.Hersteller
            Neu.Einheit = MyBase.Einheit
            Neu.Image = MyBase.Image
            Neu.HerstellerID = MyBase.HerstellerID
            Neu.HerstellerWeb = MyBase.HerstellerWeb
            Neu.VersionsNummer = MyBase.VersionsNummer
            Neu.BestellNummer = MyBase.BestellNummer
            Neu.VersionsZusatzNummer = MyBase.VersionsZusatzNummer
            Neu.Preis = MyBase.Preis
            Neu.Beschreibung1 = MyBase.Beschreibung1
            Neu.Beschreibung2 = MyBase.Beschreibung2
            Neu.Verpackungseinheit = MyBase.Verpackungseinheit
            Neu.IstEigenerArtikel = MyBase.IstEigenerArtikel

            Neu.MinModulDicke_mm = Me.MinModulDicke_mm
            Neu.MaxModulDicke_mm = Me.MaxModulDicke_mm
            Neu.MitErdung = Me.MitErdung
            Neu.AbstandPVModule_mm = Me.AbstandPVModule_mm
            ' Only the reference is assigned, so the copy and the original share the same frame
            ' and clamp-type objects. A change made to one of them through either Klemme shows in
            ' both.
            Neu.RahmenArt = Me.RahmenArt
            Neu.KlemmenArt = Me.KlemmenArt
            Neu.Eloxiert = Me.Eloxiert

            Return Neu
        End Function

        ''' <summary>
        ''' Both operators call the shared Equals(Klemme, Klemme). This means two Nothing values
        ''' compare as equal.
        ''' </summary>
        Public Overloads Shared Operator =(objA As Klemme, objB As Klemme) As Boolean
            Return Equals(objA, objB)
        End Operator


        Public Overloads Shared Operator <>(objA As Klemme, objB As Klemme) As Boolean
            Return Not Equals(objA, objB)
        End Operator

#End Region

#Region "Eigenschaften Get/Set"

        ''' <summary>
        ''' The setters store values exactly as given. Nothing in this class compares the minimum
        ''' with the maximum thickness.
        ''' </summary>
        Public Property MinModulDicke_mm() As Decimal
            Get
                Return m_MinModulDicke_mm
            End Get
            Set(value As Decimal)
                m_MinModulDicke_mm = value
            End Set
        End Property

        Public Property MaxModulDicke_mm() As Decimal
            Get
                Return m_MaxModulDicke_mm
            End Get
            Set(value As Decimal)
                m_MaxModulDicke_mm = value
            End Set
        End Property


        Public Property MitErdung() As Boolean
            Get
                Return m_MitErdung
            End Get
            Set(value As Boolean)
                m_MitErdung = value
            End Set
        End Property

        Public Property AbstandPVModule_mm() As Decimal
            Get
                Return m_AbstandPVModule_mm
            End Get
            Set(value As Decimal)
                m_AbstandPVModule_mm = value
            End Set
        End Property

        ''' <summary> Für welchen Modulrahmen ist die Klemme verbaut </summary>
        Public Property RahmenArt() As PVModulrahmen
            Get
                Return m_RahmenArt
            End Get
            Set(value As PVModulrahmen)
                m_RahmenArt = value
            End Set
        End Property


        Public Property KlemmenArt() As KlemmenArt
            Get
                Return m_KlemmenArt
            End Get
            Set(value As KlemmenArt)
                m_KlemmenArt = value
            End Set
        End Property

        ''' <summary> Braucht die Klemme eine eloxierte Sicht im Schrägdach </summary>
        Public Property Eloxiert() As Boolean
            Get
                Return m_Eloxiert
            End Get
            Set(value As Boolean)
                m_Eloxiert = value
            End Set
        End Property

#End Region

    End Class
End Namespace
