' Dachobjekt is a roof item that extends Item with an optional image, a flag for showing it, and
' an integer orientation. XML reading goes through base elements first and then adds the image and
' the flag. Geometry starts from the corner list ListeEckpunkteVonLinksUnten_m. The list becomes a
' GraphicsPath, and the path becomes Point3D values with Z = 0. The overridable 3D hooks return
' those flat points unchanged, so derived classes can supply height. Equality layers the image and
' the flag on top of Item.Equals. moveTo, toControl and toListViewItem shift the corners or turn
' the object into UI representations.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Xml
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper
Imports Galnelio.Zeichnung.Verschattung.ModVerschattung

Namespace Data

    ''' <summary>
    ''' Repräsentiert Zusatzobjekte auf dem Dach.
    ''' </summary>
    Partial Public Class Dachobjekt

        Inherits Item

        Implements IEquatable(Of Dachobjekt)

#Region "Membervariablen"

        Private m_Bild As Image

        Private m_BildAnzeigen As Boolean

        'Ausrichtung soll ist unnütz und könnte entfernt werden
        'geändert auf Wert, der sich an 0 orientiert
        'Norden: negativ
        'Süden :positiv
        'Osten :negativ
        'Westen    : positiv 
        Private m_Ausrichtung_Grad As Integer
#End Region


#Region "XML-Functions"

        ''' <summary>
        ''' Lese Dachobjektinhalte aus XML
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            ' A matched element is consumed with ReadElementString, which advances the reader.
            ' Unknown names are passed to the base class, and its result is returned as is.
            ' Handled elements always return True.
            Select Case p_reader.LocalName
                Case Sprache.XmlDachzeichnung.Bild
                    m_Bild = XMLStringToImage(p_reader.ReadElementString)
                Case Sprache.XmlDachzeichnung.BildAnzeigen
                    m_BildAnzeigen = XMLStringToBoolean(p_reader.ReadElementString, False)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Base elements are written first. The Bild element is written only when an image is set,
        ''' so a document without it leaves m_Bild untouched on reading. BildAnzeigen is always
        ''' written, in XmlConvert's invariant "true"/"false" form.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            If m_Bild IsNot Nothing Then
                p_writer.WriteElementString(Sprache.XmlDachzeichnung.Bild, ImageToXMLString(m_Bild))
            End If
            p_writer.WriteElementString(Sprache.XmlDachzeichnung.BildAnzeigen, XmlConvert.ToString(m_BildAnzeigen))
        End Sub


        ''' <summary>
        ''' Points are read back from the GraphicsPath rather than the list, and p_DachEckpunkte is
        ''' not used here. A Nothing or empty corner list gives an empty path and therefore an empty
        ''' result. X and Y are converted to Decimal, and Z is fixed at 0.
        ''' </summary>
        Protected Overridable Function getTempListePunkte3DOhneZ_m(ByVal p_DachEckpunkte As List(Of RoofPoint)) As List(Of Point3D)
            Dim tempListePunkte3D As List(Of Point3D) = New List(Of Point3D)

            Using eckpunktePath As GraphicsPath = getEckpunkteVonLinksUnten_m()
                For Each tempPunkt As PointF In eckpunktePath.PathPoints
                    tempListePunkte3D.Add(New Point3D(CDec(tempPunkt.X), CDec(tempPunkt.Y), 0))
                Next
            End Using

            Return tempListePunkte3D
        End Function

        ''' <summary>
        ''' In this class the slope and roof corners are ignored and the flat points are returned.
        ''' Overrides in derived types can compute real Z values from p_DachneigungInBogenmass.
        ''' </summary>
        Public Overridable Function getTempListePunkte3DMitZ_m(ByVal p_DachEckpunkte As List(Of RoofPoint), ByVal p_DachneigungInBogenmass As Double) As List(Of Point3D)
            Return getTempListePunkte3DOhneZ_m(p_DachEckpunkte)
        End Function

        ''' <summary>
        ''' Always returns a new empty list here, so this type defines no face index groups of its
        ''' own.
        ''' </summary>
        Public Overridable Function getTempListeEckpunkteIndicies() As List(Of List(Of Integer))
            Dim tempListeEckpunkteIndicies As New List(Of List(Of Integer))
            Return tempListeEckpunkteIndicies
        End Function
        ''' <summary>
        ''' Builds the flat points first, then passes them through the overridable list overload.
        ''' Here that overload hands back the same list, so the array holds the flat corners with Z
        ''' = 0.
        ''' </summary>
        Public Overrides Function getPoints3DClockwise_m(ByVal p_hauptdachfirsthoehe_m As Double, ByVal p_hauptdachbreite_m As Double, ByVal p_hauptdachtiefe_m As Double, ByVal p_neigung_bogenmass As Double, ByVal p_DachEckpunkte As List(Of RoofPoint)) As Point3D()
            Dim tempListeKoordinaten As List(Of Point3D) = getTempListePunkte3DOhneZ_m(p_DachEckpunkte)
            tempListeKoordinaten = getPoints3DClockwise_m(tempListeKoordinaten, p_hauptdachfirsthoehe_m, p_hauptdachbreite_m, p_hauptdachtiefe_m, p_neigung_bogenmass)
            Return tempListeKoordinaten.ToArray
        End Function
        Public Overrides Function getShadyID() As String
            Return getShadyIDDachobjekt(Me.ID)
        End Function
        ''' <summary>
        ''' Returns Nothing rather than an empty array, so callers must test for Nothing before
        ''' iterating.
        ''' </summary>
        Public Overrides Function getFurtherShadyObjects() As Verschattung.IShady()
            Return Nothing
        End Function
#End Region


#Region "Konstruktoren & Destruktor"

        <Obsolete("Bitte New mit Bild-Parametern verwenden.")> _
        Public Sub New(ByVal p_ID As Integer, ByVal p_name As String, ByVal p_listeEckpunkteVonLinksUnten_m As List(Of PointF))
            ' Chains to the image overload with no image and BildAnzeigen False. Ausrichtung_Grad
            ' keeps its default of 0.
            Me.New(p_ID, p_name, p_listeEckpunkteVonLinksUnten_m, Nothing, False)
        End Sub

        <Obsolete("Bitte New mit Ausrichtungs- und Bild-Parametern verwenden.")> _
        Public Sub New(ByVal p_ID As Integer, _
                       ByVal p_name As String, _
                       ByVal p_listeEckpunkteVonLinksUnten_m As List(Of PointF), _
                       ByVal p_Bild As Image, _
                       ByVal p_BildAnzeigen As Boolean)
            MyBase.New(p_ID, p_name, p_listeEckpunkteVonLinksUnten_m)
            Me.Bild = p_Bild
            Me.BildAnzeigen = p_BildAnzeigen
        End Sub

        Public Sub New(ByVal p_ID As Integer, _
                       ByVal p_name As String, _
                       ByVal p_listeEckpunkteVonLinksUnten_m As List(Of PointF), _
                       ByVal p_Bild As Image, _
                       ByVal p_BildAnzeigen As Boolean, _
                       ByVal p_Ausrichtung_Grad As Integer)
            MyBase.New(p_ID, p_name, p_listeEckpunkteVonLinksUnten_m)
            Me.Bild = p_Bild
            Me.BildAnzeigen = p_BildAnzeigen
            Me.Ausrichtung_Grad = p_Ausrichtung_Grad
        End Sub


        ''' <summary>
        ''' The Obsolete attribute with True turns every call to Copy into a compile error.
        ''' </summary>
        <Obsolete("Clone() benutzen", True)> _
        Public Function Copy() As Dachobjekt
            Return New Dachobjekt(Me.ID, Me.Name, Me.ListeEckpunkteVonLinksUnten_m, Me.Bild, Me.BildAnzeigen)
        End Function

