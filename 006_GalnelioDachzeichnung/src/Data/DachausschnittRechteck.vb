Option Explicit On

Imports Galnelio.Verschattung
Imports System.Xml

Namespace Data

    ''' <summary>
    ''' Dachausschnitt für den Giebel oder Kniestock
    ''' </summary>
    ''' <remarks>
    ''' Dachausschnitt bedeutet hier nur Dachausschnitt beim Kniestock.
    ''' Alle anderen Dachausschnitte, wie Vor- oder Rücksprünge sind Dachobjekte vom Typ Dachfläche.
    ''' </remarks>
    Partial Public Class DachausschnittRechteck
        Inherits Dachobjekt
        Implements IEquatable(Of DachausschnittRechteck)


        ''' <summary>
        ''' Both values are in metres. m_b_Tiefe_m is exposed as b_Schraege_m and written under
        ''' conD_b_Tiefe_m.
        ''' </summary>
        Private m_a_Breite_m As Decimal
        Private m_b_Tiefe_m As Decimal

        ' *************************
        ' ****** KonStruKtoR ******
        ' *************************

#Region "KonStruKtoR"

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        ''' <remarks>
        ''' Der Kniestock enthält nur Dachausschnitte (Im Gegensatz zum Kniestockrücksprung)
        ''' </remarks>
        Sub New(ByVal p_id As Integer, _
                ByVal p_name As String, _
                ByVal p_bild As Image, _
                ByVal p_bildAnzeigen As Boolean, _
                ByVal p_startX_m As Decimal, _
                ByVal p_startY_m As Decimal, _
                ByVal p_a_breite_m As Decimal, _
                ByVal p_b_schraege_m As Decimal)

            MyBase.New(p_id, p_name, p_bild, p_bildAnzeigen, p_startX_m, p_startY_m)

            m_a_Breite_m = p_a_breite_m
            m_b_Tiefe_m = p_b_schraege_m
            ' This must run after both fields are set, because the corner builder reads them
            ' through a_Breite_m and b_Schraege_m. The corner list is built only here; later
            ' changes to the properties or loaded XML values leave it as it is.
            erzeugeEckpunkte_m(CSng(p_startX_m), CSng(p_startY_m))
        End Sub

#End Region

        ' ********************************
        ' ****** IO (Laden, Speichern) ***
        ' ********************************

#Region "IO (Laden, Speichern)"

        ''' <summary>
        ''' Liest ein XMLElement
        ''' </summary>
        ''' <param name="p_reader"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean

            ' Das XMLElement lesen und den Wert einsetzen
            Dim elementName As String = p_reader.LocalName
            ' The first matching case wins. Unknown element names go to the base class, and True
            ' means this class consumed the element.
            Select Case True
                Case elementName = conD_a_Breite_m
                    m_a_Breite_m = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)
                Case elementName = conD_b_Tiefe_m
                    m_b_Tiefe_m = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString(), 0D)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function


        ''' <summary>
        ''' Schreibt den XML-Block
        ''' </summary>
        ''' <param name="p_writer"></param>
        ''' <remarks></remarks>
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)

            ' XmlConvert writes culture-independent text, so the decimal separator does not depend
            ' on the machine's locale. The base elements come first, then width, then depth.
            p_writer.WriteElementString(conD_a_Breite_m, System.Xml.XmlConvert.ToString(m_a_Breite_m))
            p_writer.WriteElementString(conD_b_Tiefe_m, System.Xml.XmlConvert.ToString(m_b_Tiefe_m))
        End Sub

#End Region

        ' ***************************
        ' ****** Copy / Clone *******
        ' ***************************

#Region "Copy/Clone"


        ''' <summary>
        ''' Copirt ein Objekt
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' Das kopierte Objekt wird an den gleichen Start-Koordinaten gezeichnet wie das Original
        ''' </remarks>
        <Obsolete("Clone() benutzen", True)> _
        Public Shadows Function Copy() As DachausschnittRechteck
            ' The Obsolete error flag makes every call fail at compile time. The copy starts at
            ' the original's bottom-left corner.
            Return New DachausschnittRechteck(Me.ID, Me.Name, Me.Bild, Me.BildAnzeigen, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.X, Me.getLinkeUntereEckeBezogenAufUntenLinks_m.Y, Me.a_Breite_m, Me.b_Schraege_m)
        End Function

