Option Explicit On 
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Xml

Namespace Data
    ''' <summary>
    ''' Dreieckiger Dachausschnitt mit einem Winkel von 90 Grad.
    ''' </summary>
    Partial Public Class DreieckRechterWinkelLinksOben
        Inherits Dachobjekt
        Implements System.IEquatable(Of DreieckRechterWinkelLinksOben)

#Region "Attribute"

        Private m_G_Grundlinie_m As Decimal
        Private m_H_Hoehe_m As Decimal

#End Region

#Region "Lesen / Speichern"
        ''' <summary>
        ''' Lesen der XML Daten
        ''' </summary>
        ''' <param name="p_reader">XML Leseklasse</param>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Dim name As String

            name = p_reader.LocalName

            If name = Sprache.XmlDachzeichnung.Dachobjekt Then
                Return MyBase.ReadXmlSelect(p_reader)

            ElseIf name = Sprache.XmlDachzeichnung.G_Grundlinie_m Then
                ' ReadElementString consumes the whole element, so the reader is already past it
                ' when True is returned.
                m_G_Grundlinie_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)

            ElseIf name = Sprache.XmlDachzeichnung.H_Hoehe_m Then
                m_H_Hoehe_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0)
            Else
                Return MyBase.ReadXmlSelect(p_reader)
            End If
            Return True
        End Function

        ''' <summary>
        ''' Speichern der XML Daten
        ''' </summary>
        ''' <param name="p_writer">XML Schreibklasse</param>
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            ' Base data is written first. Reading dispatches by element name, so the order of the
            ' elements does not matter when loading.
            MyBase.WriteXml(p_writer)
            ' XmlConvert writes the number culture-independently, for example 2.5 regardless of
            ' the system locale.
            p_writer.WriteElementString(Sprache.XmlDachzeichnung.G_Grundlinie_m, XmlConvert.ToString(m_G_Grundlinie_m))
            p_writer.WriteElementString(Sprache.XmlDachzeichnung.H_Hoehe_m, XmlConvert.ToString(m_H_Hoehe_m))
        End Sub

#End Region

#Region "Override Funktionen"

        ''' <summary>
        ''' Gibt zurück, ob dieses Objekt mit einem anderen gleich ist.
        ''' </summary>
        ''' <param name="p_obj">Objekt</param>
        ''' <returns>Ergebnis</returns>
        Public Overloads Function Equals(ByVal p_obj As DreieckRechterWinkelLinksOben) As Boolean _
            Implements System.IEquatable(Of DreieckRechterWinkelLinksOben).Equals

            ' Resolves to the shared Object overload, which checks the base part first.
            Return Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Gibt zurück, ob diese Objekte gleich sind.
        ''' </summary>
        ''' <param name="p_objA">Objekt A</param>
        ''' <param name="p_objB">Objekt B</param>
        ''' <returns>Ergebnis</returns>
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            Dim objA As DreieckRechterWinkelLinksOben
            Dim objB As DreieckRechterWinkelLinksOben

            If Not Dachobjekt.Equals(p_objA, p_objB) Then
                Return False
            End If
            ' When the first object is not a triangle of this kind, the base comparison alone
            ' decides the result.
            If Not TypeOf p_objA Is DreieckRechterWinkelLinksOben Then
                Return True
            End If
            objA = CType(p_objA, DreieckRechterWinkelLinksOben)
            objB = CType(p_objB, DreieckRechterWinkelLinksOben)

            ' Both dimensions must match exactly. Decimal comparison has no tolerance.
            If Not (objA.m_G_Grundlinie_m = objB.m_G_Grundlinie_m) Then
                Return False
            End If
            If Not objA.m_H_Hoehe_m = objB.m_H_Hoehe_m Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Gibt zurück, ob dieses Objekt mit einem anderen gleich ist.
        ''' </summary>
        ''' <param name="obj">Objekt</param>
        ''' <returns>Ergebniss</returns>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        ''' <summary>
        ''' Gibt zurück, ob diese Objekte gleich sind.
        ''' </summary>
        ''' <param name="p_objA">Objekt A</param>
        ''' <param name="p_objB">Objekt B</param>
        ''' <returns>Ergebnis</returns>
        Public Overloads Shared Operator =(ByVal p_objA As DreieckRechterWinkelLinksOben, ByVal p_objB As DreieckRechterWinkelLinksOben) As Boolean
            ' Calls the shared Equals rather than the operator, so the operator does not recurse
            ' into itself.
            Return Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' Gibt zurück, ob diese Objekte nicht gleich sind.
        ''' </summary>
        ''' <param name="p_objA">Objekt A</param>
        ''' <param name="p_objB">Objekt B</param>
        ''' <returns>Ergebnis</returns>
        Public Overloads Shared Operator <>(ByVal p_objA As DreieckRechterWinkelLinksOben, ByVal p_objB As DreieckRechterWinkelLinksOben) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' Erzeugt ein Duplikat.
        ''' </summary>
        ''' <returns>Duplikat</returns>
        Public Overrides Function Clone() As Object
            Return New DreieckRechterWinkelLinksOben(Me)
        End Function

#End Region

#Region "Properties"
        Public Property G_Grundlinie_m() As Decimal
            Get
                Return m_G_Grundlinie_m
            End Get
            Set(ByVal value As Decimal)
                m_G_Grundlinie_m = value
            End Set
        End Property

        Public Property H_Hoehe_m() As Decimal
            Get
                Return m_H_Hoehe_m
            End Get
            Set(ByVal value As Decimal)
                m_H_Hoehe_m = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Erzeugt die Eckpunkte, die der Form entsprechen.
        ''' </summary>
        ''' <param name="p_startX_m">StartX</param>
        ''' <param name="p_startY_m">StartY</param>
        Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)
            Dim points As List(Of PointF)

            points = New List(Of PointF)
            points.Add(New PointF(p_startX_m, p_startY_m))
            ' The corners run from the start point straight along Y by the height, then along X by
            ' the base line. The right angle is at the second corner. For example, start (1, 2), H
            ' = 3 and G = 4 give (1, 2), (1, 5), (5, 5).
            points.Add(New PointF(p_startX_m, p_startY_m + CType(m_H_Hoehe_m, Single)))
            points.Add(New PointF(p_startX_m + CType(m_G_Grundlinie_m, Single), p_startY_m + CType(m_H_Hoehe_m, Single)))
            ' Replaces the whole corner list. The Decimal lengths are narrowed to Single here, so
            ' very fine fractions can round.
            ListeEckpunkteVonLinksUnten_m = points
        End Sub

        ''' <summary>
        ''' Erzeugt aus einem Objekt ein Control.
        ''' </summary>
        ''' <param name="p_roofElemente">Struktur mit Stammdaten für die Umrechnung</param>
        ''' <returns>Control</returns>
        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt
            Dim ret As Controls.Dachobjekt

            ' The base builds the control first. Every assignment below overwrites what it set, so
            ' these values take precedence.
            ret = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)
            ' Convert metres to centimetres in Decimal before narrowing to Single, so the product
            ' itself is exact. For example, 1.25 m gives 125 cm. A_cm carries the base line and
            ' B_cm the height.
            ret.A_cm = CType(Me.G_Grundlinie_m * New Decimal(100), Single)
            ret.B_cm = CType(Me.H_Hoehe_m * New Decimal(100), Single)
            ret.Bild = Me.Bild
            ret.BildAnzeigen = Me.BildAnzeigen
            ret.FormDesDachausschnittes = enumFormenStoerobjekt.DreieckRechterWinkelLinksOben
            ret.ID = Me.ID
            ret.Name = Me.Name
            ret.Selected = Me.Selected
            ret.Typ = enumDisturbObjektType.Dachausschnitt
            Return ret
        End Function
    End Class
End Namespace
