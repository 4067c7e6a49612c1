' Groups photovoltaic modules, stored by their IDs, into one rectangular field measured in
' millimetres. The field also carries its mounting settings: hooks per square metre for the
' middle, edge and corner zones, hook spacing, ballast, module size and gaps. AddModul widens the
' field sideways as modules join it. The shared helpers split a module list into columns or rows,
' sorted by position. Copy and Equal duplicate and compare fields. The drawing routines turn the
' plain bounds, or the bounds after the rails are extended, into closed rectangular paths.
Imports System.Drawing.Drawing2D
Imports Galnelio.Typ

Namespace Controls
Public Class ModulField
  Public FeldIDalt As Integer
  Public ID As Integer
  Public DachID As Integer
  ''' <summary>
  ''' Holds module IDs, not module objects. The constructor creates it empty, and AddModul appends
  ''' to it without checking for duplicates.
  ''' </summary>
  Public arrPVmodule As List(Of Integer)
  ''' <summary>
  ''' Field bounds in millimetres, with y growing downward. The height in metres is Bottom_mm minus
  ''' Top_mm, so Bottom_mm is expected to be at least Top_mm.
  ''' </summary>
  Public Left_mm, Top_mm, Right_mm, Bottom_mm As Single

  Public Spannweite_m As Single
  Public KragarmAusStatik_cm As Single

  Private m_ModuleUebereinander As Integer
  Private m_ModuleNebeneinander As Integer

  Public Property ModuleUebereinander As Integer
    Get
      Return m_ModuleUebereinander
    End Get
    Set(value As Integer)
      m_ModuleUebereinander = value
    End Set
  End Property

  Public Property ModuleNebeneinander As Integer
    Get
      Return m_ModuleNebeneinander
    End Get
    Set(value As Integer)
      m_ModuleNebeneinander = value
    End Set
  End Property

  ''' <summary>
  ''' For example, Left 0, Right 3000, Top 0 and Bottom 2000 give 3 m times 2 m, which is 6 m². If
  ''' either side is reversed, the area comes out negative.
  ''' </summary>
  Public ReadOnly Property Flaeche_m2 As Double
    Get
      Return Breite_m * Hoehe_m
    End Get
  End Property

  Public ReadOnly Property Breite_m As Double
    Get
      Return (Right_mm - Left_mm) / 1000
    End Get
  End Property

  Public ReadOnly Property Hoehe_m As Double
    Get
      Return (Bottom_mm - Top_mm) / 1000
    End Get
  End Property

  ''' <summary>
  ''' AddModul uses this width for every module it adds, not the module's own size, so set it before
  ''' adding modules.
  ''' </summary>
  Public ModulAbmessungen_mm As Size  'mm x mm
  Public ModulfeldFarbe As Color = Color.LightSkyBlue
  Private m_IstHochformat As Boolean

  Public Property IstHochformat As Boolean
    Get
      Return m_IstHochformat
    End Get
    Set(value As Boolean)
      m_IstHochformat = value
    End Set
  End Property

  Private m_FeldName As String = ""

  Public Property FeldName As String
    Get
      ' On the first read while the name is empty, the name is built from the localized field
      ' label plus ID and then kept. Changing ID later does not update a name that is already
      ' built. Setting the name to empty makes the next read rebuild it.
      If String.IsNullOrEmpty(m_FeldName) Then m_FeldName = $"{Global.Galnelio.Sprache.Sprache.getText(Global.Galnelio.Sprache.Schluessel.MODULFELD)}{ID}"
      Return m_FeldName
    End Get
    Set(value As String)
      m_FeldName = value
    End Set
  End Property

  Private m_IstNeu As Boolean = True

  Public Property istNeu As Boolean
    Get
      Return m_IstNeu
    End Get
    Set(value As Boolean)
      m_IstNeu = value
    End Set
  End Property

  Public Hakenname As String
  Public IstHakenVerstaerkt As Boolean
  Public Stuetzenname As String

  Private m_AnzahlDachhakenProM2Mitte As Single

  Public Property AnzahlDachhakenProM2Mitte As Single
    Get
      Return m_AnzahlDachhakenProM2Mitte
    End Get
    Set(value As Single)
      m_AnzahlDachhakenProM2Mitte = value
    End Set
  End Property

  Private m_AnzahlDachhakenProM2Rand As Single

  Public Property AnzahlDachhakenProM2Rand As Single
    Get
      Return m_AnzahlDachhakenProM2Rand
    End Get
    Set(value As Single)
      m_AnzahlDachhakenProM2Rand = value
    End Set
  End Property

  Private m_AnzahlDachhakenProM2Eck As Single

  Public Property AnzahlDachhakenProM2Eck As Single
    Get
      Return m_AnzahlDachhakenProM2Eck
    End Get
    Set(value As Single)
      m_AnzahlDachhakenProM2Eck = value
    End Set
  End Property

  ''' <summary>
  ''' The default hook spacing is half a metre, until a caller sets another value.
  ''' </summary>
  Private m_MaxAbstandZwischenHaken_m As Single = 0.5F

  Public Property MaxAbstandZwischenHaken_m As Single
    Get
      Return m_MaxAbstandZwischenHaken_m
    End Get
    Set(value As Single)
      m_MaxAbstandZwischenHaken_m = value
    End Set
  End Property

  Public MitAufsitz As Boolean

  Private m_ModulAbstand_mm As Size

  Public Property ModulAbstand_mm As Size
    Get
      Return m_ModulAbstand_mm
    End Get
    Set(value As Size)
      m_ModulAbstand_mm = value
    End Set
  End Property

  Private m_EndKlemmAbstand_mm As Double

  Public Property EndKlemmAbstand_mm As Double
    Get
      Return m_EndKlemmAbstand_mm
    End Get
    Set(value As Double)
      m_EndKlemmAbstand_mm = value
    End Set
  End Property

  Private m_BallastrierungProAufstaenderung_kG As Decimal

  Public Property BallastrierungProAufstaenderung_kG As Decimal
    Get
      Return m_BallastrierungProAufstaenderung_kG
    End Get
    Set(value As Decimal)
      m_BallastrierungProAufstaenderung_kG = value
    End Set
  End Property

  ''' <summary>
  ''' Only modules without an upper neighbour start a column. Each one becomes a ModulSpalte keyed
  ''' by its left x. The SortedDictionary returns the keys left to right, and columns that share an
  ''' x land in the same list. For example, column tops at x = 0, 0 and 1700 give key 0 with two
  ''' columns and key 1700 with one.
  ''' </summary>
  Public Shared Function getModulSpaltenVonLinks(ByVal p_ListeModule As List(Of PVModul)) As SortedDictionary(Of Double, List(Of ModulSpalte))
    Dim dicRueckgabe As New SortedDictionary(Of Double, List(Of ModulSpalte))
    Dim liste As New List(Of PVModul)
    For Each Modul In p_ListeModule
      If Not Modul.hatOberenNachbar Then
        liste.Add(Modul)
      End If
    Next
    For Each mod1 In liste
      Dim Spalte As New ModulSpalte(mod1)
      If Not dicRueckgabe.ContainsKey(Spalte.X_Links_mm) Then dicRueckgabe.Add(Spalte.X_Links_mm, New List(Of ModulSpalte))
      dicRueckgabe(Spalte.X_Links_mm).Add(Spalte)
    Next
    Return dicRueckgabe
  End Function

  ''' <summary>
  ''' Mirrors the column helper for rows. A row starts at each module without a left neighbour. Rows
  ''' are keyed by their top y, so they come out top to bottom, and rows at the same height share a
  ''' list.
  ''' </summary>
  Public Shared Function getModulReihenVonOben(ByVal p_ListeModule As List(Of PVModul)) As SortedDictionary(Of Double, List(Of ModulReihe))
    Dim dicRueckgabe As New SortedDictionary(Of Double, List(Of ModulReihe))
    Dim liste As New List(Of PVModul)
    For Each Modul In p_ListeModule
      If Not Modul.hatLinkenNachbar Then
        liste.Add(Modul)
      End If
    Next
    For Each mod1 In liste
      Dim Reihe As New ModulReihe(mod1)
      If Not dicRueckgabe.ContainsKey(Reihe.Y_Oben_mm) Then dicRueckgabe.Add(Reihe.Y_Oben_mm, New List(Of ModulReihe))
      dicRueckgabe(Reihe.Y_Oben_mm).Add(Reihe)
    Next
    Return dicRueckgabe
  End Function

  ''' <summary>
  ''' A value of -1 means the rail extension is not set, and the getters then return the plain field
  ''' bound. Any negative value stored reads back as the plain bound, so an extended edge left of or
  ''' above zero cannot be kept.
  ''' </summary>
  Private m_MontageSchienenLeft_mm As Single = -1
  Private m_MontageSchienenTop_mm As Single = -1
  Private m_MontageSchienenRight_mm As Single = -1
  Private m_MontageSchienenbottom_mm As Single = -1

  ''' <summary>
  ''' For example, with Left_mm at 100 and no value set, this returns 100. After it is set to 50, it
  ''' returns 50 even if Left_mm changes later.
  ''' </summary>
  Public Property LeftNachSchienenVerlaengerung_mm As Single
    Get
      If m_MontageSchienenLeft_mm < 0 Then
        Return Left_mm
      Else
        Return m_MontageSchienenLeft_mm
      End If
    End Get
    Set(value As Single)
      m_MontageSchienenLeft_mm = value
    End Set
  End Property

  Public Property TopNachSchienenVerlaengerung_mm As Single
    Get
      If m_MontageSchienenTop_mm < 0 Then
        Return Top_mm
      Else
        Return m_MontageSchienenTop_mm
      End If
    End Get
    Set(value As Single)
      m_MontageSchienenTop_mm = value
    End Set
  End Property

  Public Property RightNachSchienenVerlaengerung_mm As Single
    Get
      If m_MontageSchienenRight_mm < 0 Then
        Return Right_mm
      Else
        Return m_MontageSchienenRight_mm
      End If
    End Get
    Set(value As Single)
      m_MontageSchienenRight_mm = value
    End Set
  End Property

  Public Property BottomNachSchienenVerlaengerung_mm As Single
    Get
      If m_MontageSchienenbottom_mm < 0 Then
        Return Bottom_mm
      Else
        Return m_MontageSchienenbottom_mm
      End If
    End Get
    Set(value As Single)
      m_MontageSchienenbottom_mm = value
    End Set
  End Property

  ''' <summary>
  ''' Only the left and right edges grow here; Top_mm and Bottom_mm stay as the caller set them.
  ''' Left_mm moves left only when the module's X is smaller than it. For example, Right 1000 with a
  ''' module at X 1200 and a width of 1000 becomes Right 2200.
  ''' </summary>
  Public Sub AddModul(ByRef modul As PVModul)
    arrPVmodule.Add(modul.ID)
    If Left_mm > modul.PositionInMM.X Then
      Left_mm = modul.PositionInMM.X
    End If
    If Right_mm < modul.PositionInMM.X + ModulAbmessungen_mm.Width Then
      Right_mm = modul.PositionInMM.X + ModulAbmessungen_mm.Width
    End If
    ' The field takes the orientation of the module added last.
    If IstHochformat <> modul.Hochkant Then
      IstHochformat = modul.Hochkant
    End If
  End Sub

  ''' <summary>
  ''' Top is compared after rounding to whole millimetres, so 100.4 and 100.2 count as equal, while
  ''' Left must match exactly. Right, Bottom, ID and the mounting settings are not compared.
  ''' </summary>
  Public Function Equal(ByVal mf As ModulField) As Boolean

    If Not CInt(Me.Top_mm) = CInt(mf.Top_mm) Then Return False
    If Not Left_mm = mf.Left_mm Then Return False
    If Not ModuleUebereinander = mf.ModuleUebereinander Then Return False
    If Not ModuleNebeneinander = mf.ModuleNebeneinander Then Return False
    If Not Me.ModulAbmessungen_mm = mf.ModulAbmessungen_mm Then Return False
    If Not IstHochformat = mf.IstHochformat Then Return False
    Return True
  End Function

  Public Sub New()
    arrPVmodule = New List(Of Integer)
  End Sub

  ''' <summary>
  ''' The copy gets its own ID list, so adding IDs to it leaves the original untouched. The extended
  ''' bounds are read through their getters. A field without an extension therefore yields a copy
  ''' whose extension is fixed at the current bounds (when these are not negative), and that
  ''' extension no longer follows later changes to the copy's plain bounds.
  ''' </summary>
  Public Function Copy() As ModulField
    Dim neuesFeld As New ModulField
    With neuesFeld
      .FeldIDalt = FeldIDalt
      .ID = ID
      .DachID = DachID
      ' The test looks at the new field's list, which the constructor has already created, so the
      ' IDs are always copied.
      If Not .arrPVmodule Is Nothing Then
        .arrPVmodule = New List(Of Integer)
        For Each a In arrPVmodule
          .arrPVmodule.Add(a)
        Next
      End If
      .Left_mm = Left_mm
      .Top_mm = Top_mm
      .Right_mm = Right_mm
      .Bottom_mm = Bottom_mm

      .LeftNachSchienenVerlaengerung_mm = LeftNachSchienenVerlaengerung_mm
      .TopNachSchienenVerlaengerung_mm = TopNachSchienenVerlaengerung_mm
      .RightNachSchienenVerlaengerung_mm = RightNachSchienenVerlaengerung_mm
      .BottomNachSchienenVerlaengerung_mm = BottomNachSchienenVerlaengerung_mm

      .ModuleUebereinander = ModuleUebereinander
      .ModuleNebeneinander = ModuleNebeneinander
      .ModuleNebeneinander = ModuleNebeneinander
      .ModulAbmessungen_mm = ModulAbmessungen_mm
      .ModulfeldFarbe = ModulfeldFarbe
      .IstHochformat = IstHochformat
      .istNeu = Me.istNeu

      .Hakenname = Hakenname
      .IstHakenVerstaerkt = IstHakenVerstaerkt
      .Stuetzenname = Stuetzenname
      .AnzahlDachhakenProM2Mitte = AnzahlDachhakenProM2Mitte
      .AnzahlDachhakenProM2Rand = AnzahlDachhakenProM2Rand
      .AnzahlDachhakenProM2Eck = AnzahlDachhakenProM2Eck
      .MaxAbstandZwischenHaken_m = MaxAbstandZwischenHaken_m
      .MitAufsitz = MitAufsitz
      .ModulAbstand_mm = ModulAbstand_mm
      ' EndKlemmAbstand_mm, Spannweite_m, KragarmAusStatik_cm and the stored FeldName are not
      ' assigned, so the copy keeps its defaults for these, and its name is rebuilt from ID when
      ' read.
      .BallastrierungProAufstaenderung_kG = BallastrierungProAufstaenderung_kG

    End With
    Return neuesFeld
  End Function
