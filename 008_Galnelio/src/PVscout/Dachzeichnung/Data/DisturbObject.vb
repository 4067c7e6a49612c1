' Models a roof obstruction and turns it into a standard roof object. ReadXml fills the private
' fields from child elements and passes a nested "Item" element to the base class.
' wandleAlteStoerobjekteInDZDLLDachObjekte then uses the inherited corner list to build a
' Giebelgaube for five points or a Schleppgaube for four. It combines the stored measurements with
' the main roof slope given by the caller. getPositionLinksUnten_m scans the same inherited corner
' list to find a lower-left position.
#Region "Imports"

Imports System.Xml
Imports System.Xml.Schema
Imports Galnelio.Interface
Imports System.Linq
Imports Galnelio.Dachzeichnung

#End Region

Namespace PVscout.Dachzeichnung.Data
Public Class DisturbObject : Inherits Item

#Region "Properties"

#Region "Members"

    Private m_ID As Int32
    Private m_Grundlinie_m As Single
    Private m_Hoehe_m As Single
    Private m_HoeheDesStoerobjektesVertikal_m As Single
    Private m_PositionHorizontal_m As Single
    Private m_PositionVertikal_m As Single
    Private m_Image As Image
    ''' <summary>
    ''' There is no setter for Typ; in this class the field is assigned only by ReadXml from the
    ''' "Typ" element.
    ''' </summary>
    Private m_Typ As Galnelio.Dachzeichnung.enumDisturbObjektType
    ''' <summary>
    ''' ReadXml fills X and Y one at a time from separate elements; because this is a field, not a
    ''' property, those assignments change the stored point in place.
    ''' </summary>
    Private m_VirtuellPunktLinksUntenRelativPosition_cm As PointF

#End Region

#End Region

#Region "Properties"

