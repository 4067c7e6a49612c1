Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class AnschlussDosePVModul

    Public Property KabelIDEingang As Integer

    Public Property KabelIDAusgang As Integer

    ''' <summary>Builds the box's context menu for the current mode.</summary>
    Public Sub initEntsprechendKontextMenü()
        Me.buildContextMenu()
    End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>A connection box at p_PositionInMM with the size p_SizeInMM.</summary>
        Public Sub New(ByVal p_PositionInMM As PointF, ByVal p_Massstab As Single, ByVal p_Parent As RoofElemente, ByVal p_SizeInMM As Object, _
                       ByVal p_Hochkant As Boolean)
            MyBase.New()
            Me.parentRoofElemente = p_Parent
            m_PositionInMM = New Point(CInt(p_PositionInMM.X), CInt(p_PositionInMM.Y))
            If TypeOf p_SizeInMM Is SizeF Then m_sizeInMM = DirectCast(p_SizeInMM, SizeF)
            m_ModulMontageHochkant = p_Hochkant
        End Sub

    Public Property ModulPosition As System.Drawing.Point

    Public Property PositionPlusPol As System.Drawing.PointF

    Public Property Size As Object

    Public Property PositionMinusPol As System.Drawing.PointF

    Public Property KabelPlusPol As String

    Public Property KabelMinusPol As String

    Public Property istPlusBelegt As Boolean

    Public Property istMinusBelegt As Boolean

    Public Property KabelelementPlus As Object

    Public Property KabelelementMinus As Object

    Public Property Mittelpunkt As Object

    Public Property PositionImRaster As Object

    Public Property AnschlussPunkt As System.Drawing.PointF

    Public Property KabelAbgehend As Object

    Public Property KabelAnkommend As Object

    Public Property istKabelVollVorhanden As Boolean

    Public Property kabelVoll_p As Object

    Public Property ModulName As Object

    Public Property istKabelLeerVorhanden As Boolean

    Public Property kabelLeer_p As Object

    Public Property fi_internNumberWR As Object

    Public Property WRNummer As Object

    Public Property StrangNummer As Object

    Public Property KabelID As Object

    Public Property KabelIDEnde As Integer

    Public Property AnschlussDoseID As Object

    Public Sub SetzeStatusSelected(ByVal p1 As Boolean)
    End Sub

    Public Property PVModulID As Object

    Public Property HatKabel As Boolean

    Public Property Tag As Object

    Public Function getMittelpunkt() As Object
        Return Nothing
    End Function

    Public Function getMinusPolPunkt() As System.Drawing.PointF
        Return Nothing
    End Function

    Public Function getPlusPolPunkt() As System.Drawing.PointF
        Return Nothing
    End Function

    Public Property KabelIdMinusPol As Object

    Public Property KabelIdPlusPol As Object

    Public Function istRechts() As Boolean
        Return Nothing
    End Function

    Public Function istLinks() As Boolean
        Return Nothing
    End Function

    Public Property PunktMinusPol As System.Drawing.PointF

    Public Sub setKabelID(ByVal p1 As Integer)
    End Sub

    Public Property PunktPlusPol As System.Drawing.PointF

    Public Sub setBogenKabelID(ByVal p1 As Integer)
    End Sub

    Public Property DosenGroesse As Object

    Public Property getNumberAnschlussDose As Object

    Public Property getTypePVModul As Object

    Public Function getcableFrom() As Object
        Return Nothing
    End Function

    Public Sub SetiId(ByVal p1 As Object)
    End Sub

    Public Property DosenTyp As Object

    Public Property Polaritaet As Object

    Public Property Pfad As System.Drawing.Drawing2D.GraphicsPath

    Public Property Loetpunkt_Minus1 As System.Drawing.PointF

    Public Property Loetpunkt_Plus1 As System.Drawing.PointF

    Public Sub LoetpunktAnschliessen_Minus1(ByVal p1 As Object)
    End Sub

    Public Sub LoetpunktAnschliessen_Plus1(ByVal p1 As Object)
    End Sub

    Public Property Loetlasche_Plus As Object

    Public Property ModulID As Object

    Public Property hatAusgangsKabel As Boolean

    Public Property hatEingangsKabel As Boolean

    Public Property IsSelected As Boolean

    Public Property hatKabel2 As Boolean

    Public Property IDKabel2 As Integer

    Public Property IDKabel As Integer

    Public Property Index As Integer

    Public Property IDAnschlussDose As Integer

    Public Property makierteDose As Boolean

    Public Property istVerbunden As Boolean

    Public Property KabelNummerTemp As Integer

    Public Property AnschlussModulnummerVorSpeichernTemp As Integer

    Public Property IDErstesKabel As Integer

    Public Property IDZweitesKabel As Integer

    Public Property MittelpunktInMM As Object

    Public Property Selektiert As Boolean

    Public Property IstBelegt As Boolean

    Public Property KabelIDAnfang As Integer

    Public Sub onClick()
    End Sub


    Public Sub SetKabel(ByVal p1 As Object)
    End Sub

End Class

End Namespace