#Region "Zeichnungsroutinen"
  ''' <summary>
  ''' Liefert einen GraphicsPath für die gesamte Fläche in mm
  ''' </summary>
  Function GetGraphicsPath_mm() As GraphicsPath
    Dim p As GraphicsPath
    Dim lstPoints As List(Of PointF)

    ' The points run top-left, bottom-left, bottom-right, top-right, and AddPolygon closes the
    ' shape back to the first point.
    p = New GraphicsPath(FillMode.Winding)

    lstPoints = New List(Of PointF)

    lstPoints.Add(New PointF(Left_mm, Top_mm))
    lstPoints.Add(New PointF(Left_mm, Bottom_mm))
    lstPoints.Add(New PointF(Right_mm, Bottom_mm))
    lstPoints.Add(New PointF(Right_mm, Top_mm))

    p.AddPolygon(lstPoints.ToArray)

    Return p
  End Function

  ''' <summary>
  ''' Uses the same rectangle as GetGraphicsPath_mm, but each side comes from the rail-extension
  ''' bounds. Each side falls back to its plain bound on its own when no extension is set for it.
  ''' The points start at the bottom-left corner.
  ''' </summary>
  Function GetGraphicsPathMitVerlaengerung_mm() As GraphicsPath
    Dim p As GraphicsPath
    Dim lstPoints As List(Of PointF)

    p = New GraphicsPath(FillMode.Winding)

    lstPoints = New List(Of PointF)
    lstPoints.Add(New PointF(LeftNachSchienenVerlaengerung_mm, BottomNachSchienenVerlaengerung_mm))

    lstPoints.Add(New PointF(LeftNachSchienenVerlaengerung_mm, TopNachSchienenVerlaengerung_mm))

    lstPoints.Add(New PointF(RightNachSchienenVerlaengerung_mm, TopNachSchienenVerlaengerung_mm))

    lstPoints.Add(New PointF(RightNachSchienenVerlaengerung_mm, BottomNachSchienenVerlaengerung_mm))

    p.AddPolygon(lstPoints.ToArray)

    Return p
  End Function

#End Region

End Class
End Namespace