#End Region


#Region "Eigenschaften"

        ''' <summary>
        ''' All comparison paths go through the shared Object overload so that IEquatable,
        ''' Equals(Object) and both operators apply one rule.
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Dachobjekt) As Boolean Implements IEquatable(Of Dachobjekt).Equals
            Return Equals(CObj(Me), CObj(p_obj))
        End Function


        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            ' Item.Equals decides first. If it reports a match and the first object is not a
            ' Dachobjekt, nothing else is compared and the result is True.
            If Not Item.Equals(p_objA, p_objB) Then
                Return False
            ElseIf Not TypeOf p_objA Is Dachobjekt Then
                Return True
            Else
                Dim objA As Dachobjekt = CType(p_objA, Dachobjekt)
                Dim objB As Dachobjekt = CType(p_objB, Dachobjekt)

                ' Images are compared by their serialized strings, so two distinct Image instances
                ' with identical encodings count as equal. Both images are encoded on every
                ' comparison.
                Dim bild1 As String = ImageToXMLString(objA.Bild)
                Dim bild2 As String = ImageToXMLString(objB.Bild)
                If Not String.Equals(bild1, bild2) Then
                    Return False
                ElseIf objA.BildAnzeigen <> objB.BildAnzeigen Then
                    Return False
                Else
                    Return True
                End If
            End If
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(CObj(Me), obj)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Dachobjekt, ByVal p_objB As Dachobjekt) As Boolean
            ' Handling of Nothing operands is left entirely to the shared Equals and Item.Equals.
            Return Equals(CObj(p_objA), CObj(p_objB))
        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Dachobjekt, ByVal p_objB As Dachobjekt) As Boolean
            Return Not Equals(CObj(p_objA), CObj(p_objB))
        End Operator


        Public Overloads Overrides Function Clone() As Object
            Return New Dachobjekt(Me)
        End Function

        Public Property Bild() As Image
            Get
                Return m_Bild
            End Get
            Set(ByVal value As Image)
                m_Bild = value
            End Set
        End Property

        Public Property BildAnzeigen() As Boolean
            Get
                Return m_BildAnzeigen
            End Get
            Set(ByVal value As Boolean)
                m_BildAnzeigen = value
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts any integer without range checking; the sign meaning is described at
        ''' the field.
        ''' </summary>
        Public Property Ausrichtung_Grad() As Integer
            Get
                Return m_Ausrichtung_Grad
            End Get
            Set(ByVal value As Integer)
                m_Ausrichtung_Grad = value
            End Set
        End Property

#End Region

#Region "Funktionen"

        ''' <summary>
        ''' Gibt eine Liste aller Punkte absolut im Kartesischen Koordinatensystem zurück
        ''' </summary>
        Public Overridable Overloads Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As List(Of Point3D), ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As List(Of Point3D)
            ' Returns the very list it was given, not a copy, so changes to the result also change
            ' the caller's list.
            Return p_ListePunkte3DohneZ_m
        End Function

        ''' <summary>
        ''' Maps a path in metres into drawing coordinates, flipping Y because screen Y grows
        ''' downward. Example: start (100, 500), faktor 50, point (2, 3) gives (200, 350).
        ''' </summary>
        Protected Sub drucke_Dachzeichnung_convertPts(ByVal p_startPT As PointF, _
                                                                     ByVal p_faktor As Single, _
                                                                     ByVal p_path As Drawing2D.GraphicsPath)
            Dim tempListePunkte2DabsolutReziOrientirg As New List(Of PointF)

            For Each pt As PointF In p_path.PathPoints
                tempListePunkte2DabsolutReziOrientirg.Add(New PointF(p_startPT.X + pt.X * p_faktor, p_startPT.Y - pt.Y * p_faktor))
            Next pt
            ' The caller's path is reset and refilled in place, so any separate figures it held
            ' become one polygon.
            p_path.Reset()
            p_path.AddPolygon(tempListePunkte2DabsolutReziOrientirg.ToArray())
        End Sub

        ''' <summary>
        ''' Gibt das Dachobjekt als GraphicsPath zurück
        ''' </summary>
        Protected Function getEckpunkteVonLinksUnten_m() As GraphicsPath
            Dim path As New GraphicsPath
            ' A Nothing list returns an empty path instead of failing, and an empty list skips
            ' AddPolygon below.
            If ListeEckpunkteVonLinksUnten_m Is Nothing Then Return path

            Dim eckpunkteArray() As PointF = ListeEckpunkteVonLinksUnten_m.ToArray
            If eckpunkteArray.GetLength(0) > 0 Then path.AddPolygon(eckpunkteArray)
            Return path
        End Function

        ''' <summary>
        ''' Translates every corner so that the lower-left reference point lands on p_StartPunkt_m.
        ''' Example: reference (1, 2) and target (4, 6) give a shift of (3, 4), so corner (1.5, 2)
        ''' becomes (4.5, 6).
        ''' </summary>
        Public Sub moveTo(ByVal p_StartPunkt_m As PointF)
            If ListeEckpunkteVonLinksUnten_m Is Nothing Then Return
            If ListeEckpunkteVonLinksUnten_m.Count <= 0 Then Return

            Dim ursprung As PointF = Me.getLinkeUntereEckeBezogenAufUntenLinks_m
            Dim verschiebung As New PointF(p_StartPunkt_m.X - ursprung.X, p_StartPunkt_m.Y - ursprung.Y)
            Dim i, count As Integer
            count = ListeEckpunkteVonLinksUnten_m.Count - 1
            For i = 0 To count
                ' PointF is a structure, so each corner is replaced through the indexer; changing
                ' the X of the copy the indexer returns would not update the list.
                ListeEckpunkteVonLinksUnten_m(i) = New PointF(ListeEckpunkteVonLinksUnten_m(i).X + verschiebung.X, _
                                                              ListeEckpunkteVonLinksUnten_m(i).Y + verschiebung.Y)
            Next
        End Sub

        Public Overridable Function toControl(ByRef p_roofElemente As RoofElemente, ByVal p_factorX As Single, ByVal p_factory As Single, _
                                              ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt
            Dim tempstartPt_m As PointF = Me.getLinkeUntereEckeBezogenAufUntenLinks_m()
            ' The metre start point is multiplied by 100 before it is passed to the control, so
            ' 1.25 becomes 125.
            Return New Controls.Dachobjekt(p_roofElemente, Me, p_factorX, p_factory, p_offsetX, p_offsetY, tempstartPt_m.X * 100, tempstartPt_m.Y * 100)
        End Function

        ''' <summary>
        ''' Column one is the ID and column two the name. X and Y of the first corner are added only
        ''' when corners exist, so rows may have two or four columns.
        ''' </summary>
        Public Function toListViewItem() As ListViewItem
            Dim lvi As ListViewItem
            Dim i As Integer = ID
            lvi = New ListViewItem(i.ToString)
            ' Name must not be Nothing here, because ToString is called on it directly.
            lvi.SubItems.Add(Me.Name.ToString)
            If ListeEckpunkteVonLinksUnten_m IsNot Nothing AndAlso ListeEckpunkteVonLinksUnten_m.Count > 0 Then
                ' Single.ToString uses the current culture, so the decimal separator shown depends
                ' on the system settings.
                lvi.SubItems.Add(ListeEckpunkteVonLinksUnten_m(0).X.ToString)
                lvi.SubItems.Add(ListeEckpunkteVonLinksUnten_m(0).Y.ToString)
            End If
            Return lvi
        End Function

#End Region

    End Class

End Namespace
