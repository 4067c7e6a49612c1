' Provides plain data carriers for the weather data synthesis interfaces: one holds a site's raw
' data arrays and coordinates, one holds the time-step parameters, and one bundles both for
' handover. The service class derives from the synthesis service without adding anything, so that
' base class is exposed under this namespace. The carriers do no validation or computation and
' keep values as assigned, except that the coordinate pair is mapped onto separate latitude and
' longitude fields. A caller fills Rohdaten and ZeitschritteParameter, then assigns both to a
' ZeitschritteUebergabe. Nothing here enforces that order, and unset members stay at Nothing or
' zero.
Option Strict On
Option Explicit On 

Imports Galnelio
Imports Galnelio.Interface

Namespace Galnelio.WetSynService

    ''' <summary>
    ''' Class Rohdaten erbt von 
    ''' Galnelio.WetterdatenSynthese.Interface.IRohdaten
    ''' </summary>
    Public Class Rohdaten
        Implements WetterdatenSynthese.Interface.IRohdaten

        ' Used by ModPVscout.34: the cloud distribution, held; the coordinates are Breitengrad and Laengengrad.
        Public Property Wolkenverteilung As Double() Implements WetterdatenSynthese.Interface.IRohdaten.Wolkenverteilung

        ''' <summary>
        ''' The coordinate pair has no storage of its own and is a view over Breitengrad and
        ''' Laengengrad, so setting either of those separately changes what this property returns,
        ''' and the reverse.
        ''' </summary>
        Public Property Standortkoordinaten As Double() Implements WetterdatenSynthese.Interface.IRohdaten.Standortkoordinaten
            Get
                ' A fresh array is built on every read, so changing elements of the returned array
                ' leaves the stored coordinates untouched. To move the site, assign a new array or
                ' set the two properties.
                Return New Double() {Breitengrad, Laengengrad}
            End Get
            Set(ByVal value As Double())
                ' Nothing, or an array with fewer than two elements, is ignored without error and
                ' the previous coordinates stay in place. For example, assigning {48.1} keeps
                ' whatever latitude and longitude were set before.
                If value Is Nothing OrElse value.Length < 2 Then Return
                ' Index 0 goes to latitude and index 1 to longitude, and extra elements are
                ' dropped. Assigning {48.1, 11.6, 500} gives Breitengrad 48.1 and Laengengrad
                ' 11.6, and a later read returns only {48.1, 11.6}.
                Breitengrad = value(0)
                Laengengrad = value(1)
            End Set
        End Property


        ''' <summary>
        ''' Until assigned, the coordinate fields are 0 and the array fields are Nothing.
        ''' </summary>
        Private m_Breitengrad As Double
        Private m_Einstrahlungsdaten() As Double
        Private m_Laengengrad As Double
        Private m_Temperaturwerte() As Double


        Public Property Breitengrad As Double Implements WetterdatenSynthese.Interface.IRohdaten.Breitengrad
            Get
                Return m_Breitengrad
            End Get
            Set(ByVal value As Double)
                m_Breitengrad = value
            End Set
        End Property

        ''' <summary>
        ''' The array reference is stored and returned as is, with no copy or length check. The
        ''' caller and this object therefore share one array, and element changes made by either
        ''' side are seen by the other.
        ''' </summary>
        Public Property Einstrahlungsdaten() As Double() Implements WetterdatenSynthese.Interface.IRohdaten.Einstrahlungsdaten
            Get
                Return m_Einstrahlungsdaten
            End Get
            Set(ByVal value() As Double)
                m_Einstrahlungsdaten = value
            End Set
        End Property

        Public Property Laengengrad As Double Implements WetterdatenSynthese.Interface.IRohdaten.Laengengrad
            Get
                Return m_Laengengrad
            End Get
            Set(ByVal value As Double)
                m_Laengengrad = value
            End Set
        End Property

        ''' <summary>
        ''' The temperature array is shared in the same way. Its length is not compared with the
        ''' irradiance array's length here.
        ''' </summary>
        Public Property Temperaturwerte() As Double() Implements WetterdatenSynthese.Interface.IRohdaten.Temperaturwerte
            Get
                Return m_Temperaturwerte
            End Get
            Set(ByVal value() As Double)
                m_Temperaturwerte = value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Die Class service erbt von 
    ''' der WetterdatenSyntheseService 
    ''' (Web)
    ''' </summary>
    Public Class service
        Inherits WetterdatenSynthese.WetterdatenSyntheseService

    End Class

    ''' <summary>
    ''' Class ZeitschritteParameter erbt von der 
    ''' Schnittstelle IZeitschritteParameter
    ''' </summary>
    Public Class ZeitschritteParameter
        Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter

        ' Used by ModPVscout.34: density of the support points, first year and number of years of the synthesis, held.
        Public Property Stuetzstellendichte As Integer Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Stuetzstellendichte
        ''' <summary>
        ''' Startjahr is kept as text exactly as given, with no parsing or range check, unlike the
        ''' integer AnzahlJahre beside it.
        ''' </summary>
        Public Property Startjahr As String Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Startjahr
        Public Property AnzahlJahre As Integer Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.AnzahlJahre


        ''' <summary>
        ''' Every parameter field starts at zero, with the Truebungszone field at its enum's zero
        ''' value, and is returned unchanged. No range checks on angles, albedo or zones happen in
        ''' this class.
        ''' </summary>
        Private m_Albedo As Double
        Private m_Ausrichtung As Double
        Private m_HoeheUeberNormalNull As Double
        Private m_Neigung As Double
        Private m_Temperaturzone As Integer
        Private m_Truebungszone As WetterdatenSynthese.Truebungszone
        Private m_Zeitzone As Double
        Private m_Zufallszahleninitialisierung As Integer

        Public Property Albedo As Double Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Albedo
            Get
                Return m_Albedo
            End Get
            Set(ByVal value As Double)
                m_Albedo = value
            End Set
        End Property

        Public Property Ausrichtung As Double Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Ausrichtung
            Get
                Return m_Ausrichtung
            End Get
            Set(ByVal value As Double)
                m_Ausrichtung = value
            End Set
        End Property

        Public Property HoeheUeberNormalNull As Double Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.HoeheUeberNormalNull
            Get
                Return m_HoeheUeberNormalNull
            End Get
            Set(ByVal value As Double)
                m_HoeheUeberNormalNull = value
            End Set
        End Property

        Public Property Neigung As Double Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Neigung
            Get
                Return m_Neigung
            End Get
            Set(ByVal value As Double)
                m_Neigung = value
            End Set
        End Property

        Public Property Temperaturzone As Integer Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Temperaturzone
            Get
                Return m_Temperaturzone
            End Get
            Set(ByVal value As Integer)
                m_Temperaturzone = value
            End Set
        End Property

        Public Property Truebungszone As WetterdatenSynthese.Truebungszone Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Truebungszone
            Get
                Return m_Truebungszone
            End Get
            Set(ByVal value As WetterdatenSynthese.Truebungszone)
                m_Truebungszone = value
            End Set
        End Property

        Public Property Zeitzone As Double Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Zeitzone
            Get
                Return m_Zeitzone
            End Get
            Set(ByVal value As Double)
                m_Zeitzone = value
            End Set
        End Property

        Public Property Zufallszahleninitialisierung As Integer Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.Zufallszahleninitialisierung
            Get
                Return m_Zufallszahleninitialisierung
            End Get
            Set(ByVal value As Integer)
                m_Zufallszahleninitialisierung = value
            End Set
        End Property

        Public Property TruebungFourier As WetterdatenSynthese.Data.FourierKoeffizienten Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter.TruebungFourier
            Get
                Return Nothing
            End Get
            Set(value As WetterdatenSynthese.Data.FourierKoeffizienten)

            End Set
        End Property
    End Class

    ''' <summary>
    ''' Schnittstelle IZeitschritteUebergabe
    ''' </summary>
    Public Class ZeitschritteUebergabe
        Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteUebergabe

        ''' <summary>
        ''' The handover keeps the interface references it receives instead of copying the objects.
        ''' Changes made to the raw data or parameters after assignment are seen by whoever reads
        ''' this handover.
        ''' </summary>
        Private m_Rohdaten As WetterdatenSynthese.Interface.IRohdaten

        Private m_ZeitschritteParameter As WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter

        ''' <summary>
        ''' Any IRohdaten implementation can be assigned, not only Rohdaten above. Nothing is
        ''' accepted and returned as is.
        ''' </summary>
        Public Property Rohdaten As WetterdatenSynthese.Interface.IRohdaten Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteUebergabe.Rohdaten
            Get
                Return m_Rohdaten
            End Get
            Set(ByVal value As WetterdatenSynthese.Interface.IRohdaten)
                m_Rohdaten = value
            End Set
        End Property

        ''' <summary>
        ''' Any IZeitschritteParameter implementation is accepted in the same way, including
        ''' Nothing. There is no check that it fits the assigned raw data.
        ''' </summary>
        Public Property ZeitschritteParameter As WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter Implements WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteUebergabe.ZeitschritteParameter
            Get
                Return m_ZeitschritteParameter
            End Get
            Set(ByVal value As WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteParameter)
                m_ZeitschritteParameter = value
            End Set
        End Property

    End Class

End Namespace
