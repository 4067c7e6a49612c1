' Gives each roof obstacle its constructors and three position properties. The copy constructor
' passes the source to the base and then takes over its image and display flag. The constructors
' with ID and name go on to a six-argument constructor with Nothing as the third argument and 0 as
' the last. Position_m, Position and StartPunktVonUntenLinks_m are one value under three names:
' each reads the lower left corner in m and writes by moving that corner, so setting any one moves
' the object for all.
Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachobjekt

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Dachobjekt As Dachobjekt)
            MyBase.New(p_Dachobjekt)
            Me.Bild = p_Dachobjekt.Bild
            Me.BildAnzeigen = p_Dachobjekt.BildAnzeigen
        End Sub

        ' The corner points are laid down by the derived class (erzeugeEckpunkte_m).
        Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_Bild As Image, ByVal p_BildAnzeigen As Boolean)
            Me.New(p_ID, p_Name, Nothing, p_Bild, p_BildAnzeigen, 0)
        End Sub

        Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_Bild As Image, ByVal p_BildAnzeigen As Boolean, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal)
            ' p_startX_m and p_startY_m are not passed on; a derived class lays its corners from
            ' them.
            Me.New(p_ID, p_Name, Nothing, p_Bild, p_BildAnzeigen, 0)
        End Sub

    ' The obstacle's position is its lower left corner in m; setting it moves all corners.

    Public Property Position_m As PointF
        Get
            Return Me.getLinkeUntereEckeBezogenAufUntenLinks_m()
        End Get
        Set(ByVal value As PointF)
            Me.VerschiebeLinkeUntereEckeNach_m(value)
        End Set
    End Property

    Public Property Position As PointF
        Get
            Return Me.getLinkeUntereEckeBezogenAufUntenLinks_m()
        End Get
        Set(ByVal value As PointF)
            Me.VerschiebeLinkeUntereEckeNach_m(value)
        End Set
    End Property

    Public Property StartPunktVonUntenLinks_m As PointF
        Get
            Return Me.getLinkeUntereEckeBezogenAufUntenLinks_m()
        End Get
        Set(ByVal value As PointF)
            Me.VerschiebeLinkeUntereEckeNach_m(value)
        End Set
    End Property

        ''' <summary>Ob das Objekt Schatten wirft (008 GUI/PVGenerator/UserStoerobjekt setzt es); gehaltener Wert.</summary>
        Public Property WirftSchatten As Boolean = True

End Class

End Namespace
