''' <summary>
''' UserControl zur Anzeige von Höhen als Farbbalken.
''' </summary>
Public Class Farbskala

    ''' <summary>
    ''' Kleinstmöglicher Sonnenstand.
    ''' </summary>
    Public Const MinimumSunHeight As Double = 0

    ''' <summary>
    ''' Größtmöglicher Sonnenstand.
    ''' </summary>
    Public Const MaximumSunHeight As Double = 90

    ''' <summary>
    ''' Hilfsfunktion, um aus einem gegebenen Float-Wert P_VALUE einen dazugehörigen
    ''' Farbwert auf Grundlage der von P_MINIMUM und P_MAXIMUM angegebenen
    ''' Intervallgrenzen zu errechnen.
    ''' </summary>
    Public Shared Function getColor(ByVal p_Value As Double, ByVal p_Minimum As Double, ByVal p_Maximum As Double) As Color

        Dim dColorR As Integer
        Dim dColorG As Integer
        Dim dColorB As Integer
        Dim dZellBreite As Double
        Dim dAusgangswert As Double
        Dim dStufe As Double
        Dim dFaktor As Double
        Dim dMaximum As Double

        ' A registered shared transformer replaces the built-in ramp for every caller, including
        ' DoPaint, and receives the caller's arguments unchanged.
        If Not m_funcColorTransformer Is Nothing Then
            Return m_funcColorTransformer.Invoke(p_Value, p_Minimum, p_Maximum)
        End If

        dColorR = 0
        dColorB = 0
        dColorG = 0
        dAusgangswert = 0
        ' These defaults apply when p_Maximum is not greater than p_Minimum: the scale falls back
        ' to 0..90 with six bands of 15.
        dMaximum = MaximumSunHeight
        dZellBreite = 15

        ' The interval is split into six equal bands, and each band ramps one RGB channel.
        If (p_Maximum > p_Minimum) Then
            dAusgangswert = p_Minimum
            dMaximum = p_Maximum
            dZellBreite = (p_Maximum - p_Minimum) / 6
        End If

        ' dFaktor turns a distance inside one band into a channel value from 0 to 255. Example:
        ' for 0..90 the band width is 15 and dFaktor is 17, so a value of 20 lies in the second
        ' band, giving blue 17 * (20 - 15) = 85 and the colour (0, 255, 85).
        dFaktor = 255 / dZellBreite
        dStufe = p_Value

        ' The bands run yellow to green, green to cyan, cyan to blue, blue to magenta, magenta to
        ' red, and red to black. A value exactly on a band boundary matches the earlier branch
        ' first, and both neighbouring branches yield the same colour there.
        If (dStufe >= dAusgangswert) AndAlso (dStufe <= (dAusgangswert + (1 * dZellBreite))) Then
            dColorR = CInt(255 - dFaktor * (p_Value - dAusgangswert))
            dColorG = 255
            dColorB = 0
        ElseIf (dStufe >= (dAusgangswert + (1 * dZellBreite))) AndAlso (dStufe <= (dAusgangswert + (2 * dZellBreite))) Then
            dColorR = 0
            dColorG = 255
            dColorB = CInt(dFaktor * (p_Value - (dAusgangswert + (1 * dZellBreite))))
        ElseIf (dStufe >= (dAusgangswert + (2 * dZellBreite))) AndAlso (dStufe <= (dAusgangswert + (3 * dZellBreite))) Then
            dColorR = 0
            dColorG = CInt(255 - dFaktor * (p_Value - (dAusgangswert + (2 * dZellBreite))))
            dColorB = 255
        ElseIf (dStufe >= (dAusgangswert + (3 * dZellBreite))) AndAlso (dStufe <= (dAusgangswert + (4 * dZellBreite))) Then
            dColorR = CInt(dFaktor * (p_Value - (dAusgangswert + (3 * dZellBreite))))
            dColorG = 0
            dColorB = 255
        ElseIf (dStufe >= (dAusgangswert + (4 * dZellBreite))) AndAlso (dStufe <= (dAusgangswert + (5 * dZellBreite))) Then
            dColorR = 255
            dColorG = 0
            dColorB = CInt(255 - dFaktor * (p_Value - (dAusgangswert + (4 * dZellBreite))))
        ElseIf (dStufe >= (dAusgangswert + (5 * dZellBreite))) AndAlso (dStufe <= (dAusgangswert + (6 * dZellBreite))) Then
            dColorR = CInt(255 - dFaktor * (p_Value - (dAusgangswert + (5 * dZellBreite))))
            dColorG = 0
            dColorB = 0
        Else
            ' Values below p_Minimum or above p_Maximum, and NaN, which fails every comparison,
            ' come out black.
            dColorR = 0
            dColorG = 0
            dColorB = 0
        End If

        Return Color.FromArgb(255, dColorR, dColorG, dColorB)
    End Function

