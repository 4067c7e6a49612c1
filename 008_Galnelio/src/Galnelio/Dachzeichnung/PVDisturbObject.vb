Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Imports Galnelio.Interface

Namespace Galnelio.Dachzeichnung
Partial Public Class PVDisturbObject
    Inherits PVObject
    Implements IXmlSerializable


#Region " Orderdaten "
    Dim m_Bild As Image
#End Region

#Region " Punkte "
    Dim m_Points() As Point         'relativ zur oberen Linken Ecke
    Dim m_PointsInCM() As PointF    'Punkte des Objekts in cm
    Dim m_Rand_cm As Integer                'Rand der um das Objekt gemacht wird
#End Region

#Region " Regionen "
    Dim m_Region As Region
    Dim m_RahmenRegion As Region
    Dim m_RandRegion As Region
#End Region

#Region " Veränderungsparameter "
    Dim m_Penseleted As Pen
    Dim m_Clicked As Boolean
    Dim newLocation As Point
    Dim oldlocation As Point
    Dim newMouseLocation As Point
    Dim oldMouselocation As Point
    Dim m_OutOfRegion As Region
#End Region

#Region " Methoden "
    ''' <summary>
    ''' gibt das Rechteck zurück, welches das gesamte Objekt bedeckt
    ''' </summary>
    ''' <returns>das Rechteck</returns>
    ''' <remarks></remarks>
    Private Function GetRectAngle() As Rectangle
        Dim myX, myY As Integer
        Dim rw As Integer       'weisst auf den Rechtswert (mit derzeit höchstem X-Wert) des Rechtecks
        Dim lh As Integer       'weisst auf die linke höchste Ecke des Rechtecks
        Dim i As Integer
        'Es werden jeweils die niedrigsten und höchsten Punkte der X- und Y-Werte gesucht
        i = 0
        While i <= m_Points.Length - 1
            If i = 0 Then
                myX = m_Points(i).X
                rw = m_Points(i).X
                myY = m_Points(i).Y
                lh = m_Points(i).Y
            Else
                If lh < m_Points(i).Y Then
                    lh = m_Points(i).Y
                End If
                If myY > m_Points(i).Y Then
                    myY = m_Points(i).Y
                End If
                If myX > m_Points(i).X Then
                    myX = m_Points(i).X
                End If
                If rw < m_Points(i).X Then
                    rw = m_Points(i).X
                End If
            End If
            i = i + 1
        End While
        ' The width runs from the smallest X (myX) to the largest X (rw).
        Return New Rectangle(myX, myY, rw - myX, lh - myY)
    End Function

    ''' <summary>
    ''' XMLSchemaGenerator
    ''' </summary>
    ''' <returns>nichts</returns>
    ''' <remarks>XmlSchemaGenerator</remarks>
    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Schreibt das Objekt in ein XMLDocument
    ''' </summary>
    ''' <param name="writer">das XML-Dokument, in das das Objekt geschrieben wird</param>
    ''' <remarks></remarks>
    Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        Dim i As Integer

        writer.WriteElementString(PVDisturbObjectStrings.PVDisturbObjectID, XmlConvert.ToString(Me.ID))
        writer.WriteElementString(PVObjectstrings.PVObjectName, Me.Name)

        ' Points are written in centimetres, one PVObjectX element holding an X and a Y value
        ' each. ObjectPointsInCM must not be Nothing here.
        For i = 0 To CType(Me.ObjectPointsInCM, Array).Length - 1
            writer.WriteStartElement(PVObjectstrings.PVObjectX)
            writer.WriteElementString(PVObjectstrings.PVObjectXCM, XmlConvert.ToString(Me.ObjectPointsInCM(i).X))
            writer.WriteElementString(PVObjectstrings.PVObjectYCM, XmlConvert.ToString(Me.ObjectPointsInCM(i).Y))
            writer.WriteEndElement()
        Next

    End Sub


#End Region

#Region " Properties "

    Public ReadOnly Property Bild() As Image
        Get
            Return m_Bild
        End Get
    End Property

    Public Property ObjectPoints() As Point()
        Get
            Return m_Points
        End Get
        Set(ByVal value As Point())
            ' Stores a copy, so later changes to the caller's array do not reach the object.
            m_Points = value.Clone
            ' Failures while rebuilding regions are only written to the console. The new points
            ' stay set even if the regions are stale.
            Try
                UpdateRegion()
            Catch ex As Exception
                Console.WriteLine(ex.StackTrace & " - " & ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' liefert den Punkt, der links vom ersten Punkt und 
    ''' in Y-Richtung nicht oberhalb davon liegt
    ''' </summary>
    ''' <value>der Punkt</value>
    ''' <returns>der Punkt</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PositionInCM() As PointF
        Get
            Dim PtIndex, i As Integer
            Dim PtXMin, PtYMin As Single

            i = 0
            While i <= CType(Me.ObjectPointsInCM, Array).Length - 1
                If i = 0 Then
                    PtXMin = ObjectPointsInCM(i).X
                    PtYMin = ObjectPointsInCM(i).Y
                    PtIndex = 0
                ElseIf ObjectPointsInCM(i).X <= PtXMin And ObjectPointsInCM(i).Y >= PtYMin Then
                    PtIndex = i
                End If
                i = i + 1
            End While
            Dim meinPt As PointF

            ' On an empty array PtIndex stays 0, the access fails and the default (0, 0) is
            ' returned. A Nothing array fails earlier, at Length.
            Try
                meinPt = ObjectPointsInCM(PtIndex)
            Catch exp As Exception
                Console.WriteLine(exp.StackTrace & " - " & exp.Message)
            End Try

            Return meinPt
        End Get

    End Property

    Public ReadOnly Property ObjectPointsInCM() As PointF()
        Get
            Return m_PointsInCM
        End Get
    End Property

    Public ReadOnly Property ObjectRegion() As Region
        Get
            Return m_Region
        End Get
    End Property


#End Region

#Region " Helfer "
    Private Sub UpdateRegion()
        Dim GP As New Drawing2D.GraphicsPath
        Dim oPoints() As Point
        Dim myRegion As Region
        Dim centre As Point
        Dim i As Integer

        oPoints = Me.GetRealPosition
        'Die Region wird erst auf Basis der realen Punkte gebildet
        GP.AddPolygon(oPoints)

        'ist der Rand größer 0, werden die Punkte um den Rand vom Mittelpunkt weg verschoben
        If m_Rand_cm > 0 Then
            centre = GetCentreOfPath(GP)

            ' Each point moves away from the centre by m_Rand_cm times GetFactor per axis. A point
            ' level with the centre on an axis stays put on that axis. Example: x = 50, centre.X =
            ' 40, margin 10, factor 2 gives x = 70.
            For i = 0 To oPoints.Length - 1
                If oPoints(i).X > centre.X Then
                    'rechts
                    oPoints(i).X = CInt(oPoints(i).X + m_Rand_cm * Me.parentRoofElemente.GetFactor)
                ElseIf oPoints(i).X < centre.X Then
                    'links
                    oPoints(i).X = CInt(oPoints(i).X - m_Rand_cm * Me.parentRoofElemente.GetFactor)
                End If
                If oPoints(i).Y > centre.Y Then
                    'unten
                    oPoints(i).Y = CInt(oPoints(i).Y + m_Rand_cm * Me.parentRoofElemente.GetFactor)
                ElseIf oPoints(i).Y < centre.Y Then
                    'oben
                    If oPoints(i).X <> centre.X Then
                        oPoints(i).Y = CInt(oPoints(i).Y - m_Rand_cm * Me.parentRoofElemente.GetFactor)
                    Else
                        oPoints(i).Y = CInt(oPoints(i).Y - m_Rand_cm * Me.parentRoofElemente.GetFactor)
                    End If
                End If
            Next

            'Der Graphicspath wird neu gebildet, auf Basis der Punkte
            GP.Dispose()
            GP = New Drawing2D.GraphicsPath
            GP.AddPolygon(oPoints)
        End If

        myRegion = New Region(GP)
        GP.Dispose()
        Me.Region = myRegion

        'die Fläche außerhalb des Objekts
        If m_OutOfRegion IsNot Nothing Then m_OutOfRegion.Dispose()
        m_OutOfRegion = New Region(New Rectangle(New Point(0, 0), Me.Size))
        m_OutOfRegion.Exclude(Me.Region)

        ' SetRandRegion replaces myRegion with the unenlarged outline, so the frame is built on
        ' the object edge, not the clearance edge. Me.Region and m_OutOfRegion keep the enlarged
        ' shape, so this call must stay after them.
        SetRandRegion(myRegion)
        UpdateRahmenRegion(myRegion)
        If myRegion IsNot Me.Region Then myRegion.Dispose()

    End Sub

    ''' <summary>
    ''' bildet die Rahmenregion, den schmalen Streifen am Rand der übergebenen Region
    ''' </summary>
    ''' <param name="p_Region">die Region, deren Rahmen gebildet wird</param>
    ''' <remarks></remarks>
    Private Sub UpdateRahmenRegion(ByVal p_Region As Region)
        Dim myBaseRegion As Region
        Dim myRightRegion As Region
        Dim myLeftRegion As Region
        Dim myDownRegion As Region
        Dim myUpRegion As Region
        Dim myHorizontalRegion As Region
        Dim myVerticalRegion As Region
        Dim myInnerRegion As Region
        Dim myFrameRegion As Region
        Dim Vorspruenge As Single

        'Kopien der Originalregion anlegen
        myBaseRegion = New Region(p_Region.GetRegionData)
        ' Copies via GetRegionData, so Translate never moves p_Region itself.
        myRightRegion = New Region(myBaseRegion.GetRegionData)
        myLeftRegion = New Region(myBaseRegion.GetRegionData)
        myDownRegion = New Region(myBaseRegion.GetRegionData)
        myUpRegion = New Region(myBaseRegion.GetRegionData)

        Vorspruenge = 0

        'die Kopien in alle vier Richtungen verschieben
        myRightRegion.Translate(CSng(Math.Ceiling(2D)), Vorspruenge)
        myLeftRegion.Translate(-CSng(Math.Floor(2D)), Vorspruenge)
        myDownRegion.Translate(Vorspruenge, CSng(Math.Floor(2D)))
        myUpRegion.Translate(Vorspruenge, -CSng(Math.Ceiling(2D)))

        'die Schnittmenge der verschobenen Kopien ergibt die innere Region
        myHorizontalRegion = myRightRegion
        myHorizontalRegion.Intersect(myLeftRegion)
        myVerticalRegion = myDownRegion
        myVerticalRegion.Intersect(myUpRegion)
        myInnerRegion = myHorizontalRegion
        ' Only pixels whose neighbours 2 px right, left, up and down all lie in the base survive.
        ' The inner region is the base shrunk by 2 px, and the Xor leaves a band about 2 px wide
        ' along the edge.
        myInnerRegion.Intersect(myVerticalRegion)

        'Originalregion ohne innere Region ergibt den Rahmen
        myFrameRegion = New Region(myBaseRegion.GetRegionData)
        ' myInnerRegion, myHorizontalRegion and myRightRegion are one object, as are
        ' myVerticalRegion and myDownRegion. The Xor must run before the Dispose calls below.
        myFrameRegion.Xor(myInnerRegion)

        myRightRegion.Dispose()
        myLeftRegion.Dispose()
        myDownRegion.Dispose()
        myUpRegion.Dispose()
        myHorizontalRegion.Dispose()
        myVerticalRegion.Dispose()

        If m_RahmenRegion IsNot Nothing Then m_RahmenRegion.Dispose()
        m_RahmenRegion = myFrameRegion

    End Sub

    ''' <summary>
    ''' erstellt eine Region mit der der Rand des Objektes Definiert
    ''' </summary>
    ''' <param name="p_Region">
    ''' die um den Rand vergrößerte Region; enthält danach die Region des Objekts ohne Rand
    ''' </param>
    ''' <remarks></remarks>
    Private Sub SetRandRegion(ByRef p_Region As Region)
        Dim myGP As Drawing2D.GraphicsPath
        Dim myOldRegion As Region
        Dim pointArray() As Point

        If m_RandRegion IsNot Nothing Then m_RandRegion.Dispose()

        If m_Rand_cm > 0 Then
            'Region aus den realen Punkten des Objekts bilden
            myGP = New Drawing2D.GraphicsPath
            pointArray = Me.GetRealPosition()
            myGP.AddPolygon(pointArray)

            myOldRegion = New Region(myGP)
            myGP.Dispose()

            'der Rand ist die vergrößerte Region abzüglich der Fläche des Objekts
            m_RandRegion = New Region(p_Region.GetRegionData)
            ' The margin ring is the enlarged region minus the object's own polygon.
            m_RandRegion.Exclude(myOldRegion)

            ' ByRef: the caller's region becomes the object region without margin.
            p_Region = New Region(myOldRegion.GetRegionData)

            myOldRegion.Dispose()
            myOldRegion = Nothing
        Else
            ' With no margin the ring is empty and p_Region is left as passed.
            m_RandRegion = New Region
            m_RandRegion.MakeEmpty()
        End If
    End Sub

    ''' <summary>
    ''' gibt den Centerpunkt eines Pfades zurück
    ''' </summary>
    ''' <param name="p">der pfad, dessen Centerpunkt gesucht wird</param>
    ''' <returns>der Punkt</returns>
    ''' <remarks></remarks>
    Private Function GetCentreOfPath(ByVal p As Drawing2D.GraphicsPath) As Point
        Dim MinX, MaxX, minY, maxY As Single
        Dim rp As PointF
        Dim i As Integer
        'Der Mittelpunkt ergibt sich aus der Mitte zwischen Minimum und Maximum in X- und in Y-Richtung
        MinX = 0
        minY = 0
        MaxX = 0
        maxY = 0
        i = 0
        For Each rp In p.PathPoints
            If i = 0 Then
                MinX = rp.X
                minY = rp.Y
                MaxX = rp.X
                maxY = rp.Y
            Else
                If MinX > rp.X Then
                    MinX = rp.X
                End If

                If MaxX < rp.X Then
                    MaxX = rp.X
                End If

                If minY > rp.Y Then
                    minY = rp.Y
                End If

                If maxY < rp.Y Then
                    maxY = rp.Y
                End If
            End If
            i = i + 1
        Next

        ' Centre of the bounding box, not the area centroid. x 0..10 and y 0..6 give (5, 3). CInt
        ' rounds halves to even, so 2.5 becomes 2. An empty path gives (0, 0).
        Return New Point(CInt((MinX + MaxX) / 2), CInt((minY + maxY) / 2))
    End Function
#End Region

End Class

End Namespace