#Region "Members"

    ''' <summary>
    ''' ID des Stoerobjektes
    ''' </summary>
    Public Property ID As Int32
        Get
            ID = m_ID
        End Get
        Set(value As Int32)
            m_ID = value
        End Set
    End Property

    ''' <summary>
    ''' Breite R des Normalen horizontalen Stoerobjektes in M
    ''' </summary>
    Public Property Grundlinie_m As Single
        Get
            Return m_Grundlinie_m
        End Get
        Set(value As Single)
            m_Grundlinie_m = value
        End Set
    End Property

    ''' <summary>
    ''' H&ouml;he des Stoerobjektes senkrecht, bzw. parallel zur Oberkante Traufe ist.
    ''' </summary>
    Public Property Hoehe_m As Single
        Get
            Return m_Hoehe_m
        End Get
        Set(value As Single)
            m_Hoehe_m = value
        End Set
    End Property

    ''' <summary>
    ''' EIer des Dachrechtecks, die senkrecht zur Dachoberkante steht und mit
    ''' Halbkreis verbunden werden soll
    ''' </summary>
    Public Property HoeheDesStoerobjektesVertikal_m As Single
        Get
            Return m_HoeheDesStoerobjektesVertikal_m
        End Get
        Set(value As Single)
            m_HoeheDesStoerobjektesVertikal_m = value
        End Set
    End Property

    ''' <summary>
    ''' Position des Stoerobjektes Horizontal relative von Rechts in M
    ''' </summary>
    Public Property PositionHorizontal_m As Single
        Get
            Return m_PositionHorizontal_m
        End Get
        Set(value As Single)
            m_PositionHorizontal_m = value
        End Set
    End Property

    ''' <summary>
    ''' Position des Stoerobjektes Vertikal, wenn keine reite zur Position bekannt ist
    ''' </summary>
    Public Property PositionVertikal_m As Single
        Get
            Return m_PositionVertikal_m
        End Get
        Set(value As Single)
            m_PositionVertikal_m = value
        End Set
    End Property

    ''' <summary>
    ''' Bild des Grundrisses des Stoerobjektes
    ''' </summary>
    Public Property Image As Image
        Get
            Return m_Image
        End Get
        Set(value As Image)
            m_Image = value
        End Set
    End Property

    ''' <summary>
    ''' Typbezeichnung des Stoerobjektes
    ''' </summary>
    Public ReadOnly Property Typ As Galnelio.Dachzeichnung.enumDisturbObjektType
        Get
            Return m_Typ
        End Get
    End Property

    ''' <summary>
    ''' Der relative Punkt zum virtuellen Dachrechteck, in dem das Dachobjekt eingesetzt wurde.
    ''' </summary>
    Public Property VirtuellPunktLinksUntenRelativPosition_cm() As PointF
        Get
            Return m_VirtuellPunktLinksUntenRelativPosition_cm
        End Get
        Set(value As PointF)
            m_VirtuellPunktLinksUntenRelativPosition_cm = value
        End Set
    End Property

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' CTOR
    ''' </summary>
    Public Sub New()
        ' All fields keep their default values (zero, Nothing) until they are set or read from
        ' XML.
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Konvertiert das Stoerobjekt ins standardisierte Format Dachziegel
    ''' </summary>
    ''' <returns>Ein standardisiertes Dachobjekt</returns>
    Public Function wandleAlteStoerobjekteInDZDLLDachObjekte(ByVal p_hauptDachNeigung_grad As Decimal) As Galnelio.Dachzeichnung.Data.Dachobjekt
        Dim dacho As Galnelio.Dachzeichnung.Data.Dachobjekt
        Dim Dachgerechtecktragender_Breite As Decimal
        Dim neigungSeglDreieck_grad As Decimal
        Dim Dachgerechtecktragender_Hoehe As Decimal
        Dim seitenLaenge As Decimal
        Dim alpha_Dachgerechtecktragender_grad As Decimal

        ' This placeholder is replaced in both dormer branches, and by Nothing otherwise, so
        ' callers get Nothing for any corner count other than four or five, including an empty
        ' list.
        dacho = New Galnelio.Dachzeichnung.Data.Dachobjekt()

        ' The number of inherited corner points alone selects the shape: five gives a gable
        ' dormer, four a shed dormer.
        If Me.ListeEckpunkteVonLinksUnten_m.Count = 5 Then
            'Giebelgaube
            Dachgerechtecktragender_Breite = CDec(Math.Cos(Galnelio.Helper.Math.rad(90 - p_hauptDachNeigung_grad)) * Me.Hoehe_m)
            ' Dachgerechtecktragender_Breite, computed just above, is Hoehe_m times the cosine of
            ' 90 − p_hauptDachNeigung_grad passed through rad. This default of 0 stays when the
            ' summed heights are zero, so the division below is skipped.
            neigungSeglDreieck_grad = 0

            If Me.Hoehe_m + Me.HoeheDesStoerobjektesVertikal_m <> 0 Then
                ' This is the sine of the same angle divided by the summed heights; for example,
                ' Hoehe_m 2 and HoeheDesStoerobjektesVertikal_m 1 divide by 3.
                neigungSeglDreieck_grad = CDec(Math.Sin(Galnelio.Helper.Math.rad(90 - p_hauptDachNeigung_grad)) / (Me.Hoehe_m + Me.HoeheDesStoerobjektesVertikal_m))
            End If

            ' The difference becomes one leg of a right triangle whose other leg is half of
            ' Grundlinie_m.
            Dachgerechtecktragender_Hoehe = neigungSeglDreieck_grad - Dachgerechtecktragender_Breite
            ' Pythagoras gives the slanted side length; with a leg of 1.5 and Grundlinie_m 4 (half
            ' is 2) the result is sqrt(2.25 + 4) = 2.5.
            seitenLaenge = CDec(Math.Sqrt(Math.Pow(Dachgerechtecktragender_Hoehe, 2) + Math.Pow(Me.Grundlinie_m * 0.5, 2)))

            ' When the display flag is set, the stored Image is overwritten with the gable-dormer
            ' resource. The change stays on this instance after the call.
            If Me.ItemMitBildDarstellen = True Then
                Me.Image = My.Resources.Giebelgaube
            End If

            ' The lower-left corner is fetched twice, once for X and once for Y. The slope goes in
            ' through rad, Grundlinie_m unchanged, and the width as the last argument.
            dacho = New Galnelio.Dachzeichnung.Data.Giebelgaube(
                                                                Me.ID,
                                                                Me.Name,
                                                                Me.Image,
                                                                Me.ItemMitBildDarstellen,
                                                                CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m().X),
                                                                CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m().Y),
                                                                Galnelio.Helper.Math.rad(p_hauptDachNeigung_grad),
                                                                CDec(Me.Grundlinie_m),
                                                                seitenLaenge,
                                                                Dachgerechtecktragender_Breite)

        ElseIf Me.ListeEckpunkteVonLinksUnten_m.Count = 4 Then
            'Schleppgaube
            alpha_Dachgerechtecktragender_grad = CDec(Math.Cos(Galnelio.Helper.Math.rad(p_hauptDachNeigung_grad)) * Me.Hoehe_m)

            ' The shed branch uses the value computed just above: Hoehe_m times the cosine of the
            ' slope passed through rad. Under the same display flag, the picture is swapped for
            ' the shed-dormer resource.
            If Me.ItemMitBildDarstellen = True Then
                Me.Image = My.Resources.Schleppgaube
            End If

            ' Unlike the gable branch, no slope argument is passed; Hoehe_m goes in directly and
            ' the cosine product goes last.
            dacho = New Galnelio.Dachzeichnung.Data.Schleppgaube(
                Me.ID,
                Me.Name,
                Me.Image,
                Me.ItemMitBildDarstellen,
                CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m().X),
                CDec(Me.getLinkeUntereEckeBezogenAufUntenLinks_m().Y),
                CDec(Me.Grundlinie_m),
                CDec(Me.Hoehe_m),
                alpha_Dachgerechtecktragender_grad)
        Else
            dacho = Nothing
            ' falls noch ein Rechteck Auszulegen sein sollte
        End If

        Return dacho
    End Function

    ''' <summary>
    ''' Liefert die PositionLinksUnten
    ''' </summary>
    ''' <returns>Eine Position</returns>
    Public Overloads Function getPositionLinksUnten_m() As PointF
        Dim linksUntenX As Single
        Dim linksUntenY As Single
        Dim p As PointF
        ' The X and Y limits are tracked separately: smallest X, largest Y. The result therefore
        ' need not be a corner; for (2,1), (5,3) and (1,0) it is (1,3).
        linksUntenX = Single.MaxValue
        linksUntenY = Single.MinValue
        For Each p In Me.ListeEckpunkteVonLinksUnten_m
            If linksUntenX > p.X Then
                linksUntenX = p.X
            End If
            If linksUntenY < p.Y Then
                linksUntenY = p.Y
            End If
        Next
        ' With no corners both start values would remain unchanged, so the origin is returned
        ' instead.
        If Me.ListeEckpunkteVonLinksUnten_m.Count = 0 Then
            Return New PointF(0, 0)
        Else
            Return New PointF(linksUntenX, linksUntenY)
        End If

    End Function


    ''' <summary>
    ''' No schema is supplied; reading is done entirely by ReadXml.
    ''' </summary>
    Public Overrides Function GetSchema() As XmlSchema
        Return Nothing
    End Function

    Public Overrides Sub ReadXml(reader As XmlReader)
        Dim nodeName As String
        Dim localName As String
        ' An empty element has no children and no end tag, so it is consumed whole and every field
        ' keeps its current value.
        Dim wasEmpty As Boolean = reader.IsEmptyElement
        If wasEmpty Then
            reader.ReadElementString()
            Return
        End If
        nodeName = reader.LocalName
        ' The wrapper's name is stored so the loop can stop at its matching end tag.
        reader.ReadStartElement(nodeName)
        ' Each recognised child is consumed by ReadElementString, which moves the reader to the
        ' next node; the loop ends on the wrapper's end element.
        While Not (reader.LocalName = nodeName And reader.NodeType = XmlNodeType.EndElement)
            If reader.NodeType = XmlNodeType.Element Then
                localName = reader.LocalName
                ' The nested "Item" element goes to the base class; the loop only makes progress
                ' if that call moves the reader past the element.
                If localName = "Item" Then
                    MyBase.ReadXml(reader)
                Else
                    If localName = "Object" Then
                        ' The identifier is read from an element named "Object", not "ID".
                        m_ID = XmlConvert.ToInt32(reader.ReadElementString)
                    Else
                        If localName = "Grundlinie_m" Then
                            ' XmlConvert throws on text that is not a valid number, which ends the
                            ' read with that exception.
                            m_Grundlinie_m = XmlConvert.ToSingle(reader.ReadElementString)
                        Else
                            If localName = "Hoehe_m" Then
                                m_Hoehe_m = XmlConvert.ToSingle(reader.ReadElementString)
                            Else
                                If localName = "HoeheDesStoerobjektesVertikal_m" Then
                                    m_HoeheDesStoerobjektesVertikal_m = XmlConvert.ToSingle(reader.ReadElementString)
                                Else
                                    If localName = "PositionHorizontal_m" Then
                                        m_PositionHorizontal_m = XmlConvert.ToSingle(reader.ReadElementString)
                                    Else
                                        If localName = "PositionVertikal_m" Then
                                            m_PositionVertikal_m = XmlConvert.ToSingle(reader.ReadElementString)
                                        Else
                                            If localName = "Typ" Then
                                                ' The element text is turned into the enum type with
                                                ' CType.
                                                m_Typ = CType(reader.ReadElementString, Galnelio.Dachzeichnung.enumDisturbObjektType)
                                            Else
                                                If localName = "X" Then
                                                    ' A point stored as separate X and Y elements can
                                                    ' arrive in either order; a missing coordinate keeps
                                                    ' its previous value.
                                                    m_VirtuellPunktLinksUntenRelativPosition_cm.X = XmlConvert.ToSingle(reader.ReadElementString)
                                                Else
                                                    If localName = "Y" Then
                                                        m_VirtuellPunktLinksUntenRelativPosition_cm.Y = XmlConvert.ToSingle(reader.ReadElementString)
                                                    Else
                                                        ' Any other child element is read and discarded;
                                                        ' ReadElementString accepts only simple text content
                                                        ' here.
                                                        reader.ReadElementString()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Whitespace, comments and other non-element nodes are stepped over; at the end of
                ' input the method returns without reading the end tag.
                If Not reader.Read() Then
                    Return
                End If
            End If
        End While
        ' Consumes the wrapper's closing tag so the caller's reader moves on to the following
        ' node.
        reader.ReadEndElement()
    End Sub

    Public Overrides Sub WriteXml(writer As Xml.XmlWriter)
    End Sub

#End Region

End Class
End Namespace