#Region "Konstruktor"

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

#End Region

#Region "Funçãos"


    ''' <summary>
    ''' Einmalige Malaktion.
    ''' </summary>
    Public Sub DoPaint()

        Dim dEinheitBreite As Double
        Dim dPosX As Double
        Dim dMaximum As Double

        ' Bitmap cannot be created with a zero width or height, so a collapsed control is left
        ' unpainted.
        If Me.Width > 0 Then
            If Me.Height > 0 Then
                ' Within the bitmap, each degree from 0 to 90 gets a vertical strip dEinheitBreite
                ' pixels wide. Example: a width of 180 gives strips 2 pixels wide.
                Dim rectangle1 As New Rectangle(0, 0, Me.Width, Me.Height)
                Dim bitmap1 As New Bitmap(Me.Width, Me.Height)
                Dim g As Graphics = Graphics.FromImage(bitmap1)

                'Compute the width of one unit of height/h to fit into the box
                dEinheitBreite = Me.Width / Me.MaximumSunHeight

                If dEinheitBreite <= 0 Then
                    dEinheitBreite = 1
                End If

                dPosX = 0

                'Repaint the control with a color reflecting the value for every unit of height
                For dMaximum = 0 To Me.MaximumSunHeight * dEinheitBreite Step dEinheitBreite
                    ' Dividing the loop variable by the strip width recovers the degree, so the
                    ' colour is looked up on the fixed 0..90 scale regardless of control width.
                    Using brush As New SolidBrush(getColor(dMaximum / dEinheitBreite, Me.MinimumSunHeight, Me.MaximumSunHeight))
                        g.FillRectangle(brush, New RectangleF(dPosX, 0, dEinheitBreite, Me.Height))
                    End Using

                    ' Strip positions are accumulated rather than computed, so any remainder left
                    ' by floating-point stepping is covered by the fill below.
                    dPosX += dEinheitBreite
                Next

                'Die verbleibende Breite mit der Farbe des Höchstwerts füllen
                If dPosX < Me.Width Then
                    ' The leftover area on the right is painted with the colour of the maximum sun
                    ' height.
                    Using brush As New SolidBrush(getColor(Me.MaximumSunHeight, Me.MinimumSunHeight, Me.MaximumSunHeight))
                        g.FillRectangle(brush, New RectangleF(dPosX, 0, Me.Width - dPosX, Me.Height))
                    End Using
                End If

                g.Dispose()

                ' The new bitmap is assigned before the old one is disposed, so the control never
                ' holds a disposed background image. The control keeps ownership of bitmap1 from
                ' here on.
                Dim oldImage As Image = Me.BackgroundImage
                Me.BackgroundImage = bitmap1
                If oldImage IsNot Nothing AndAlso oldImage IsNot bitmap1 Then
                    oldImage.Dispose()
                End If
            End If
        End If

    End Sub

#End Region

#Region "Variablen"

    ''' <summary>
    ''' Signatur eines eigenen Farberzeugers.
    ''' </summary>
    Public Delegate Function colorTransformer(ByVal p_Value As Double, ByVal p_Minimum As Double, ByVal p_Maximum As Double) As Color

    ''' <summary>
    ''' Ermöglicht eine Laufzeiterweiterung um eigene Farberzeuger für das Ergebnis anzumelden.
    ''' </summary>
    Public Shared m_funcColorTransformer As colorTransformer = Nothing

#End Region

#Region "Ereignisbehandlungsmethoden"

    ''' <summary>
    ''' Each of these handlers rebuilds the whole bitmap, because the scale is drawn only into
    ''' BackgroundImage and not in an OnPaint override.
    ''' </summary>
    Private Sub Farbskala_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        Me.DoPaint()
    End Sub

    Private Sub Farbskala_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.ParentChanged
        Me.DoPaint()
    End Sub

    ''' <summary>
    ''' Resizing needs a fresh bitmap because the strip width depends on the control's width.
    ''' </summary>
    Private Sub Farbskala_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.DoPaint()
    End Sub

    Private Sub Farbskala_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        Me.DoPaint()
    End Sub

#End Region

End Class