#End Region ' Copy

        ' ***************************
        ' ****** Vergleichen ********
        ' ***************************

#Region "Vergleichen"

        ''' <summary>
        ''' Muss bei Type "IEquatable" überladen sein.
        ''' </summary>
        ''' <param name="p_obj"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Equals(ByVal p_obj As DachausschnittRechteck) As Boolean Implements System.IEquatable(Of DachausschnittRechteck).Equals
            ' With two arguments, this resolves to the Shared Equals(Object, Object) below.
            Return Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            ' The base comparison runs first, and the two sizes are compared only when it
            ' succeeds.
            If Not Dachobjekt.Equals(p_objA, p_objB) Then Return False

            If TypeOf p_objA Is DachausschnittRechteck Then
                Dim a As DachausschnittRechteck = DirectCast(p_objA, DachausschnittRechteck)
                Dim b As DachausschnittRechteck = DirectCast(p_objB, DachausschnittRechteck)

                ' Decimal comparison is exact, with no tolerance.
                If a.m_a_Breite_m <> b.m_a_Breite_m Then Return False
                If a.m_b_Tiefe_m <> b.m_b_Tiefe_m Then Return False
            End If

            Return True
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return Equals(Me, obj)
        End Function

        Public Overloads Shared Operator =(ByVal p_objA As DachausschnittRechteck, ByVal p_objB As DachausschnittRechteck) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator
        Public Overloads Shared Operator <>(ByVal p_objA As DachausschnittRechteck, ByVal p_objB As DachausschnittRechteck) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function Clone() As Object
            Return New DachausschnittRechteck(Me)
        End Function


#End Region ' Vergleichen  

        ' *************************
        ' ****** EiGeNsCHAFTeN ******
        ' *************************

#Region "EIGENSCHAFTEN"


        Public Property a_Breite_m As Decimal
            Get
                Return m_a_Breite_m
            End Get
            Set(ByVal value As Decimal)
                m_a_Breite_m = value
            End Set
        End Property

        Public Property b_Schraege_m As Decimal
            Get
                Return m_b_Tiefe_m
            End Get
            Set(ByVal value As Decimal)
                m_b_Tiefe_m = value
            End Set
        End Property


#End Region

        ' *************************
        ' ****** F U N K T I O N S ******
        ' *************************

