' Models a screw-type article that adds one field, the screw kind, to the inherited article data.
' It carries that field through XML reading and writing, copying and equality. ReadXml walks the
' children of the current element and hands each one to ReadXmlSelect. ReadXmlSelect takes the
' screw-kind element itself and passes every other name to the base class. WriteXml writes the
' base content first and then the screw kind, and Copy builds a fresh instance and fills it
' through CopyTo.
Namespace Renvotro.Artikel

Public Class Schraube
    Inherits Artikel

    ''' <summary>
    ''' Values are stored as integers, and Unbekannt (0) is what a new instance holds, because the
    ''' field below starts at zero.
    ''' </summary>
    Public Enum EnumSchraubenTyp As Integer
        Unbekannt = 0
        HolzSchraube = 1
        Hammerkopfschraube = 2
        Mutter = 3
        Blechschraube = 4
        Zylinderkopfschraube = 5
        Niete = 6
        ' Aus den Aufrufern (Bildschirm Renvotro): die Stockschraube als eigener Schraubentyp.
        Stockschraube = 7
    End Enum

    Private m_Schraubentyp As EnumSchraubenTyp


    Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)

        Try

            If p_Reader.IsEmptyElement = True Then
                ' Dann ist der Knoten nicht geladen worden.
                p_Reader.ReadElementString()
                Return
            End If

            Dim Name As String = p_Reader.LocalName

            ' Consumes the start tag so the loop starts on the first child node; Name is kept so
            ' the loop can recognise this element's own end tag.
            p_Reader.ReadStartElement(Name)

            ' Children are handled one at a time. Elements that ReadXmlSelect does not accept are
            ' skipped whole, so the reader always moves forward.
            Do Until (p_Reader.LocalName = Name) And (p_Reader.NodeType = Xml.XmlNodeType.EndElement)

                If (p_Reader.NodeType = Xml.XmlNodeType.Element) Then
                    If (ReadXmlSelect(p_Reader)) Then
                    Else
                        p_Reader.Skip()
                    End If
                Else
                    ' Whitespace, text and other non-element nodes are stepped over one at a time;
                    ' if the input ends before the end tag, the method returns without calling
                    ' ReadEndElement.
                    If (p_Reader.Read() = False) Then
                        Return
                    End If
                End If
            Loop


            p_Reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try


    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean

        Select Case p_Reader.LocalName
            ' This name re-enters ReadXml on the current element, so a nested element is read with
            ' the same loop.
            Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(190)
                Me.ReadXml(p_Reader)

            Case r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1026)
                ' The element text is turned into an enum value by name through the helper, and
                ' ReadElementString also moves the reader past the element.
                m_Schraubentyp = CType(Galnelio.Helper.Enum.getEnumFromName(GetType(EnumSchraubenTyp), p_Reader.ReadElementString), EnumSchraubenTyp)

            Case Else
                ' The base class decides about every other name, and its Boolean tells ReadXml
                ' whether to skip the element.
                Return MyBase.ReadXmlSelect(p_Reader)
        End Select

        Return True

    End Function



    Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_Writer)

        ' Unbekannt is not written; reading such output leaves the field at 0, which is Unbekannt
        ' again, so the value survives a round trip.
        If (Me.m_Schraubentyp <> EnumSchraubenTyp.Unbekannt) Then
            p_Writer.WriteElementString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1026), Galnelio.Helper.Enum.getEnumName(GetType(EnumSchraubenTyp), m_Schraubentyp))
        End If

    End Sub


    Public Overridable Shadows Function Copy() As Schraube
        Dim myClone As Schraube
        Dim copyObj As Object

        Try

            myClone = New Schraube
            copyObj = myClone
            Me.CopyTo(copyObj, False)
            Copy = myClone

        Catch ex As Exception
            ' A failure while copying is only printed to the console, and the caller gets Nothing
            ' instead of an exception.
            Console.WriteLine(ex.Message & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1120) & ex.StackTrace)
            Copy = Nothing
        End Try
    End Function

    Public Overloads Sub CopyTo(ByRef p_Obj As Object, ByVal p_OnlyBaseClass As Boolean)

        ' Anything that is not a Schraube, including Nothing, returns at once, so neither the base
        ' fields nor the screw kind are copied.
        Dim Target As Schraube = TryCast(p_Obj, Schraube)

        If (Target Is Nothing) Then
            Return
        End If

        MyBase.CopyTo(p_Obj, p_OnlyBaseClass)
        ' The screw kind is copied whatever p_OnlyBaseClass says; only the base call receives that
        ' flag.
        Target.m_Schraubentyp = Me.m_Schraubentyp

    End Sub

    Overloads Public Shared Function Equals(ByVal p_ObjA As Schraube, ByVal p_ObjB As Schraube) As Boolean

        ' Two Nothing arguments count as equal and exactly one Nothing as unequal; only when both
        ' exist are the base fields and then the screw kind compared.
        If (p_ObjA Is Nothing And Not p_ObjB Is Nothing) Then
            Return False
        End If

        If (Not p_ObjA Is Nothing And p_ObjB Is Nothing) Then
            Return False
        End If

        If (p_ObjA Is Nothing And p_ObjB Is Nothing) Then
            Return True
        End If

        If (Not Galnelio.Artikel.Artikel.Equals(p_ObjA, p_ObjB)) Then Return False
        If (p_ObjA.Schraubentyp <> p_ObjB.Schraubentyp) Then Return False

        ' Ansonsten gleich
        Return True

    End Function

    Public Overloads Function Equals(ByVal p_Obj As Schraube) As Boolean
        Return Equals(Me, p_Obj)
    End Function

    Public Overrides Function ToString() As String
        Return Me.getBeschreibung1
    End Function

    Public Property Schraubentyp() As EnumSchraubenTyp
        Get
            Return m_Schraubentyp
        End Get
        Set(ByVal value As EnumSchraubenTyp)
            m_Schraubentyp = value
        End Set
    End Property

End Class

End Namespace
