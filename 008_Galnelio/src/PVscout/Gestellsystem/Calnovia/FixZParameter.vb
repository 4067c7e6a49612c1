' Computes mounting geometry for two module rack systems from module height, roof pitch, an inset
' percentage and a sun angle, and stores those five inputs as XML attributes. No derived value is
' cached: every result is recomputed on each call from the fields, so setting a property changes
' all results at once. The clamp span from EinspannpunktMitte feeds the tilt angle, and the tilt
' angle feeds clamp spacing, shadow length and row spacing. Choosing FixZ15 switches to a third
' set of geometry constants whenever BenoetigtFixZ1525 is true.
Imports System.Xml.Serialization

Namespace PVscout.Gestellsystem.Calnovia
Public Class FixZParameter
    Implements IXmlSerializable

    Private m_GewaehltesSystem As System
    Private m_Modulhoehe As Double
    Private m_Dachneigung As Double
    Private m_Einrueckabstand As Double
    Private m_Sonneneinfallswinkel As Double

    ''' <summary>
    ''' Because this enum is named System, the framework namespace has to be written as
    ''' Global.System inside the class, as the XML members do.
    ''' </summary>
    Public Enum System
        FixZ7 = 0
        FixZ15 = 1
    End Enum

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor. With Modulhoehe 0 the clamp still gives
    ''' EinspannpunktMitte 645, so EinspannpunktRand is -322.5.
    ''' </summary>
    Public Sub New()
        Me.New(FixZParameter.System.FixZ7, 0, 0, 0, 0)
    End Sub

    Public Sub New(ByVal p_GewaehltesSystem As System, ByVal p_Modulhoehe As Double, _
       ByVal p_Dachneigung As Double, ByVal p_Einrueckabstand As Double, _
       ByVal p_Sonneneinfallswinkel As Double)
        m_Einrueckabstand = p_Einrueckabstand
        m_Dachneigung = p_Dachneigung
        m_GewaehltesSystem = p_GewaehltesSystem
        m_Modulhoehe = p_Modulhoehe
        m_Sonneneinfallswinkel = p_Sonneneinfallswinkel
    End Sub

    Public Property GewaehltesSystem() As System
        Get
            Return m_GewaehltesSystem
        End Get
        Set(ByVal value As System)
            m_GewaehltesSystem = value
        End Set
    End Property

    Public Property Modulhoehe() As Double
        Get
            Return m_Modulhoehe
        End Get
        Set(ByVal value As Double)
            m_Modulhoehe = value
        End Set
    End Property

    Public Property Dachneigung() As Double
        Get
            Return m_Dachneigung
        End Get
        Set(ByVal value As Double)
            m_Dachneigung = value
        End Set
    End Property

    Public Property Einrueckabstand() As Double
        Get
            Return m_Einrueckabstand
        End Get
        Set(ByVal value As Double)
            m_Einrueckabstand = value
        End Set
    End Property

    Public Property Sonneneinfallswinkel() As Double
        Get
            Return m_Sonneneinfallswinkel
        End Get
        Set(ByVal value As Double)
            m_Sonneneinfallswinkel = value
        End Set
    End Property

    ''' <summary>
    ''' This is the part of the module height left outside the clamp span on each side, after the
    ''' clamping in EinspannpunktMitte.
    ''' </summary>
    Public Function EinspannpunktRand() As Double
        Return (Modulhoehe() - EinspannpunktMitte()) / 2
    End Function

    Public Function EinspannpunktMitte() As Double
        Dim UeberstandVorneHinten As Double

        ' Einrueckabstand is a percentage of module height per side. For example, 1650 and 25 give
        ' 412.5 on each side, so the span is 1650 - 825 = 825.
        UeberstandVorneHinten = Modulhoehe() / 100 * Einrueckabstand()

        EinspannpunktMitte = Modulhoehe() - 2 * UeberstandVorneHinten

        ' The span is clamped to 645..940. With Einrueckabstand 0 the value 1650 becomes 940, and
        ' a negative result becomes 645.
        EinspannpunktMitte = Math.Max(645, EinspannpunktMitte)
        EinspannpunktMitte = Math.Min(940, EinspannpunktMitte)
    End Function

    ''' <summary>
    ''' FixZ15 uses the FixZ1525 constants whenever the FixZ15 overhang test fails.
    ''' AbstandModulvorderkante makes the same choice, so both results use the same geometry.
    ''' </summary>
    Public Function Aufstellwinkel() As Double
        If Me.GewaehltesSystem = System.FixZ7 Then
            Return AufstellwinkelFixZ7()
        Else
            If BenoetigtFixZ1525() Then
                Return AufstellwinkelFixZ1525()
            Else
                Return AufstellwinkelFixZ15()
            End If
        End If
    End Function

    Public Function EffektiverAufstellwinkel() As Double
        Return Me.Dachneigung + Aufstellwinkel()
    End Function

    Public Function Schellenabstand() As Double
        ' With a span of 825 and a tilt of 11.64°, the result is 825 * 0.9794 ≈ 808.
        Return Me.EinspannpunktMitte() * Math.Cos(getBogenmass(Me.Aufstellwinkel()))
    End Function

    Public Function Verschattungsabstand() As Double
        ' The roof pitch is added to the sun angle, not to the tilt. If both are 0, Math.Tan is 0
        ' and the result is infinite. With a tilt of 11.64°, a sun angle of 20° and a height of
        ' 1650, the result is 0.2018 / 0.3640 * 1650 ≈ 915.
        Return Math.Sin(getBogenmass(Me.Aufstellwinkel())) / Math.Tan(Me.getBogenmass(Me.Sonneneinfallswinkel) + Me.getBogenmass(Me.Dachneigung)) * Me.Modulhoehe
    End Function

    Public Function Reihenabstand() As Double
        ' Continuing that example, the result is 915 + 1650 * 0.9794 ≈ 2531.
        Return Verschattungsabstand() + Me.Modulhoehe * Math.Cos(getBogenmass(Me.Aufstellwinkel()))
    End Function

    Public Function AbstandModulvorderkante() As Double
        If Me.GewaehltesSystem = System.FixZ7 Then
            Return AbstandModulvorderkanteFixZ7()
        Else
            If Me.BenoetigtFixZ1525() Then
                Return AbstandModulvorderkanteFixZ1525()
            Else
                Return AbstandModulvorderkanteFixZ15()
            End If
        End If
    End Function

    Private Function AbstandModulvorderkanteFixZ7() As Double
        ' Both terms are divided by cos(Dachneigung), and the front height already carries one
        ' such division from its own function.
        Return SenkrechteHoeheVorneFixZ7() / Math.Cos(getBogenmass(Me.Dachneigung)) - BenoetigteHoeheUeberstandFixZ7() / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function AbstandModulvorderkanteFixZ15() As Double
        Return SenkrechteHoeheVorneFixZ15() / Math.Cos(getBogenmass(Me.Dachneigung)) - BenoetigteHoeheUeberstandFixZ15() / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function AbstandModulvorderkanteFixZ1525() As Double
        Return SenkrechteHoeheVorneFixZ1525() / Math.Cos(getBogenmass(Me.Dachneigung)) - BenoetigteHoeheUeberstandFixZ1525() / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function SenkrechteHoeheVorneFixZ7() As Double
        ' All heights are scaled by 1/cos(Dachneigung). FixZ1525 shares the rear height 261.52
        ' with FixZ15 and differs only in its front height.
        Return 49.45 / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function SenkrechteHoeheVorneFixZ15() As Double
        Return 75.5 / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function SenkrechteHoeheVorneFixZ1525() As Double
        Return 95 / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function SenkrechteHoeheHintenFixZ7() As Double
        Return 129 / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function SenkrechteHoeheHintenFixZ15() As Double
        Return 261.52 / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function SenkrechteHoeheHintenFixZ1525() As Double
        Return 261.52 / Math.Cos(getBogenmass(Me.Dachneigung))
    End Function

    Private Function AufstellwinkelFixZ7() As Double
        ' The height difference divided by the clamp span is the sine of the tilt. With
        ' Dachneigung 0 and a span of 825, FixZ7 gives asin(79.55 / 825) ≈ 5.53°. If a steep roof
        ' pushes the ratio above 1, Math.Asin returns NaN.
        Return Math.Asin((Me.SenkrechteHoeheHintenFixZ7() - Me.SenkrechteHoeheVorneFixZ7()) / Me.EinspannpunktMitte()) / Math.PI * 180
    End Function

    Private Function AufstellwinkelFixZ15() As Double
        Return Math.Asin((Me.SenkrechteHoeheHintenFixZ15() - Me.SenkrechteHoeheVorneFixZ15()) / Me.EinspannpunktMitte()) / Math.PI * 180
    End Function

    Private Function AufstellwinkelFixZ1525() As Double
        Return Math.Asin((Me.SenkrechteHoeheHintenFixZ1525() - Me.SenkrechteHoeheVorneFixZ1525()) / Me.EinspannpunktMitte()) / Math.PI * 180
    End Function

    Private Function BenoetigteHoeheUeberstandFixZ7() As Double
        ' The sine of the arcsine is the ratio itself, so this equals EinspannpunktRand * |Hinten
        ' - Vorne| / EinspannpunktMitte.
        Return Me.EinspannpunktRand() * Math.Abs(Math.Sin(getBogenmass(Me.AufstellwinkelFixZ7())))
    End Function

    Private Function BenoetigteHoeheUeberstandFixZ15() As Double
        Return Me.EinspannpunktRand() * Math.Abs(Math.Sin(getBogenmass(Me.AufstellwinkelFixZ15())))
    End Function

    Private Function BenoetigteHoeheUeberstandFixZ1525() As Double
        Return Me.EinspannpunktRand() * Math.Abs(Math.Sin(getBogenmass(Me.AufstellwinkelFixZ1525())))
    End Function

    Public Function BenoetigtFixZ1525() As Boolean
        ' The overhang height plus 3 is compared with 75.5, the FixZ15 front height. With a height
        ' of 1650, a span of 825 and Dachneigung 0, the overhang is 412.5 * 0.2255 ≈ 93.0, so the
        ' test is true.
        Return Me.BenoetigteHoeheUeberstandFixZ15 + 3 > 75.5
    End Function

    Private Function getBogenmass(ByVal p_Wert As Double) As Double
        ' Converts degrees to radians. All stored angles are kept in degrees.
        Return p_Wert / 180 * Math.PI
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' This resolves to the shared two-argument overload below.
        Return Equals(Me, obj)
    End Function

    Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
        If p1 Is p2 Then Return True
        ' Instances of different runtime types are never equal, even if their values match.
        If p1 Is Nothing OrElse p2 Is Nothing OrElse Not p1.GetType Is p2.GetType Then Return False
        If TypeOf (p1) Is FixZParameter Then
            Dim a, b As Double
            Dim x, y As FixZParameter
            x = p1
            y = p2
            If x.GewaehltesSystem <> y.GewaehltesSystem Then Return False
            a = x.Modulhoehe
            b = y.Modulhoehe
            ' Double.Equals compares exactly, with no tolerance, and it treats NaN as equal to
            ' NaN.
            If Not a.Equals(b) Then Return False
            a = x.Dachneigung
            b = y.Dachneigung
            If Not a.Equals(b) Then Return False
            a = x.Einrueckabstand
            b = y.Einrueckabstand
            If Not a.Equals(b) Then Return False
            a = x.Sonneneinfallswinkel
            b = y.Sonneneinfallswinkel
            If Not a.Equals(b) Then Return False
            Return True
        End If
        Return True
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' A constant keeps equal instances hashing alike even though every field can change.
        ' Hashed collections then tell instances apart by Equals alone.
        Return 69
    End Function

