' Holds one sun position as two Decimal angles, elevation and azimuth, plus a numeric format
' string for showing them as text. Each constructor sets the format to "0.00" first, then stores
' both angles through the property setters. Int32, Single and Double arguments are converted to
' Decimal on the way. The two Str properties format the angle each time they are read, so changing
' Formater later changes the text they return.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema

Namespace Galnelio

<Serializable()> Public Class Sonnenstand
    Implements System.Xml.Serialization.IXmlSerializable

    ''' <summary>
    ''' Format string passed to Decimal.ToString by ElovationStr and AzimutStr.
    ''' </summary>
    Private m_formater As String


    Private m_elevation As Decimal
    Public Property Formater() As String
        Get
            Return m_formater
        End Get
        Set(ByVal value As String)
            m_formater = value
        End Set
    End Property

    Public Property Elovation() As Decimal
        Get
            Return m_elevation
        End Get
        Set(ByVal value As Decimal)
            m_elevation = value
        End Set
    End Property

    Public ReadOnly Property ElovationStr() As String
        Get
            ' With "0.00", an elevation of 12.346 gives "12.35". The decimal separator follows the
            ' current culture.
            Return m_elevation.ToString(Formater)
        End Get
    End Property

    Private m_azimut As Decimal
    Public Property Azimut() As Decimal
        Get
            Return m_azimut
        End Get
        Set(ByVal value As Decimal)
            m_azimut = value
        End Set
    End Property


    Public ReadOnly Property AzimutStr() As String
        Get
            ' If Formater is Nothing or empty, ToString falls back to the general format.
            Return m_azimut.ToString(Formater)
        End Get
    End Property


    ''' <summary>
    ''' Sonnen Elevation und Azimut
    ''' </summary>
    Public Sub New(ByVal p_elovation As Decimal, ByVal p_azimut As Decimal)
        Me.Formater() = "0.00"
        Me.Elovation() = p_elovation
        Me.Azimut() = p_azimut
    End Sub


    ''' <summary>
    ''' Sonnen Elevation und Azimut
    ''' </summary>
    Public Sub New(ByVal p_elovation As Int32, ByVal p_azimut As Int32)
        Me.Formater() = "0.00"
        ' Int32 widens to Decimal exactly, so 45 is stored as 45.
        Me.Elovation() = p_elovation
        Me.Azimut() = p_azimut
    End Sub


    Public Sub New(ByVal p_elovation As Single, ByVal p_azimut As Single)
        Me.Formater() = "0.00"
        ' Single to Decimal throws OverflowException for NaN, infinity or values beyond the
        ' Decimal range.
        Me.Elovation() = p_elovation
        Me.Azimut() = p_azimut
    End Sub


    Public Sub New(ByVal p_elovation As Double, ByVal p_azimut As Double)
        Me.Formater() = "0.00"
        ' Double converts under the same overflow rule as the Single overload.
        Me.Elovation() = p_elovation
        Me.Azimut() = p_azimut
    End Sub

#Region "IXmlSerializable"

    ''' <summary>
    ''' Returning Nothing means this type supplies no XML schema.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

    End Sub

#End Region

End Class

End Namespace
