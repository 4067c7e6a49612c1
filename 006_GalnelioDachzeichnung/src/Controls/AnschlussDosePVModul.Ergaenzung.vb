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
            ' Die naechste freie ID der Dosen der Zeichnung, wie getNextIDKabel die der Kabel gibt (die Module finden ihre
            ' Dose ueber sie, getAnschlussDoseUeberID); eine gespeicherte Dose bekommt danach ihre eigene (SetiId).
            If p_Parent IsNot Nothing AndAlso p_Parent.listeAnschlussDosenPVModul IsNot Nothing Then
                For Each dose As AnschlussDosePVModul In p_Parent.listeAnschlussDosenPVModul
                    If dose.ID >= Me.ID Then Me.ID = dose.ID + 1
                Next
            End If
        End Sub

    Public Property ModulPosition As System.Drawing.Point

    ''' <summary>The box's size in mm (as its position, positionInMM).</summary>
    Public ReadOnly Property Size As SizeF
        Get
            Return m_sizeInMM
        End Get
    End Property

    Public Property KabelelementPlus As Object

    Public Property KabelelementMinus As Object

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

    Public Property PVModulID As Object

    Public Property HatKabel As Boolean

    Public Property Tag As Object

    Public Function istRechts() As Boolean
        Return Nothing
    End Function

    Public Function istLinks() As Boolean
        Return Nothing
    End Function

    ''' <summary>The box's size (Size).</summary>
    Public ReadOnly Property DosenGroesse As SizeF
        Get
            Return Me.Size
        End Get
    End Property

    Public Property getNumberAnschlussDose As Object

    Public Property getTypePVModul As Object

    Public Function getcableFrom() As Object
        Return Nothing
    End Function

    Public Property DosenTyp As Object

    Public Property Polaritaet As Object

    Public Property Pfad As System.Drawing.Drawing2D.GraphicsPath

    Public Property Loetlasche_Plus As Object

    Public Property ModulID As Object

    Public Property hatAusgangsKabel As Boolean

    Public Property hatEingangsKabel As Boolean

    Public Property hatKabel2 As Boolean

    Public Property IDKabel2 As Integer

    Public Property IDKabel As Integer

    Public Property makierteDose As Boolean

    Public Property istVerbunden As Boolean

    Public Property KabelNummerTemp As Integer

    Public Property AnschlussModulnummerVorSpeichernTemp As Integer

    Public Property IDErstesKabel As Integer

    Public Property IDZweitesKabel As Integer

    Public Property IstBelegt As Boolean

    Public Property KabelIDAnfang As Integer

    Public Sub onClick()
    End Sub


    Public Sub SetKabel(ByVal p1 As Object)
    End Sub

    ' The minus pole under the names the drawing uses (PosMinusPol, mm).

    Public Function getMinusPolPunkt() As PointF
        Return New PointF(Me.PosMinusPol.X, Me.PosMinusPol.Y)
    End Function

    Public Property PunktMinusPol As PointF
        Get
            Return Me.getMinusPolPunkt()
        End Get
        Set(ByVal value As PointF)
            Me.PosMinusPol = New Point(CInt(value.X), CInt(value.Y))
        End Set
    End Property

    Public Property PositionMinusPol As PointF
        Get
            Return Me.getMinusPolPunkt()
        End Get
        Set(ByVal value As PointF)
            Me.PosMinusPol = New Point(CInt(value.X), CInt(value.Y))
        End Set
    End Property

    Public Property Loetpunkt_Minus1 As PointF
        Get
            Return Me.getMinusPolPunkt()
        End Get
        Set(ByVal value As PointF)
            Me.PosMinusPol = New Point(CInt(value.X), CInt(value.Y))
        End Set
    End Property


    ' The plus pole under the names the drawing uses (PosPlusPol, mm).

    Public Function getPlusPolPunkt() As PointF
        Return New PointF(Me.PosPlusPol.X, Me.PosPlusPol.Y)
    End Function

    Public Property PunktPlusPol As PointF
        Get
            Return Me.getPlusPolPunkt()
        End Get
        Set(ByVal value As PointF)
            Me.PosPlusPol = New Point(CInt(value.X), CInt(value.Y))
        End Set
    End Property

    Public Property PositionPlusPol As PointF
        Get
            Return Me.getPlusPolPunkt()
        End Get
        Set(ByVal value As PointF)
            Me.PosPlusPol = New Point(CInt(value.X), CInt(value.Y))
        End Set
    End Property

    Public Property Loetpunkt_Plus1 As PointF
        Get
            Return Me.getPlusPolPunkt()
        End Get
        Set(ByVal value As PointF)
            Me.PosPlusPol = New Point(CInt(value.X), CInt(value.Y))
        End Set
    End Property


    ' The cable at the minus pole (MinusPolIDKabel).

    Public Property KabelIdMinusPol As Integer
        Get
            Return Me.MinusPolIDKabel
        End Get
        Set(ByVal value As Integer)
            Me.MinusPolIDKabel = value
        End Set
    End Property

    Public Sub LoetpunktAnschliessen_Minus1(ByVal p_KabelID As Integer)
        Me.MinusPolIDKabel = p_KabelID
    End Sub


    ' The cable at the plus pole (PlusPolIDKabel).

    Public Property KabelIdPlusPol As Integer
        Get
            Return Me.PlusPolIDKabel
        End Get
        Set(ByVal value As Integer)
            Me.PlusPolIDKabel = value
        End Set
    End Property

    Public Sub LoetpunktAnschliessen_Plus1(ByVal p_KabelID As Integer)
        Me.PlusPolIDKabel = p_KabelID
    End Sub


    Public ReadOnly Property istPlusBelegt As Boolean
        Get
            Return Me.PlusPolBelegt
        End Get
    End Property

    Public ReadOnly Property istMinusBelegt As Boolean
        Get
            Return Me.MinusPolBelegt
        End Get
    End Property


    Public Sub SetzeStatusSelected(ByVal p_Selected As Boolean)
        Me.Selected = p_Selected
    End Sub


    ' The box's ID (the item's ID).

    Public Property AnschlussDoseID As Integer
        Get
            Return Me.ID
        End Get
        Set(ByVal value As Integer)
            Me.ID = value
        End Set
    End Property

    Public Property IDAnschlussDose As Integer
        Get
            Return Me.ID
        End Get
        Set(ByVal value As Integer)
            Me.ID = value
        End Set
    End Property

    Public Sub SetiId(ByVal p_ID As Integer)
        Me.ID = p_ID
    End Sub

    ''' <summary>Names of the cables at the poles, as the wiring shows them.</summary>
    Public Property KabelPlusPol As String

    Public Property KabelMinusPol As String

    ''' <summary>Position of the box in the order of the drawing's modules.</summary>
    Public Property Index As Integer

    ' The middle of the box in mm (its position plus half its size).

    Public Function getMittelpunkt() As PointF
        Return New PointF(Me.PositionInMM.X + Me.sizeInMM.Width / 2, Me.PositionInMM.Y + Me.sizeInMM.Height / 2)
    End Function

    Public ReadOnly Property Mittelpunkt As Point
        Get
            Return Point.Round(Me.getMittelpunkt())
        End Get
    End Property

    Public ReadOnly Property MittelpunktInMM As PointF
        Get
            Return Me.getMittelpunkt()
        End Get
    End Property


    ''' <summary>Connects the box to the cable (the first cable at the box).</summary>
    Public Sub setKabelID(ByVal p_KabelID As Integer)
        Me.IDKabel = p_KabelID
        Me.HatKabel = True
    End Sub

    ''' <summary>Connects the box to a bow cable (the second cable at the box).</summary>
    Public Sub setBogenKabelID(ByVal p_KabelID As Integer)
        Me.IDKabel2 = p_KabelID
        Me.hatKabel2 = True
    End Sub

End Class

End Namespace