#Region "IXmlSerializable Members"

    Public Function GetSchema() As Global.System.Xml.Schema.XmlSchema Implements Global.System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As Global.System.Xml.XmlReader) Implements Global.System.Xml.Serialization.IXmlSerializable.ReadXml
        ' The system is parsed by enum name, matching the ToString call in WriteXml. A missing
        ' attribute makes Enum.Parse or Replace throw.
        m_GewaehltesSystem = CType([Enum].Parse(Me.m_GewaehltesSystem.GetType(), reader.GetAttribute("p_GewaehltesSystem")), System)
        ' Commas are turned into dots, so values written with a comma decimal separator still
        ' parse with the invariant XmlConvert.
        m_Modulhoehe = Global.System.Xml.XmlConvert.ToDouble(reader.GetAttribute("p_Modulhoehe").Replace(",", "."))
        m_Dachneigung = Global.System.Xml.XmlConvert.ToDouble(reader.GetAttribute("p_Dachneigung").Replace(",", "."))
        m_Einrueckabstand = Global.System.Xml.XmlConvert.ToDouble(reader.GetAttribute("p_Einrueckabstand").Replace(",", "."))
        m_Sonneneinfallswinkel = Global.System.Xml.XmlConvert.ToDouble(reader.GetAttribute("p_Sonneneinfallswinkel").Replace(",", "."))
        ' This moves the reader past the element, as IXmlSerializable requires. It works because
        ' WriteXml writes attributes only and no child elements.
        reader.ReadElementString()
    End Sub

    Public Sub WriteXml(ByVal writer As Global.System.Xml.XmlWriter) Implements Global.System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Only the attributes are written here. The enclosing element is written by the serializer
        ' that calls this method.
        writer.WriteAttributeString("p_GewaehltesSystem", Me.m_GewaehltesSystem.ToString())
        ' XmlConvert writes the invariant format, so the decimal separator does not depend on the
        ' machine.
        writer.WriteAttributeString("p_Modulhoehe", Global.System.Xml.XmlConvert.ToString(m_Modulhoehe))
        writer.WriteAttributeString("p_Dachneigung", Global.System.Xml.XmlConvert.ToString(m_Dachneigung))
        writer.WriteAttributeString("p_Einrueckabstand", Global.System.Xml.XmlConvert.ToString(m_Einrueckabstand))
        writer.WriteAttributeString("p_Sonneneinfallswinkel", Global.System.Xml.XmlConvert.ToString(m_Sonneneinfallswinkel))
    End Sub

#End Region

End Class

End Namespace
