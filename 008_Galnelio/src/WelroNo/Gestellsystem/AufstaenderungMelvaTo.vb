' Models a mounting frame that holds three angles in degrees: sun incidence, module tilt and roof
' pitch. Constructors, setters or ReadXmlSelect set the angles, and WriteXml writes them back
' under the same element names. ModulAbmessungEffektiv_m shortens the module height by the cosine
' of the tilt. VertikalAbstand_m passes module height, roof pitch, tilt and sun angle to
' Verschattungsberechnung to get a gap between rows. The two-dimensional frame interface gets
' fixed constants, and portrait and landscape mounting are both reported as possible.
Imports System.Xml
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Typ
Imports Calnovia.Statik.Aufstaenderung

Namespace PVscout.Gestellsystem
    ''' <summary>
    ''' Definiert den Typ
    ''' </summary>
    Partial Public Class AufstaenderungMelvaTo
        Inherits BasisGestellsystem
        Implements IZweidimensionalesGestell
        ''' <summary>
        ''' The three angle fields are in degrees; the static getAlpha, getBeta and getGamma convert
        ''' such values to radians.
        ''' </summary>
        Private m_SonnenEinfallswinkel_Grad As Decimal
        Private m_Aufstaenderungswinkel_Grad As Decimal
        Private m_Dachneigung_Grad As Decimal
        ''' <summary>
        ''' These element names are shared by ReadXmlSelect and WriteXml, so renaming one stops
        ''' previously written XML from being read back into that field.
        ''' </summary>
        Private Const c_XML_ELEMENT_SONNENEINFALLSWINKEL As String = "SonnenEinfallswinkel_Grad"
        Private Const c_XML_ELEMENT_AUFSTAENDERUNGSWINKEL As String = "Aufstaenderungswinkel_Grad"
        Private Const c_XML_ELEMENT_DACHNEIGUNG As String = "Dachneigung_Grad"

        ''' <summary>
        ''' All three angles stay 0 here until a setter or ReadXmlSelect assigns them.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Sonneneinfallswinkel_Grad As Decimal, ByVal p_Aufstaenderungswinkel_Grad As Decimal, ByVal p_Dachneigung_Grad As Decimal)
            MyBase.New(p_Modul)
            m_SonnenEinfallswinkel_Grad = p_Sonneneinfallswinkel_Grad
            m_Aufstaenderungswinkel_Grad = p_Aufstaenderungswinkel_Grad
            m_Dachneigung_Grad = p_Dachneigung_Grad
        End Sub

        ''' <summary>
        ''' Copy constructor used by Copy; the base part is taken over by the base copy constructor,
        ''' and the angles are copied as values.
        ''' </summary>
        Public Sub New(ByVal p_Vorlage As AufstaenderungMelvaTo)
            MyBase.New(p_Vorlage)
            m_SonnenEinfallswinkel_Grad = p_Vorlage.m_SonnenEinfallswinkel_Grad
            m_Aufstaenderungswinkel_Grad = p_Vorlage.m_Aufstaenderungswinkel_Grad
            m_Dachneigung_Grad = p_Vorlage.m_Dachneigung_Grad
        End Sub


        Public Property Sonneneinfallswinkwel_Grad As Decimal
            Get
                Return m_SonnenEinfallswinkel_Grad
            End Get
            Set(ByVal value As Decimal)
                m_SonnenEinfallswinkel_Grad = value
            End Set
        End Property

        Public Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(ByVal value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property

        ''' <summary>
        ''' Read-only, so the tilt can only be set by the constructor or ReadXmlSelect.
        ''' </summary>
        Public Overrides ReadOnly Property Aufstaenderungswinkel_Grad As Decimal
            Get
                Return m_Aufstaenderungswinkel_Grad
            End Get
        End Property

        Public Overrides ReadOnly Property ModulAbmessungEffektiv_m(ByVal p_Hochkant As Boolean) As SizeF
            Get
                ' Width stays as is, while height is projected onto the roof plane by cos(tilt).
                ' Example: a 1.6 m height at 30° gives 1.6 × 0.866 ≈ 1.386 m; Decimal and Double
                ' values end up as Single.
                Dim l_Size As New SizeF(CSng(Me.getModulBreite_m(p_Hochkant)), CSng(CDbl(Me.getModulHoehe_m(p_Hochkant)) * Math.Cos(CDbl(Me.Aufstaenderungswinkel_Grad) * Math.PI / 180)))
                Return l_Size
            End Get
        End Property

        Public ReadOnly Overrides Property VertikalAbstand_m(ByVal p_Hochkant As Boolean) As Decimal
            Get

                'Modulhöhe
                Dim l_Modulhoehe_m As Double = Me.getModulHoehe_m(p_Hochkant)

                'Mindestabstand bis zu leichten Verschattung berechnen
                '################################################################
                Try
                    ' Module height is converted from m to mm for this call, followed by roof
                    ' pitch, tilt and sun angle in that argument order.
                    Dim l_mindestabstand_m As Double = Verschattungsberechnung.GetMindestabstand_m(l_Modulhoehe_m * 1000, Dachneigung_Grad, Aufstaenderungswinkel_Grad, Sonneneinfallswinkwel_Grad)
                    Dim l_mindestabstandFormatiert_m As Double = CDbl(l_mindestabstand_m.ToString(""))
                    ' The Size is built with Modul.Laenge_mm as width and Modul.Breite_mm as
                    ' height, and the tilt and orientation are passed along.
                    Dim l_ModulSize_mm As Size = Verschattungsberechnung.GetModulSize_mm(New Size(Modul.Laenge_mm, Modul.Breite_mm), Aufstaenderungswinkel_Grad, p_Hochkant)

                    Dim l_AbstandVom_ModulRand_m As Double

                    ' The returned height in mm is turned into metres.
                    l_AbstandVom_ModulRand_m = l_ModulSize_mm.Height * 0.001

                    ' The gap is the minimum distance minus that module height. Example: 2.5 m
                    ' minimum and a 1000 mm height give 1.5 m; a negative difference is returned
                    ' unchanged.
                    Return CDec(l_mindestabstandFormatiert_m - l_AbstandVom_ModulRand_m)

                Catch ex As Exception
                    ' Any exception in the calls above makes the gap 0 instead of propagating.
                    Return 0
                End Try

            End Get
        End Property

        ''' <summary>
        ''' Kragarm bei dem Typen
        ''' </summary>
        Public ReadOnly Property KragarmZweidimensional_m As Decimal Implements IZweidimensionalesGestell.KragarmZweidimensional_m
            Get
                ' Fixed cantilever of 0.3 m, independent of module and angles.
                Return 0.3
            End Get
        End Property

        ''' <summary>
        ''' Nutzbarkeitsbreite für Hochkantmontage
        ''' </summary>
        Public ReadOnly Property MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                ' Fixed 1 m for either orientation; p_Hochkant is ignored.
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' Explicit implementation of the three-parameter interface overload that ignores
        ''' p_MaxDKAbstand_m and p_DK_Vertikal and delegates to the one-parameter property.
        ''' </summary>
        Private ReadOnly Property IZweidimensionalesGestell_MaximalerBefestigungsMittelabstandZweiteDimension_m(ByVal p_Hochkant As Boolean, ByVal p_MaxDKAbstand_m As Decimal, ByVal p_DK_Vertikal As Boolean) As Decimal Implements IZweidimensionalesGestell.MaximalerBefestigungsMittelabstandZweiteDimension_m
            Get
                Return Me.MaximalerBefestigungsMittelabstandZweiteDimension_m(p_Hochkant)
            End Get
        End Property

        ''' <summary>
        ''' Schienenbreite für Hochkantmomtage
        ''' </summary>
        Public ReadOnly Property SchienenbreiteZweindimensional_m As Decimal Implements IZweidimensionalesGestell.SchienenbreiteZweindimensional_m
            Get
                ' Fixed rail width of 0.1 m.
                Return 0.1
            End Get
        End Property

        Public Overrides ReadOnly Property HochkantmontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                ' Portrait mounting is reported possible for every roof construction, including
                ' Nothing.
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property QuermontageMoeglich(ByVal p_Dachkonstruktion As Dachkonstruktion) As Boolean
            Get
                ' Landscape mounting is likewise reported possible for every roof construction.
                Return True
            End Get
        End Property

#Region "Methoden"

        ''' <summary>
        ''' Gibt den Alphawinkel (Anstellwinkel des Modules) zurück
        ''' </summary>
        ''' <returns>angabe klar in Bogenmaß</returns>
        Public Overloads Shared Function getAlpha(ByVal anstellwinkel_grad As Decimal) As Decimal
            ' Degrees to radians as a Double, then returned as Decimal; for example 30 gives about
            ' 0.5236. getBeta and getGamma use the same formula.
            Return CDbl(anstellwinkel_grad) * Math.PI / 180
        End Function

        ''' <summary>
        ''' Gibt den Betawinkel (Neigung des Daches) zurück
        ''' </summary>
        ''' <returns>angabe klar in Bogenmaß</returns>
        Public Overloads Shared Function getBeta(ByVal neigung_grad As Decimal) As Decimal
            Return CDbl(neigung_grad) * Math.PI / 180
        End Function

        ''' <summary>
        ''' Gibt den Gammawinkel (Einfallswinkel der Sonnenstrahlen) zurück
        ''' </summary>
        ''' <returns>angabe in bogenmaß</returns>
        Public Overloads Shared Function getGamma(ByVal einfallwinkel_grad As Decimal) As Decimal
            Return CDbl(einfallwinkel_grad) * Math.PI / 180
        End Function

        ''' <summary>
        ''' Gestellsystem aus Xml lese
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

            ' Dispatch on the element's local name; ReadElementString reads the text and moves the
            ' reader past the element, and XmlConvert parses culture-invariantly.
            Select Case p_reader.LocalName

                Case c_XML_ELEMENT_SONNENEINFALLSWINKEL
                    Me.m_SonnenEinfallswinkel_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString)
                Case c_XML_ELEMENT_AUFSTAENDERUNGSWINKEL
                    Me.m_Aufstaenderungswinkel_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString)
                Case c_XML_ELEMENT_DACHNEIGUNG
                    Me.m_Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString)
                Case Else
                    ' Unknown elements go to the base class, whose result is returned so it can
                    ' decide whether the element was handled.
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            ' Reached only when one of the three angle elements was consumed.
            Return True

        End Function

        ''' <summary>
        ''' Gestellsystem in Xml schreiben
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            ' Base data is written first, then the three angles in culture-invariant form under
            ' the same names ReadXmlSelect expects.
            MyBase.WriteXml(writer)

            writer.WriteElementString(c_XML_ELEMENT_SONNENEINFALLSWINKEL, XmlConvert.ToString(Me.m_SonnenEinfallswinkel_Grad))
            writer.WriteElementString(c_XML_ELEMENT_AUFSTAENDERUNGSWINKEL, XmlConvert.ToString(Me.m_Aufstaenderungswinkel_Grad))
            writer.WriteElementString(c_XML_ELEMENT_DACHNEIGUNG, XmlConvert.ToString(Me.m_Dachneigung_Grad))

        End Sub

        ''' <summary>
        ''' überprüfung auf Gleichheit! wird vermutlich nur für die Bibliothek benötigt
        ''' </summary>
        Public Overrides Function Equals(ByVal other As Object) As Boolean

            ' Equality requires the same type, equal modules and identical angle values; two
            ' frames that both have no module count as equal in the module check.
            If other Is Nothing Then Return False

            If Not TypeOf other Is AufstaenderungMelvaTo Then Return False

            Dim l_Gestell As AufstaenderungMelvaTo = CType(other, AufstaenderungMelvaTo)

            ' Exactly one side without a module means not equal.
            If Me.Modul Is Nothing AndAlso Not l_Gestell.Modul Is Nothing Then Return False

            If Not Me.Modul Is Nothing AndAlso l_Gestell.Modul Is Nothing Then Return False

            ' With both modules present, module equality is decided by the module's own Equals.
            If Not Me.Modul Is Nothing AndAlso Not l_Gestell.Modul Is Nothing AndAlso Not Me.Modul.Equals(l_Gestell.Modul) Then Return False

            If Me.m_Aufstaenderungswinkel_Grad <> l_Gestell.m_Aufstaenderungswinkel_Grad Then Return False

            If Me.m_Dachneigung_Grad <> l_Gestell.m_Dachneigung_Grad Then Return False

            If Me.m_SonnenEinfallswinkel_Grad <> l_Gestell.m_SonnenEinfallswinkel_Grad Then Return False

            Return True

        End Function

        ''' <summary>
        ''' Kopiert das Objekt
        ''' </summary>
        Public Overrides Function Copy() As Object
            ' Creates the duplicate through the copy constructor.
            Return New AufstaenderungMelvaTo(Me)
        End Function

#End Region

    End Class


End Namespace
