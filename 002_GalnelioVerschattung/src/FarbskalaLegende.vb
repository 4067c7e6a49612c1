''' <summary>
''' Legend control that pairs the color scale control Farbskala1 with a title label, a time label
''' and three value labels. Setting Minimum or Maximum stores the bound, rewrites its own label and
''' the midpoint label, then asks the scale to repaint. getColor maps a value through the shared
''' Farbskala.getColor using those same bounds. Enabled and Visible are pushed to all six child
''' controls but read back only from Farbskala1. The constructor starts the range at 0 to 90.
''' </summary>
Public Class FarbskalaLegende

#Region "Properties"
    Public Property Enabled As Boolean
        Get
            Return Farbskala1.Enabled
        End Get
        Set(ByVal value As Boolean)
            Farbskala1.Enabled = value
            labTitle.Enabled = value
            labTime.Enabled = value
            labMin.Enabled = value
            labMidle.Enabled = value
            labMax.Enabled = value
        End Set
    End Property

    Private m_Maximum As Double
    Public Property Maximum As Double
        Get
            Return m_Maximum
        End Get
        Set(ByVal value As Double)
            m_Maximum = value
            labMax.Text = doFormatText(value)
            ' The midpoint reads the current Minimum, so with Minimum 0 and Maximum 90 it becomes
            ' 45 and shows "45°C".
            labMidle.Text = doFormatText(Minimum + (Maximum - Minimum) / 2)
            Farbskala1.DoPaint()
        End Set
    End Property

    Private m_Minimum As Double
    Public Property Minimum As Double
        Get
            Return m_Minimum
        End Get
        Set(ByVal value As Double)
            m_Minimum = value
            labMin.Text = doFormatText(value)
            labMidle.Text = doFormatText(Minimum + (Maximum - Minimum) / 2)
            Farbskala1.DoPaint()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return Farbskala1.Visible
        End Get
        Set(ByVal value As Boolean)
            Farbskala1.Visible = value
            labTitle.Visible = value
            labTime.Visible = value
            labMin.Visible = value
            labMidle.Visible = value
            labMax.Visible = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return labTitle.Text
        End Get
        Set(ByVal value As String)
            labTitle.Text = value
        End Set
    End Property

    Public Property Time As String
        Get
            Return labTime.Text
        End Get
        Set(ByVal value As String)
            labTime.Text = value
        End Set
    End Property

#End Region

#Region "Farbskalaen-Funktionen"

    Private Shared Function doFormatText(p_Value As Double) As String
        ' The "00" format rounds to a whole number and pads to two digits, so 5.6 becomes "06°C".
        Return p_Value.ToString("00") & "°C"
    End Function

    Public Function getColor(ByVal p_SunHeight_grad As Double) As Drawing.Color
        ' Passes the legend's current bounds, so colors follow any later change to Minimum or
        ' Maximum.
        Return Farbskala.getColor(p_SunHeight_grad, Minimum, Maximum)
    End Function

#End Region

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        Minimum = 0
        ' While Minimum is set first, Maximum is still 0 and the midpoint shows "00°C" until this
        ' line recomputes it as 45.
        Maximum = 90

    End Sub
End Class
