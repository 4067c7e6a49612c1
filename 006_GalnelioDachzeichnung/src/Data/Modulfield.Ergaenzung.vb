' Extends the module field data with a constructor from a drawn ModulField and with alias
' properties over the field's own members. The constructor sets the corners from the rail-extended
' bounds. It sets position and size from the plain bounds. Both are converted from mm to m
' relative to the drawing's lower left, with Y flipped. Several aliases share one member:
' AnzahlSpalten, GetAnzahlModuleMitEcken and the ReihenProSpalte setter all touch
' PVModuleNebeneinander.
Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Modulfield

    ''' <summary>The data of a drawn Modulfield, its corners (the field's bounds in mm, Y downwards) in m from the drawing's lower left (p_minX_mm, p_maxY_mm).</summary>
    Public Sub New(ByVal p_Control As Controls.ModulField, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal, Optional ByVal p_Parent As RoofElemente = Nothing, Optional ByVal p_IstUndo As Boolean = False)
        ' Corners run lower left, lower right, upper right, upper left. Example: with p_minX_mm
        ' 1000, p_maxY_mm 5000, extended left 1500 and bottom 4000, the first corner is (0.5,
        ' 1.0).
        MyBase.New(p_Control.ID, p_Control.FeldName, New List(Of PointF) From {
            New PointF(CSng((p_Control.LeftNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.BottomNachSchienenVerlaengerung_mm) / 1000)),
            New PointF(CSng((p_Control.RightNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.BottomNachSchienenVerlaengerung_mm) / 1000)),
            New PointF(CSng((p_Control.RightNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.TopNachSchienenVerlaengerung_mm) / 1000)),
            New PointF(CSng((p_Control.LeftNachSchienenVerlaengerung_mm - p_minX_mm) / 1000), CSng((p_maxY_mm - p_Control.TopNachSchienenVerlaengerung_mm) / 1000))})
        ' Lage und Größe des Felds, aus denen das Einlesen (LesePVModulFelderEin) es wieder zeichnet
        Me.Left_m = CSng((p_Control.Left_mm - p_minX_mm) / 1000)
        ' Width and height are differences of two mm values, so the origin drops out. With Top_mm
        ' 2000 and Bottom_mm 3000, Height_m is 1.0. Bottom_m is flipped like the corners.
        Me.Width_m = CSng((p_Control.Right_mm - p_Control.Left_mm) / 1000)
        Me.Bottom_m = CSng((p_maxY_mm - p_Control.Bottom_mm) / 1000)
        Me.Height_m = CSng((p_Control.Bottom_mm - p_Control.Top_mm) / 1000)
    End Sub

    Public Property Modultyp As Object

    ''' <summary>
    ''' The module columns (from the left) and rows (from the top) of a grid field, as UserDachZeichnung stores them
    ''' (ModulfeldInfoAluGrid); their counts are the field's modules side by side and rows, which the AluGrid's ballast
    ''' calculation (AuflastBerechnungKonverter.getModulfeld) and a saved project ("Alucraster") read.
    ''' </summary>
    Public Property ReihenProSpalte As List(Of KeyValuePair(Of Double, List(Of ModulSpalte)))
        Get
            Return m_ReihenProSpalte
        End Get
        Set(ByVal value As List(Of KeyValuePair(Of Double, List(Of ModulSpalte))))
            m_ReihenProSpalte = value
            ' Nothing gives a count of 0. Setting AnzahlSpalten afterwards changes the count but
            ' not this list.
            Me.PVModuleNebeneinander = If(value Is Nothing, 0, value.Count)
        End Set
    End Property
    Private m_ReihenProSpalte As List(Of KeyValuePair(Of Double, List(Of ModulSpalte)))

    Public Property SpaltenProReihe As List(Of KeyValuePair(Of Double, List(Of ModulReihe)))
        Get
            Return m_SpaltenProReihe
        End Get
        Set(ByVal value As List(Of KeyValuePair(Of Double, List(Of ModulReihe))))
            m_SpaltenProReihe = value
            ' Same rule for rows: the list's count overwrites PVModuleUebereinander, and Nothing
            ' gives 0.
            Me.PVModuleUebereinander = If(value Is Nothing, 0, value.Count)
        End Set
    End Property
    Private m_SpaltenProReihe As List(Of KeyValuePair(Of Double, List(Of ModulReihe)))

    ' The field's values under the names the drawing reads; they are the field's own properties.

    Public ReadOnly Property GetBreite_m As Single
        Get
            Return Me.Breite_m
        End Get
    End Property

    Public ReadOnly Property GetAnzahlModuleMitEcken As Integer
        Get
            ' Returns the column count, the same value as AnzahlSpalten.
            Return Me.PVModuleNebeneinander
        End Get
    End Property

    Public ReadOnly Property GetModulGroesse_mm As Size
        Get
            Return Me.ModulAbmessungen_mm
        End Get
    End Property

    Public ReadOnly Property GetModulAbstand_mm As Size
        Get
            Return Me.AbstandDerModule_mm
        End Get
    End Property

    Public Property Bezeichnung As String
        Get
            Return Me.Name
        End Get
        Set(ByVal value As String)
            Me.Name = value
        End Set
    End Property

    ''' <summary>
    ''' Left_m and Bottom_m write PositionHorizontal_m and PositionVertikal_m. Width_m shares
    ''' Breite_m with GetBreite_m, and Height_m writes Tiefe_m.
    ''' </summary>
    Public Property Left_m As Single
        Get
            Return Me.PositionHorizontal_m
        End Get
        Set(ByVal value As Single)
            Me.PositionHorizontal_m = value
        End Set
    End Property

    Public Property Width_m As Single
        Get
            Return Me.Breite_m
        End Get
        Set(ByVal value As Single)
            Me.Breite_m = value
        End Set
    End Property

    Public Property Bottom_m As Single
        Get
            Return Me.PositionVertikal_m
        End Get
        Set(ByVal value As Single)
            Me.PositionVertikal_m = value
        End Set
    End Property

    Public Property Height_m As Single
        Get
            Return Me.Tiefe_m
        End Get
        Set(ByVal value As Single)
            Me.Tiefe_m = value
        End Set
    End Property

    Public Property IstHochkant As Boolean
        Get
            Return Me.IstHochformat
        End Get
        Set(ByVal value As Boolean)
            Me.IstHochformat = value
        End Set
    End Property

    Public Property AnzahlZeilen As Integer
        Get
            Return Me.PVModuleUebereinander
        End Get
        Set(ByVal value As Integer)
            Me.PVModuleUebereinander = value
        End Set
    End Property

    Public Property AnzahlSpalten As Integer
        Get
            Return Me.PVModuleNebeneinander
        End Get
        Set(ByVal value As Integer)
            Me.PVModuleNebeneinander = value
        End Set
    End Property

    ''' <summary>
    ''' Shares AbstandDerModule_mm with GetModulAbstand_mm.
    ''' </summary>
    Public Property Abstand_mm As Size
        Get
            Return Me.AbstandDerModule_mm
        End Get
        Set(ByVal value As Size)
            Me.AbstandDerModule_mm = value
        End Set
    End Property

End Class

End Namespace
