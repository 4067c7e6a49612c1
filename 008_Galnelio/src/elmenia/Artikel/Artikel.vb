' Extends the base article with XML reading, value equality and copying. ReadXml and ReadXmlSelect
' call each other: ReadXml walks the child elements of the current element and hands each to
' ReadXmlSelect. A nested element named StringStore.artikel is read back into this same instance,
' and any other element goes to the base class. The instance Equals and the = and <> operators all
' route through the shared Equals. Writing is left entirely to the base class.
Imports Galnelio.Artikel
Imports System.Xml
Imports Galnelio.Datentypen
Imports Galnelio.Typ
Namespace elmenia.Artikel
    Public Class Artikel
        Inherits Galnelio.Artikel.Artikel

        ' Artikelnummern der Befestigungsmittel mit durchgehenden Schienen (Schlüssel mit eigenem Namen)
        Public Const ART_NUM_MARA_TR_fix_60_2950 As String = "ART_NUM_MARA_TR_fix_60_2950"
        Public Const ART_NUM_MARA_TR_Fix_25_2550 As String = "ART_NUM_MARA_TR_Fix_25_2550"
        ''' <summary>
        ''' Expects the reader on this article's start tag and leaves it after the matching end tag.
        ''' An empty element is consumed without reading anything.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                'Der Artikel an sich besteht aus Eigenschaften und deren Werte
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                'den StartTag auslesen
                Dim selectString As String = p_reader.LocalName
                'startTag lesen
                p_reader.ReadStartElement(selectString)
                'nun die selektierten "Artikel" Eigenschaften lesen und in "this"
                'einfügen
                Do Until p_reader.LocalName() = selectString And p_reader.NodeType = XmlNodeType.EndElement
                    If p_reader.NodeType = XmlNodeType.Element Then
                        ' When neither this class nor the base consumed the element (False), Read
                        ' steps past it so the loop does not stop on the same node forever.
                        If Not Me.ReadXmlSelect(p_reader) Then p_reader.Read()
                    Else
                        ' At end of input the method returns without calling ReadEndElement.
                        If Not p_reader.Read() Then Exit Sub
                    End If
                Loop
                'jetzt müßte der Element "selectstring" zuende sein
                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Returns True only when the element at the reader was consumed, which tells the ReadXml
        ''' loop not to advance by itself.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim selectstring As String
            selectstring = p_reader.LocalName
            If selectstring = StringStore.artikel Then
                Me.ReadXml(p_reader)
                Return True
            Else
                Return MyBase.ReadXmlSelect(p_reader)
            End If
        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
            MyBase.WriteXml(writer)
        End Sub

        Public Sub New()
            MyBase.New()
            init()
        End Sub


        ''' <summary>
        ''' Always a full copy, because onlyBaseClass is False, so CopySpezial is used.
        ''' </summary>
        Public Overloads Function Copy() As elmenia.Artikel.Artikel
            Dim newArtikel As New elmenia.Artikel.Artikel
            Me.CopyTo(CObj(newArtikel), False)
            Return newArtikel
        End Function
        ''' <summary>
        ''' The flag picks the helper: False uses CopySpezial with a Nothing last argument, True
        ''' uses CopySpezial2. The target is passed ByRef.
        ''' </summary>
        Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)

            If Not onlyBaseClass Then
                ModPVscout.CopySpezial(Me, p_MelvaToArtikel, onlyBaseClass, Nothing)
            Else
                ModPVscout.CopySpezial2(Me, p_MelvaToArtikel, onlyBaseClass)
            End If

        End Sub
        ''' <summary>
        ''' Two Nothing arguments are equal and one Nothing is unequal. Otherwise number,
        ''' manufacturer, first description and unit must all match.
        ''' </summary>
        Public Shared Shadows Function Equals(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False 'aktueller Text ist leer, vorher besser nicht
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False 'aktueller Text ist leer, vorher voller Text
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If Not p_objA.Artikelnummer = p_objB.Artikelnummer Then Return False
            If p_objA.Hersteller <> p_objB.Hersteller Then Return False
            If Not ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then Return False
            If Not Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then Return False
            ' Images count as equal when both are Nothing. Example: equal number and manufacturer,
            ' but A has an image and B has none, so the result is False.
            If Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then Return False
            If p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then Return False
            If Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                If Not p_objA.Image.Equals(p_objB.Image) Then Return False
            End If
            Return True

        End Function
        Public Shadows Function Equals(ByVal p_obj As Artikel) As Boolean

            Return Artikel.Equals(Me, p_obj)
        End Function
        Public Overloads Shared Operator =(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            Return Artikel.Equals(p_objA, p_objB)

        End Operator
        Public Overloads Shared Operator <>(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            Return Not Artikel.Equals(p_objA, p_objB)

        End Operator
        Public Overrides Function ToString() As String

            ' MyClass calls this class's own getBeschreibung1, so overrides in further derived
            ' classes are not used here.
            Return MyClass.getBeschreibung1
        End Function

    End Class
End Namespace