#Region "FUNKTIONEN"

        ''' <summary>
        ''' Erzeugt die Liste der Eckpunkte, welche die äussere Begrenzung des Dachobjektes darstellt. 
        ''' </summary>
        ''' <remarks>
        ''' 
        ''' </remarks>
        Private Sub erzeugeEckpunkte_m(ByVal p_startX_m As Single, ByVal p_startY_m As Single)

            Dim eckeLinksUnten As PointF
            Dim listeEckpunkte As New List(Of PointF)

            eckeLinksUnten = New PointF(p_startX_m, p_startY_m)
            listeEckpunkte.Clear()

            ' The corners run bottom-left, top-left, top-right, bottom-right. With start (1, 2), a
            ' = 3 and b = 0.5 this gives (1, 2), (1, 2.5), (4, 2.5), (4, 2).
            listeEckpunkte.Add(New PointF(eckeLinksUnten.X _
                                          , eckeLinksUnten.Y))
            listeEckpunkte.Add(New PointF _
            (eckeLinksUnten.X _
             , eckeLinksUnten.Y + CSng(b_Schraege_m)))

            listeEckpunkte.Add(New PointF _
            (eckeLinksUnten.X + CSng(a_Breite_m) _
             , eckeLinksUnten.Y + CSng(b_Schraege_m)))

            listeEckpunkte.Add(New PointF _
            (eckeLinksUnten.X + CSng(a_Breite_m) _
             , eckeLinksUnten.Y))

            ListeEckpunkteVonLinksUnten_m = listeEckpunkte

        End Sub


        ''' <summary>
        ''' Gibt die Punkte unverändert zurück
        ''' </summary>
        ''' <param name="p_ListePunkte3DohneZ_m">Nur Punkte, deren Z-Anlage fehlt</param>
        Public Overrides Function getPoints3DClockwise_m(ByVal p_ListePunkte3DohneZ_m As List(Of Point3D) _
                                                    , ByVal p_HauptDachFirstHoehe_m As Double _
                                                    , ByVal p_HauptDachBreite_m As Double _
                                                    , ByVal p_HauptDachTiefe_m As Double _
                                                    , ByVal p_Neigung_bogenmass As Double) As List(Of Point3D)

            ' The same list instance is returned, not a copy, so the caller's changes affect the
            ' input.
            Return p_ListePunkte3DohneZ_m   ' Kein Rücksprung

        End Function

        ''' <summary>
        ''' Erzeugt das Control zum Dachobjekt
        ''' </summary>
        Public Overrides Function toControl(ByRef p_roofElemente As RoofElemente _
                        , ByVal p_factorX As Single, ByVal p_factory As Single _
                        , ByVal p_offsetX As Single, ByVal p_offsetY As Single) As Controls.Dachobjekt

            Dim objektConR As Controls.Dachobjekt = MyBase.toControl(p_roofElemente, p_factorX, p_factory, p_offsetX, p_offsetY)

            ' Metres become centimetres, so 1.25 m gives A_cm = 125.
            objektConR.A_cm = CSng(a_Breite_m * 100)
            objektConR.Bild = Bild
            objektConR.BildAnzeigen = BildAnzeigen
            objektConR.FormDesDachausschnittes = enumFormenStoerobjekt.Unbekannt
            objektConR.ID = Me.ID
            objektConR.Name = Name
            objektConR.Selected = Selected
            objektConR.Typ = enumDisturbObjektType.DachausschnittRechteck
            objektConR.B_cm = CSng(b_Schraege_m * 100)
            ' The cut-out lies flat at the knee wall, so Z is always 0.
            objektConR.Z_cm = CSng(0 * 100)
            ' Corner 0 is the bottom-left corner, so the control starts there, scaled from metres
            ' to centimetres.
            objektConR.StartX_cm = CSng(ListeEckpunkteVonLinksUnten_m(0).X * 100)
            objektConR.StartY_cm = CSng(ListeEckpunkteVonLinksUnten_m(0).Y * 100)

            Return objektConR

        End Function

        ''' <summary>
        ''' Erzeugt aus dem Objekt weitere verschattungsobjekte
        ''' </summary>
        Public Overrides Function getFurtherShadyObjects() As Galnelio.Verschattung.IShady()
            ' The result is always an empty array, never Nothing.
            Dim ListeVerschattungsobjekt As New List(Of IShady)
            Return ListeVerschattungsobjekt.ToArray
        End Function

        ''' <summary>
        ''' Berechnete die Höhe des Rechtecks als Differenz des Quadrates
        ''' zwischen Dreiecksseite und halber Basis
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' Die Breite a ist die Basis
        ''' </remarks>
        Public Function calcHoehe_m() As Decimal
            ' This is b² minus (a/2)², rooted; with a = 2 and b = 1.25 it gives √(1.5625 − 1) =
            ' 0.75. If b is less than a/2, the difference is taken as zero, so the height
            ' is 0.
            Return CDec(Math.Sqrt(Math.Max(0, CDbl(m_b_Tiefe_m) ^ 2 _
                      - (CDbl(m_a_Breite_m / 2) ^ 2))))
        End Function

        ''' <summary>
        ''' Berechnet die Schraege des Dreiecks durch die halbe Breite und die Dachneigung
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        Shared Function calcSchraegeD_m(ByVal p_a_Breite_m As Decimal _
                                         , ByVal p_GaubenDachneigungAlpha_grad As Decimal) As Decimal

            ' This is half the width divided by the cosine of the converted angle; with a = 2 and
            ' a cosine of 0.5 it gives 2. As the cosine nears zero, the result outgrows Decimal
            ' and CDec throws.
            Return CDec(CDbl(p_a_Breite_m / 2) / (Math.Cos(CDbl(Galnelio.Helper.Math.rad(p_GaubenDachneigungAlpha_grad)))))
        End Function

#End Region    ' FUNKTIONEN

    End Class

End Namespace
