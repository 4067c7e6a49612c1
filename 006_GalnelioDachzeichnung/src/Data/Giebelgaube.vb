Option Explicit On
Option Infer Off
Option Strict On

Imports System.Drawing
Imports System.Xml
Namespace Data

    ''' <summary>
    ''' Klasse zum Zeichnen einer Gaube in der Form eines symmetrischen Giebels
    ''' </summary>
    Partial Public Class Giebelgaube
        Inherits Dachobjekt
        Implements IEquatable(Of Giebelgaube)

        Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean

            Dim l_xml As String

            l_xml = p_reader.LocalName

            ' Common item data is read by the base class.
            If l_xml = Sprache.XmlDachzeichnung.ItemDaten Then
                Return MyBase.ReadXmlSelect(p_reader)
            End If

            Select Case l_xml
                Case Sprache.XmlDachzeichnung.Data_a_Breite_m
                    ' Each value is read with 0D as the fallback. ReadElementString consumes the
                    ' element, so the reader moves on.
                    Me.m_a_Breite_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0D)
                Case Sprache.XmlDachzeichnung.Data_d_Schraege_m
                    Me.m_d_Schraege_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0D)
                Case Sprache.XmlDachzeichnung.Data_h_Hoehe_m
                    Me.m_h_Hoehe_m = Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0D)
                ' Tags not handled here go to the base class.
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            ' True tells the caller the tag was handled here.
            Return True
        End Function


        Public Overrides Sub WriteXml(p_writer As XmlWriter)

            ' Base data is written first. The element names below must match the tags read in
            ' ReadXmlSelect.
            MyBase.WriteXml(p_writer)

            If True Then
                p_writer.WriteElementString(Sprache.XmlDachzeichnung.Data_a_Breite_m, XmlConvert.ToString(m_a_Breite_m))
                p_writer.WriteElementString(Sprache.XmlDachzeichnung.Data_d_Schraege_m, XmlConvert.ToString(m_d_Schraege_m))

            End If

            p_writer.WriteElementString(Sprache.XmlDachzeichnung.Data_h_Hoehe_m, XmlConvert.ToString(m_h_Hoehe_m))

        End Sub

        ''' <summary>
        ''' Konstuktor der Klasse; der Konstruktor setzt den Dachausschnitt beginnend bei der oberen linken Ecke und
        ''' im Uhrzeigersinn weiter. Dazu wird direkt der Klasse die Koordinaten mitgegeben.
        ''' </summary>
        ''' <param name="p_ID"></param>
        ''' <param name="p_Name"></param>
        ''' <param name="p_Bild"></param>
        ''' <param name="p_startX_m"></param>
        ''' <param name="p_startY_m"></param>
        ''' <param name="p_a_Breite_m"></param>
        ''' <param name="p_d_Schraege_m"></param>
        ''' <param name="p_h_Hoehe_m"></param>
        ''' <param name="p_ListeEckpunkte"></param>
        ''' <remarks></remarks>
        Sub New(p_ID As Integer, p_Name As String, p_Bild As Image, p_BildAnzeigen As Boolean, p_startX_m As Decimal, p_startY_m As Decimal, p_a_Breite_m As Decimal, p_d_Schraege_m As Decimal, p_h_Hoehe_m As Decimal, p_ListeEckpunkte As List(Of PointF))
            MyBase.New(p_ID, p_Name, p_Bild, p_BildAnzeigen)

            m_a_Breite_m = p_a_Breite_m
            m_d_Schraege_m = p_d_Schraege_m
            m_h_Hoehe_m = p_h_Hoehe_m

            ' Points are appended in the given order, which is expected to start at the lower
            ' left.
            For Each Punkt As PointF In p_ListeEckpunkte
                Me.ListeEckpunkteVonLinksUnten_m.Add(New PointF(Punkt.X, Punkt.Y))
            Next

        End Sub

        ''' <summary>
        ''' With error set to True, any call fails to compile, so copies go through Clone.
        ''' </summary>
        <Obsolete("Clone() benutzen", True)>
        Public Function Copy() As Giebelgaube
            Return New Giebelgaube(Me.ID, Me.Name, Me.Bild, Me.BildAnzeigen, CType(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, Decimal), CType(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, Decimal), Me.a_Breite_m, Me.d_Schraege_m, Me.h_Hoehe_m, Me.ListeEckpunkteVonLinksUnten_m)
        End Function

        Public Overloads Function Equals(p_obj As Giebelgaube) As Boolean Implements IEquatable(Of Giebelgaube).Equals
            Return Equals(Me, p_obj)

        End Function


        Public Overloads Shared Function Equals(p_objA As Object, p_objB As Object) As Boolean
            Dim l_ObjA As Giebelgaube
            Dim l_ObjB As Giebelgaube

            ' The base comparison runs first. If it fails, the dimensions are never checked.
            If Not Dachobjekt.Equals(p_objA, p_objB) Then Return False

            ' Objects that are equal in the base and are not Giebelgaube count as equal.
            If Not (TypeOf p_objA Is Giebelgaube) Then Return True

            l_ObjA = CType(p_objA, Giebelgaube)
            l_ObjB = CType(p_objB, Giebelgaube)

            ' Exact Decimal comparison, so no tolerance is applied.
            If l_ObjA.m_a_Breite_m = l_ObjB.m_a_Breite_m Then
                If l_ObjA.m_d_Schraege_m = l_ObjB.m_d_Schraege_m Then
                    If l_ObjA.m_h_Hoehe_m = l_ObjB.m_h_Hoehe_m Then
                        Return True
                    End If
                End If
            End If
            Return False

        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        ''' <summary>
        ''' Both operators use the shared Equals, so they follow the same rules as Equals(Object).
        ''' </summary>
        Public Shared Operator =(p_objA As Giebelgaube, p_objB As Giebelgaube) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(p_objA As Giebelgaube, p_objB As Giebelgaube) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator


        Public Overrides Function Clone() As Object
            Return New Giebelgaube(Me)
        End Function

#Region "Properties"
        '        Zeug zum Dachfenster
        '############################
        '
        Private m_a_Breite_m As Decimal
        ''' <summary>
        ''' Breite der Gaube; gemessen von einer Dachkante zur anderen
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property a_Breite_m As Decimal
            Get
                Return Me.m_a_Breite_m
            End Get
            Set(value As Decimal)
                m_a_Breite_m = value
            End Set
        End Property
        Private m_d_Schraege_m As Decimal
        ''' <summary>
        ''' Länge der Schrägen auf Gaubendach von Dachkant bis Gipfelpunkt der Gaube; gemessen im 90°-Winkel vom Gipfelpunkt zur Gaubedachkante
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property d_Schraege_m As Decimal
            Get
                Return Me.m_d_Schraege_m
            End Get
            Set(value As Decimal)
                m_d_Schraege_m = value
            End Set
        End Property
        Private m_h_Hoehe_m As Decimal
        ''' <summary>
        ''' Höhe im 90°-Winkel des Gaubendaches vom Gipfelpunkt der Gaube bis zu den Hauptdach
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property h_Hoehe_m As Decimal
            Get
                Return Me.m_h_Hoehe_m
            End Get
            Set(value As Decimal)
                m_h_Hoehe_m = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Builds the five plan corners clockwise from the lower left: wall foot, wall top, gable
        ''' apex in the middle, wall top, wall foot. Heights are divided by the sine of the main
        ''' roof pitch to give distances along the slope. For example, at 30° the sine is 0.5, so a
        ''' 1 m wall becomes 2 m along the roof.
        ''' </summary>
        Private Sub erzeugeEckpunkte_m(p_startX_m As Single, p_startY_m As Single, p_HauptDachNeigung_bogenmass As Decimal)
            Dim l_startpunkt As PointF
            Dim l_EckListe As List(Of PointF)
            Dim l_steigungsVerhaeltnis As Decimal

            l_EckListe = New List(Of PointF)

            l_startpunkt = New PointF(p_startX_m, p_startY_m)

            l_steigungsVerhaeltnis = CType(Math.Sin(p_HauptDachNeigung_bogenmass), Decimal)


            ' A flat main roof would divide by zero, so it leaves an empty corner list instead.
            If l_steigungsVerhaeltnis = 0 Then
                ListeEckpunkteVonLinksUnten_m = l_EckListe
                Exit Sub

            End If

            'Die Eckpunkte der Gaubenwände ergeben sich wie folgt:
            l_EckListe.Add(New PointF(l_startpunkt.X, l_startpunkt.Y))
            l_EckListe.Add(New PointF(l_startpunkt.X, l_startpunkt.Y + m_h_Hoehe_m / l_steigungsVerhaeltnis))
            ' The apex is at half the width and also carries the gable triangle height from
            ' calcHoehe_m.
            l_EckListe.Add(New PointF(l_startpunkt.X + m_a_Breite_m / 2D, l_startpunkt.Y + (m_h_Hoehe_m + Me.calcHoehe_m) / l_steigungsVerhaeltnis))
            l_EckListe.Add(New PointF(l_startpunkt.X + m_a_Breite_m, l_startpunkt.Y + m_h_Hoehe_m / l_steigungsVerhaeltnis))
            l_EckListe.Add(New PointF(l_startpunkt.X + m_a_Breite_m, l_startpunkt.Y))

            ListeEckpunkteVonLinksUnten_m = l_EckListe

        End Sub

        Public Overrides Function getTempListePunkte3DMitZ_m(p_DachEckpunkte As List(Of RoofPoint), p_DachneigungInBogenmass As Double) As List(Of Galnelio.Verschattung.Point3D)
            Dim l_ListeEckpunkte As List(Of Galnelio.Verschattung.Point3D) = getTempListePunkte3DOhneZ_m(p_DachEckpunkte)

            'Mittlere Gaubenachse bestimmen
            Dim l_x_m As Decimal = CType(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, Decimal)
            Dim l_y_m As Decimal = CType(Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, Decimal)
            Dim l_H As Decimal = h_Hoehe_m 'Dreiecksseite Höhe
            Dim l_D As Decimal = Me.calcHoehe_m 'Höhe des Gaubengiebels bis Gipfelpunkt der Gaube
            ' Splits the wall height into a vertical part of H * cos(pitch) and, below, a part
            ' along the slope of H * sin(pitch). For example, at 30° with H = 1 these are 0.866
            ' and 0.5.
            Dim l_yH As Decimal = CType(CType(l_H, Double) * Math.Sin(Helper.Math.rad(90.0) - p_DachneigungInBogenmass), Decimal) '90°-DNI
            Dim l_yD As Decimal = CType(CType(l_H + l_D, Double) * Math.Sin(Helper.Math.rad(90.0) - p_DachneigungInBogenmass), Decimal) '90°-DNI

            Dim l_xH As Decimal = CType(Math.Sqrt(Math.Pow(CType(l_H, Double), 2) - Math.Pow(CType(l_yH, Double), 2)), Decimal)
            Dim l_xD As Decimal = If(Math.Sin(p_DachneigungInBogenmass) = 0, 0D, CType(CType(l_yH, Double) / Math.Tan(p_DachneigungInBogenmass), Decimal))
            ' This is the same split for the apex, using H + D.
            Dim l_zH As Decimal = CType(Math.Sqrt(Math.Pow(CType(l_H + l_D, Double), 2) - Math.Pow(CType(l_yD, Double), 2)), Decimal)
            Dim l_zD As Decimal = If(Math.Sin(p_DachneigungInBogenmass) = 0, 0D, CType(CType(l_yD, Double) / Math.Sin(p_DachneigungInBogenmass), Decimal))

            ' These points are appended after the base points, and the face indices in
            ' getTempListeEckpunkteIndicies refer to the resulting positions. Changing this order
            ' breaks the faces.
            l_ListeEckpunkte.Add(New Galnelio.Verschattung.Point3D(l_x_m + a_Breite_m / 2D, l_y_m + l_zH, l_yD)) '3 Untenmitte
            l_ListeEckpunkte.Add(New Galnelio.Verschattung.Point3D(l_x_m, l_y_m + l_xH, l_yH)) '6 Obenlinks
            l_ListeEckpunkte.Add(New Galnelio.Verschattung.Point3D(l_x_m + a_Breite_m, l_y_m + l_xH, l_yH)) '7 Obemrechts

            Return l_ListeEckpunkte

        End Function


        ''' <summary>
        ''' Each inner list is one face given as positions in the list from
        ''' getTempListePunkte3DMitZ_m, so it needs at least eight points.
        ''' </summary>
        Public Overrides Function getTempListeEckpunkteIndicies() As List(Of List(Of Integer))
            Dim l_liste As New List(Of List(Of Integer))

            l_liste.Add(New List(Of Integer) From {6, 1, 2, 5})
            l_liste.Add(New List(Of Integer) From {5, 2, 3, 7})
            l_liste.Add(New List(Of Integer) From {0, 1, 6})
            l_liste.Add(New List(Of Integer) From {4, 3, 7})
            l_liste.Add(New List(Of Integer) From {6, 5, 7})
            l_liste.Add(New List(Of Integer) From {0, 6, 7, 4})

            Return l_liste

        End Function


        ''' <summary>
        ''' Changes the Z values of the passed list in place and returns that same list. The list
        ''' needs at least five points, in the order listed below.
        ''' </summary>
        Public Overrides Function getPoints3DClockwise_m(p_ListePunkte3DohneZ_m As System.Collections.Generic.List(Of Galnelio.Verschattung.Point3D), p_HauptDachFirstHoehe_m As Double, p_HauptDachBreite_m As Double, p_HauptDachTiefe_m As Double, p_Neigung_bogenmass As Double) As System.Collections.Generic.List(Of Galnelio.Verschattung.Point3D)
            'Die Höhen bestimmen
            'Die Maxhöhe ist h_Hoehe_m
            'Der Fusspunkt ist immer 0
            '0 linke Ecke oben
            '1 linke Ecke unten
            '2 mitte
            '3 rechte Ecke unten
            '4 rechte Ecke oben
            p_ListePunkte3DohneZ_m(0).Z = m_h_Hoehe_m
            p_ListePunkte3DohneZ_m(1).Z = 0
            p_ListePunkte3DohneZ_m(2).Z = 0
            p_ListePunkte3DohneZ_m(3).Z = 0
            p_ListePunkte3DohneZ_m(4).Z = m_h_Hoehe_m

            Return p_ListePunkte3DohneZ_m
        End Function


        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente, p_factorX As Single, p_factory As Single, p_offsetX As Single, p_offsetY As Single) As Controls.Dachobjekt
            Dim l_c As Controls.Dachobjekt

            l_c = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)

            ' The model is in metres and the control is in centimetres, hence the factor 100.
            l_c.A_cm = CType(Me.a_Breite_m * 100D, Single)
            l_c.Bild = Me.Bild
            l_c.BildAnzeigen = Me.BildAnzeigen
            l_c.FormDesDachausschnittes = enumFormenStoerobjekt.Unbekannt ' weil die Gaube ein aderes Raumobjekt ist
            l_c.ID = Me.ID

            l_c.Name = Me.Name
            l_c.Selected = Me.Selected

            l_c.Typ = enumDisturbObjektType.GaubeKreis

            l_c.B_cm = CType(Me.d_Schraege_m * 100D, Single)  ' kein Kreis also B ist berechnet
            l_c.Z_cm = CType(Me.h_Hoehe_m * 100D, Single) ' kein Kreis also h ist berechnet

            ' Needs a non-empty corner list. After a flat main roof the list is empty and this
            ' throws.
            l_c.StartX_cm = Me.ListeEckpunkteVonLinksUnten_m(0).X * 100.0F
            l_c.StartY_cm = Me.ListeEckpunkteVonLinksUnten_m(0).Y * 100.0F

            Return l_c

        End Function

        Public Overrides Function getFurtherShadyObjects() As Galnelio.Verschattung.IShady()
            'um die Giebelkante zu erzeugen und die Schatten, die diese wirft.
            'Diese Objekt wird nicht direkt Verschattungsobjekt aber kreiert weitere Verschattungsobjekte
            Dim l_ListeVershattungsobjekte As New List(Of Galnelio.Verschattung.IShady)
            ' The dormer itself is not a shading object. Only the gable edge created here casts
            ' shadows.
            l_ListeVershattungsobjekte.Add(New Controls.GiebelgaubeDachkante(Me))

            Return l_ListeVershattungsobjekte.ToArray
        End Function

        ''' <summary>
        ''' Berechnet die Höhe der Gaube
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function calcHoehe_m() As Decimal
            ' For example, a = 2 and d = 1.25 give sqrt(1.5625 - 1) = 0.75 m. If d_Schraege_m is
            ' shorter than a_Breite_m / 2, the difference is taken as zero, so the height is 0.
            Return CType(Math.Sqrt(Math.Max(0, Math.Pow(CType(Me.m_d_Schraege_m, Double), 2) - Math.Pow(CType(Me.m_a_Breite_m / 2D, Double), 2))), Decimal)
        End Function
        ''' <summary>
        ''' Berechnet die Schrägseite d der Gaube aus der Breite a und dem Winkel alpha
        ''' </summary>
        ''' <param name="p_a_Breite_m"></param>
        ''' <param name="p_GaubenDachneigungAlpha_grad"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function calcSchraegeD_m(p_a_Breite_m As Decimal, p_GaubenDachneigungAlpha_grad As Decimal) As Decimal
            ' d = (a / 2) / cos(alpha). For example, a = 2 m and alpha = 60° give 1 / 0.5 = 2 m.
            Return CType( _
                    CType(p_a_Breite_m / 2D, Double) / Math.Cos(CType(Galnelio.Helper.Math.rad(p_GaubenDachneigungAlpha_grad), Double)),
                        Decimal)
        End Function
    End Class


End Namespace
