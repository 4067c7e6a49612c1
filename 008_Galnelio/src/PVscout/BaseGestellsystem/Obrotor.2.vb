' Reads an Obrotor mounting layout back from XML by walking an XmlReader node by node in one loop.
' Start tags are matched by name. Attributes of Element set X, Y and Raster, and a Bautenschutz
' block creates OptionBSMA and is scanned up to its own end tag. Stueckliste entries fill the
' TempStueckliste and TempStuecklisteKostenpflichtig dictionaries. The loop stops at the first end
' tag whose name equals one of several remembered strings, or at the end of input, and any
' exception becomes a False result.
Imports System.Xml
Imports System.Xml.Serialization

Imports obrotortyp = Obrotor.Typ
Namespace PVscout.BaseGestellsystem
Partial Public Class Obrotor
    Inherits Dachzeichnung.BaseGestellsystem
    Implements ICloneable

    ''' <summary>
    ''' Returns True when the loop ends by a matching end tag or the end of input, and False if any
    ''' step throws. Fields set before a failure keep their new values, because nothing is rolled
    ''' back.
    ''' </summary>
    Public Overridable Shadows Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
        Try


            Dim typ As Type
            Dim modul As Galnelio.Artikel.PVModul
            Dim ModulTypElement As String
            Dim Xelement As String
            Dim YElement As String
            Dim RasterElement As String
            Dim i As Double
            Dim artikelname As String
            Dim artikelElement As String
            Dim cost As Double
            Dim artikelnameKostenpflichtig As String
            Dim ele As String
            Dim eleEnd As String

            Dim locRead As String

            ' Each pass advances one node. ReadString in the cases leaves the reader on that
            ' element's end tag, which the next Read here steps over.
            While p_reader.Read()
                If p_reader.NodeType = XmlNodeType.Element Then

                    Select Case p_reader.Name
                        Case "ModulTyp"
                            ModulTypElement = p_reader.ReadString
                        Case "Element"
                            'Check Elementtype
                            Do While p_reader.MoveToNextAttribute
                                ' Attribute names not listed here are ignored, and the reader
                                ' stays on the last attribute until the outer Read moves on.
                                Select Case p_reader.Name
                                    Case "Name"
                                        locRead = p_reader.Value
                                    Case "X"
                                        Me.X = Sonne.ConvertDoubleFromXML(p_reader.Value)
                                    Case "Y"
                                        Me.Y = Sonne.ConvertDoubleFromXML(p_reader.Value)
                                    Case "Raster"
                                        Me.Raster = Sonne.ConvertDoubleFromXML(p_reader.Value)
                                End Select
                            Loop

                        Case "Bautenschutz"
                            'Check Elementtype
                            Me.OptionBSMA = New obrotortyp.Bautenschutz
                            ' An empty block has no children and no end tag.
                            If p_reader.IsEmptyElement Then Exit Select
                            ' Keeps "Bautenschutz" so that its end tag closes the block below.
                            ele = p_reader.Name
                            ' Steps onto the first child so the inner loop starts inside the
                            ' block.
                            p_reader.Read()
                            eleEnd = ele

                            ' Stops on the block's own end tag. The EOF check ends the scan on
                            ' truncated input instead of looping forever.
                            While Not (p_reader.NodeType = XmlNodeType.EndElement And p_reader.Name = eleEnd) And Not p_reader.EOF
                                Select Case p_reader.Name
                                    Case "Element"

                                Case "Typ"
                                    ' VB names are case-insensitive, so this writes the same
                                    ' artikelname variable that the Stueckliste entries use.
                                    artikelName = p_reader.ReadString
                                Case "Anzahl"

                                Case "Flaeche"
                                    ' The area text is read and dropped only to move the reader
                                    ' past it.
                                    p_reader.ReadString()
                                End Select
                                p_reader.Read()
                            End While

                        Case "FelderbelegungX"
                            Xelement = p_reader.ReadString
                        Case "FelderbelegungY"
                            YElement = p_reader.ReadString
                        Case "FelderbelegungRaster"
                            RasterElement = p_reader.ReadString
                        Case "Stueckliste"
                            ' A new dictionary replaces any earlier list, so the following
                            ' StuecklisteArtikel entries start from empty.
                            Me.TempStueckliste = New Dictionary(Of String, Double)
                        Case "AufstaenderungsWinkel"
                            ' Integer.Parse rejects text such as "15.5" or empty content, and the
                            ' exception ends the read with False.
                            Me.m_AufstaenderungsWinkel = Integer.Parse(p_reader.ReadString)
                        Case "StuecklisteArtikel"
                            artikelname = p_reader.GetAttribute("Name")
                            i = Sonne.ConvertDoubleFromXML(p_reader.GetAttribute("Value"))
                            ' Dictionary.Add throws on a repeated article name or a missing Name
                            ' attribute, so either makes the method return False.
                            Me.TempStueckliste.Add(artikelname, i)
                        Case "StuecklisteKostenpflichtig"

                            Me.TempStuecklisteKostenpflichtig = New Dictionary(Of String, Double)
                        Case "ArtikelKostenpflichtig"
                            artikelnameKostenpflichtig = p_reader.GetAttribute("Name")
                            cost = Sonne.ConvertDoubleFromXML(p_reader.GetAttribute("Value"))
                            ' Same rule as the plain list: a duplicate or missing Name ends the
                            ' read with False.
                            Me.TempStuecklisteKostenpflichtig.Add(artikelnameKostenpflichtig, cost)
                        ' Other start tags are passed without reading content, so their children
                        ' are visited by later passes of the loop.
                        Case Else

                    End Select
                ElseIf p_reader.Name = artikelElement AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                    ' After a Bautenschutz block, ele and eleEnd both hold "Bautenschutz", so a
                    ' later end tag of that name also stops the read.
                    Exit While
                ElseIf p_reader.Name = ModulTypElement AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                    Exit While
                ElseIf p_reader.Name = YElement AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                    Exit While
                ElseIf p_reader.Name = ele AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                    Exit While
                ElseIf p_reader.Name = Xelement AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                    Exit While
                ElseIf p_reader.Name = eleEnd AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                    Exit While
                ElseIf p_reader.Name = RasterElement AndAlso p_reader.NodeType = XmlNodeType.EndElement Then
                    Exit While

                End If
            End While
            ' Reached both on a matching end tag and at end of input, so True does not show that
            ' the expected elements were present.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
End Namespace
