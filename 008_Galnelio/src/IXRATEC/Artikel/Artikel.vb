Imports Galnelio.Artikel.Artikel
Imports Galnelio.Datentypen
Imports Galnelio.Typ.Unit
Imports System.Xml
Imports Galnelio.Helper

Namespace IXRATEC.Artikel

    ''' <summary>
    ''' Artikel_MelvaTo erweitert die Klasse Artikel, um neue Eigenschaften, Objekte und Methode
    ''' </summary>
    Public Class Artikel
        Inherits Galnelio.Artikel.Artikel



        ''' <summary>
        ''' Kopiert die serialisierten Daten in das aktuelle Objekt
        ''' </summary>
        ''' <param name="p_reader">Reader aus den gelesen werden kann</param>
        ''' <remarks></remarks>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            ' Any exception while reading is passed on to the caller; the object keeps whatever was
            ' read up to that point.
            Try
                ' An empty element such as <Artikel/> has no end tag, so it is consumed whole and
                ' the start/end handling below is skipped.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                Dim tmpString As String
                'starten des readers
                tmpString = p_reader.LocalName
                ' The wrapping element's name is kept so the loop stops only at its own closing
                ' tag, not at the end tag of a nested element with another name.
                p_reader.ReadStartElement(tmpString)

                'Lesen der Knoten innerhalb des Elements
                Do
                    If p_reader.LocalName = tmpString And p_reader.NodeType = XmlNodeType.EndElement Then
                        Exit Do
                    End If

                    'weiter wenn es sich um ein Element handel (nicht Attribute etc)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        'deserialisieren der Base Elemente
                        If Me.ReadXmlSelect(p_reader) Then
                            Continue Do
                        End If
                        ' For an unknown element only its start tag is passed over; its children
                        ' are walked by the same loop.
                        p_reader.Read() 'wechselt zum nachsten Element 
                    Else
                        ' If the input ends before the closing tag, the method returns without
                        ' calling ReadEndElement.
                        If Not p_reader.Read() Then Exit Sub
                    End If
                Loop

                'muss am ende der Schleife stehen um (z.B. >/Artikel> zulassen)
                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Liest die spezifischen Elemente ein
        ''' </summary>
        ''' <param name="p_reader">Reader aus den gelesen werden kann</param>
        ''' <returns>Artikelelement (true) Basisartikellement (false)?</returns>
        ''' <remarks></remarks>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim tmpString As String = p_reader.LocalName

            Select Case tmpString
                Case ""
                    Me.ReadXml(p_reader)

                Case Else
                    ' Elements not named above go to the base class, and its result is returned
                    ' unchanged.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Schreibt die spezifischen Daten in das Stream
        ''' </summary>
        ''' <param name="writer">Writer in den geschrieben werden kann</param>
        ''' <remarks></remarks>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            ' No extra data is written, so the output is exactly the base class's XML.
            MyBase.WriteXml(writer)
        End Sub


        ''' <summary>
        ''' Initialisierung des Ixratec Artikel Objektes
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            'Initialisierung von ArtikelMelvaTo
            init()
        End Sub


        ''' <summary>
        ''' Erstellt eine Kopie des aktuellen Objektes
        ''' </summary>
        ''' <returns>Kopiertes Objekt</returns>
        ''' <remarks></remarks>
        Public Overloads Function Copy() As Artikel

            Dim newArtikel As New Artikel
            Me.CopyTo(CObj(newArtikel), False)
            Return newArtikel
        End Function

        ''' <summary>
        ''' Kopiert Daten auf das übergebene Objekt
        ''' </summary>
        ''' <param name="p_MelvaToArtikel">Zielobjekt</param>
        ''' <param name="onlyBaseClass">Nur basisklasse kopieren - komplett kopieren</param>
        ''' <remarks></remarks>
        Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
            Dim obj As Object
            ' onlyBaseClass picks the helper; the target is ByRef, so the helper may replace the
            ' caller's reference.
            If Not onlyBaseClass Then
                obj = Me
                ModPVscout.CopySpezial(obj, p_MelvaToArtikel, onlyBaseClass, Nothing)
            Else
                obj = Me
                ModPVscout.CopySpezial2(obj, p_MelvaToArtikel, onlyBaseClass)
            End If

        End Sub



        ''' <summary>
        ''' Prüft zwei Artikel auf Gleichheit
        ''' </summary>
        ''' <param name="p_objA">Objekt1</param>
        ''' <param name="p_objB">Objekt2</param>
        ''' <returns>Gleich?</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function Equals(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            ' The Nothing checks run before any member access: two Nothing values are equal, and
            ' one Nothing is unequal.
            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If Not p_objA.Artikelnummer = p_objB.Artikelnummer Then Return False
            If Not p_objA.Hersteller = p_objB.Hersteller Then Return False
            If Not ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then Return False
            If Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then Return False
            ' Images are compared only when both are set; two missing images count as equal.
            If (Not p_objA.Image Is Nothing) And (p_objB.Image Is Nothing) Then Return False
            If (p_objA.Image Is Nothing) And (Not p_objB.Image Is Nothing) Then Return False
            If (p_objA.Image Is Nothing = False) And (p_objB.Image Is Nothing = False) Then
                If Not p_objA.Image.Equals(p_objB.Image) Then Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Vergleich eines Objektes mit aktuellem
        ''' </summary>
        ''' <param name="p_obj">Objekt</param>
        ''' <returns>Objekte gleichen sich?</returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal p_obj As Artikel) As Boolean
            'wandelt das Objekt in ein Ixratec Artikel um und ruft den Vergleich auf.
            Return Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Vergleich von zwei Objekten miteinander
        ''' </summary>
        ''' <param name="p_objA">Objekt1</param>
        ''' <param name="p_objB">Objekt2</param>
        ''' <returns>Objekte gleich?</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator =(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
            ' Either operand may be Nothing; Nothing = Nothing gives True.
            Return Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' Vergleich von zwei Objekte miteinander
        ''' </summary>
        ''' <param name="p_objA">Objekt1</param>
        ''' <param name="p_objB">Objekt2</param>
        ''' <returns>Objekt ungleich?</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' gibt die Benennung deines Artikels weiter
        ''' </summary>
        ''' <returns>Name des Artikels</returns>
        ''' <remarks></remarks>
        Public Overrides Function tostring() As String
            Return getBeschreibung1()
        End Function


    End Class


End Namespace
