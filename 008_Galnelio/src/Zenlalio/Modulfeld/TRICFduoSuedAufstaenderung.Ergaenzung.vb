Namespace Zenlalio.Modulfeld

    ' A drawing point with the offset a ballast label's terminal is placed by.
    Public Structure PointFEx
        Public X As Single
        Public Y As Single
        Public Sub New(ByVal p_X As Single, ByVal p_Y As Single)
            Me.X = p_X
            Me.Y = p_Y
        End Sub
    End Structure

    ' Members the TRICF duo south field calls.
    ' Part counts and inputs with no source in the drawing are held (0/False until set).
    Partial Public Class TRICFduoSuedAufstaenderung

        ' The module matrix of a rail row: the system's gaps between modules, the module width and
        ' the expansion joint the row is built with.
        Public Class ModulMatrix
            Private ReadOnly m_Feld As TRICFduoSuedAufstaenderung
            Public Sub New(ByVal p_Feld As TRICFduoSuedAufstaenderung)
                m_Feld = p_Feld
            End Sub
            Public Property Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge
            Public Function getAbstandHorizontal(ByVal p_Hochkant As Boolean) As Decimal
                Return m_Feld.Gestellsystem.HorizontalAbstand_m(p_Hochkant)
            End Function
            Public Function getAbstandVertikal(ByVal p_Hochkant As Boolean) As Decimal
                Return m_Feld.Gestellsystem.VertikalAbstand_m(p_Hochkant)
            End Function
            ' Width of a module in the row, in m.
            Public ReadOnly Property Breite As Double
                Get
                    Return m_Feld.Gestellsystem.ModulAbmessungEffektiv_m(m_Feld.ModulausrichtungHochkant).Width
                End Get
            End Property
        End Class
        Private m_ModuleMatrix As ModulMatrix
        Private ReadOnly Property ModuleMatrixSchienenproReihe As ModulMatrix
            Get
                If Me.DatenZeichnung Is Nothing OrElse Me.Gestellsystem Is Nothing Then Return Nothing
                If m_ModuleMatrix Is Nothing Then m_ModuleMatrix = New ModulMatrix(Me)
                Return m_ModuleMatrix
            End Get
        End Property

        Private ReadOnly Property Ausrichtung As Boolean
            Get
                Return Me.ModulausrichtungHochkant
            End Get
        End Property

        ' The gaps to the neighbouring modules, in cm, go to the module as its distances in mm.
        Private Sub setzeModulabstand(ByVal p_Modul As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, ByVal p_AbstandHorizontal_cm As Double, ByVal p_AbstandVertikal_cm As Double)
            p_Modul.ModulAbstand_mm = New System.Drawing.Size(CInt(p_AbstandHorizontal_cm * 10), CInt(p_AbstandVertikal_cm * 10))
        End Sub

        ' The field dividers: each TRICF module's gaps to its neighbours (.5 AbstaendePruefen, with the
        ' system's gaps in cm), checked afresh from Unbekannt, as AbstaendePruefen asks.
        Private Sub ModulfeldteilerPruefen()
            For Each m As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF In Me.PvModule.OfType(Of Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)()
                m.StatusAbstandLinks = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                m.StatusAbstandRechts = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                m.StatusAbstandOben = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                m.StatusAbstandUnten = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                Me.AbstaendePruefen(m, CDbl(Me.Gestellsystem.VertikalAbstand_m(Me.Ausrichtung)) * 100.0, CDbl(Me.Gestellsystem.HorizontalAbstand_m(Me.Ausrichtung)) * 100.0)
            Next
        End Sub

        ' The rails are built with the system's expansion joint (setzeBodenschienen, .2): a system without one
        ' takes the joint of the row matrix.
        Private Sub dehnungsfugenEintragen()
            If Me.ModuleMatrixSchienenproReihe IsNot Nothing AndAlso Me.Gestellsystem.Dehnungsfuge Is Nothing Then Me.Gestellsystem.Dehnungsfuge = Me.ModuleMatrixSchienenproReihe.Dehnungsfuge
        End Sub

        ' Rails, the modules' areas (.4), then the modules' ballast by area (.3).
        Private Sub setzeSchienenStuetzenLuecken()
            Me.setzeBodenschienen()
            Me.setzeBereicheDerModule()
            Me.setzeBallastwerte()
        End Sub

        ' The side neighbours of a module anew from the field's modules (as erzeugeZusammenGefassteModulFelder
        ' links them: overlapping rows, the system's gap between modules), called by setzeBereicheDerModule (.4).
        Private Sub AktualisiereNachbarModule(ByVal p_Modul As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            Dim abstand_mm As Double = CDbl(Me.Gestellsystem.HorizontalAbstand_m(Me.Ausrichtung)) * 1000.0 * 1.01
            Dim links As Double = p_Modul.PositionInMM.X
            Dim rechts As Double = p_Modul.PositionInMM.X + p_Modul.sizeInMM.Width
            p_Modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
            p_Modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
            For Each m As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                If m Is p_Modul Then Continue For
                If m.PositionInMM.Y + m.sizeInMM.Height < p_Modul.PositionInMM.Y OrElse m.PositionInMM.Y > p_Modul.PositionInMM.Y + p_Modul.sizeInMM.Height Then Continue For
                If m.PositionInMM.X + m.sizeInMM.Width < links AndAlso m.PositionInMM.X + m.sizeInMM.Width + abstand_mm >= links Then p_Modul.LinkeNachbarn.Add(m)
                If m.PositionInMM.X > rechts AndAlso m.PositionInMM.X - abstand_mm <= rechts Then p_Modul.RechteNachbarn.Add(m)
            Next
        End Sub

        ' Where each module stands in the field (column, row from 1): its orientation and id, as
        ' setzeBereicheDerModule (.4) notes them.
        Public ReadOnly Property Modulpositionen As New Dictionary(Of System.Drawing.Point, Tuple(Of Integer, Integer))
        Private Sub setzeModulposition(ByVal p_Position As System.Drawing.Point, ByVal p_Ausrichtung As Integer, ByVal p_ModulId As Integer)
            Me.Modulpositionen(p_Position) = New Tuple(Of Integer, Integer)(p_Ausrichtung, p_ModulId)
        End Sub

        Public Property hatModuleUnterModulfeld As Boolean
        Public Property hasKieswanneInModulfeldOrUnter As Boolean
        Public Property AnzahlModuleinModulfeldUnterModulfeld As Integer
        Public Property AnzahlVerlängerungstopf As Integer
        Public Property KiesdrahtgeflechtRollen As Integer
        Public Property AnzahlKiesWannenecken As Integer
        Public Property AnzahlKiesWannenlaengsseite As Integer
        Public Property AnzahlKiesWannenquerseite As Integer
        Public Property cptTyp As Integer
        Public Property ModulballastPauschal_kg As Double

        ' One gravel guard per TRICF module.
        Private ReadOnly Property AnzahlTRICF As Integer
            Get
                Return Me.PvModule.Where(Function(m) TypeOf m Is Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF).Count
            End Get
        End Property

        Private Function Alu_Aufbaumodul(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
            Return TypeOf p_Modul Is Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF
        End Function

        ' The field's size in m.
        Private ReadOnly Property Hoehe As Double
            Get
                Return Me.MaximaleHoehe_m
            End Get
        End Property
        Private ReadOnly Property Breite As Double
            Get
                Return Me.MaximaleBreite_m
            End Get
        End Property

        ' The field's size in mm and its free edges for the zone split.
        Public Class Feldeigenschaften
            Public Abmessung As System.Drawing.SizeF
            Public FreierRandHorizontal As Double
            Public FreierRandVertikal As Double
        End Class
        Private ReadOnly Property Modulfeldeigenschaften As Feldeigenschaften
            Get
                Return New Feldeigenschaften With {.Abmessung = New System.Drawing.SizeF(CSng(Me.MaximaleBreite_m * 1000), CSng(Me.MaximaleHoehe_m * 1000))}
            End Get
        End Property
        ' The depth of the edge strips (the concave field's edges), as the zone split gives them.
        Public Class Feldabmessung
            Public Hoehe_Konkav As Double
            Public Breite_Konkav As Double
        End Class
        Private ReadOnly Property Modulfeldabmessung As Feldabmessung
            Get
                Dim zonen As Galnelio.Statik.ZoneEinteilungFlachdach = Me.Randbereiche
                Return New Feldabmessung With {.Hoehe_Konkav = zonen.LaengeObenUnten, .Breite_Konkav = zonen.LaengeLinksRechts}
            End Get
        End Property

        ' A field of one row.
        Private ReadOnly Property Einreihig As Boolean
            Get
                Return Me.ModulReihenVonOben.Count = 1
            End Get
        End Property

        ' The lump-sum ballast of a module: no table by area, height and slope exists for the duo
        ' system, so the held value is taken.
        Private Function gibModulballast(ByVal p_Gestellsystem As Object, ByVal p_Bereich As Object, ByVal p_Einreihig As Boolean, ByVal p_Gebaeudehoehe_m As Double, ByVal p_ModulUnterkante As Double, ByVal p_DachneigungX As Double, ByVal p_DachneigungY As Double) As Double
            Return Me.ModulballastPauschal_kg
        End Function

        ' The upper disturbance strip south of an indented module, in cm (.5 BereiheImModulfeldAlsStoerbereichSetzen):
        ' no file gives its value; its summary reckons with 60 (150 + 60 / 2 = 180).
        Private Class MaxValue
            Public Const ObererStoerbereich As Double = 60
        End Class

        ' Marking colours of the ballast areas; no colour values are given anywhere: held.
        Private Class Farbe
            Public Shared Property KommissionierplatteSchraubgelenk As System.Drawing.Color
            Public Shared Property PunkthalterBeschwert As System.Drawing.Color
            Public Shared Property PVModulPseudo As System.Drawing.Color
        End Class

        ' The text keys the field asks for (own name as value) and their text.
        Private Class Sprache
            Public Const Schienen As String = "Schienen"
        End Class
        Private Shared Function R(ByVal p_TextKey As String) As String
            Return PVscout.Sprache.Sprache.getText(p_TextKey)
        End Function

    End Class

End Namespace

Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from the TRICF duo south field's callers (Zenlalio/Modulfeld/TRICFduoSuedAufstaenderung.3.vb):
    ' terrain roughness, module lower edge and roof slopes; held, 0 until set.
    Partial Public Class TRICFduoSuedAufstaenderung
        Public Property GelaendeRauigkeitWert As Decimal
        Public ReadOnly Property GelaendeRauigkeit(ByVal p_mitZuschlag As Boolean) As Decimal
            Get
                Return Me.GelaendeRauigkeitWert
            End Get
        End Property
        Public Property ModulUnterkante As Double
        Public Property DachneigungX As Double
        Public Property DachneigungY As Double
    End Class

    ' Written from its caller (TRICFduoSuedAufstaenderung.3.vb): the point the ballast label's
    ' terminal is drawn at; held.
    Partial Public Class Ballastierung
        Public Property Terminal As Global.Zenlalio.Modulfeld.PointFEx
        ' Its label (TRICF duo east-west .3); held.
        Public Property Bezeichnung As String
        ' Its ballast per m2 that cannot be coupled and its description (TRICF box east-west .4); held.
        Public Property NichtKoppelbarProM2 As Double
        Public Property Beschreibung As String
        Public Sub createTerminal(ByVal p_Punkt As Global.Zenlalio.Modulfeld.PointFEx)
            Me.Terminal = p_Punkt
        End Sub
    End Class

End Namespace
