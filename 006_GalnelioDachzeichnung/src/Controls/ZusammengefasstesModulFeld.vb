' Combines several ModulField objects into one field whose millimetre bounding box grows as fields
' are added. The constructor seeds the bounds with extreme sentinels, so they only describe a real
' area after AddModulFeld has been called at least once. The module counts across and down come
' from that box divided by the first field's module size plus spacing. istRechteckig checks those
' counts against the fields lying on each edge, and Equal and Copy compare or duplicate the bounds
' and counts.
Namespace Controls
    Partial Public Class ZusammengefasstesModulFeld
        Public ID As Integer
        Public DachID As Integer
        Public Modulfelder As List(Of ModulField)
        Public Left_mm As Single
        Public Top_mm As Single
        Public Right_mm As Single
        Public Bottom_mm As Single
        Private m_FeldName As String
        Public HatIndachverblechung As Boolean
        Public ReadOnly Property ModuleUebereinander() As Integer
            Get
                If Modulfelder Is Nothing OrElse Modulfelder.Count = 0 Then
                    Return 1
                End If
                ' CInt rounds to the nearest integer, so a height of 2000 with a module of 1650
                ' and spacing of 20 gives 2000 / 1670 ≈ 1.2, which becomes 1. The guard above
                ' returns 1 so that sentinel bounds with no fields are never divided.
                Return CInt(MaxHoehe_mm / (Modulfelder(0).ModulAbmessungen_mm.Height + Modulfelder(0).ModulAbstand_mm.Height))
            End Get
        End Property
        Public ReadOnly Property ModuleNebeneinander() As Integer
            Get
                If Modulfelder Is Nothing OrElse Modulfelder.Count = 0 Then
                    Return 1
                End If
                Return CInt(MaxLaenge_mm / (Modulfelder(0).ModulAbmessungen_mm.Width + Modulfelder(0).ModulAbstand_mm.Width))
            End Get
        End Property
        Public ReadOnly Property MaxLaenge_mm() As Single
            Get
                Return Right_mm - Left_mm
            End Get
        End Property
        Public ReadOnly Property MaxHoehe_mm() As Single
            Get
                Return Bottom_mm - Top_mm
            End Get
        End Property
        Public Property FeldName() As String
            Get
                If m_FeldName Is Nothing OrElse m_FeldName = "" Then
                    ' The name is built lazily from the localized text for the FELD key followed
                    ' by ID, then cached; setting an empty string makes the next read rebuild it.
                    m_FeldName = Global.Galnelio.Sprache.Sprache.getText(Global.Galnelio.Sprache.Schluessel.FELD) & ID
                End If
                Return m_FeldName
            End Get
            Set(ByVal value As String)
                m_FeldName = value
            End Set
        End Property
        ''' <summary>
        ''' The list stores the caller's object itself. Each bound only widens: Left and Top move
        ''' toward smaller values, and Right and Bottom toward larger ones.
        ''' </summary>
        Public Sub AddModulFeld(ByRef r_modulfield As ModulField)
            Modulfelder.Add(r_modulfield)
            If Left_mm > r_modulfield.Left_mm Then
                Left_mm = r_modulfield.Left_mm
            End If
            If Right_mm < r_modulfield.Right_mm Then
                Right_mm = r_modulfield.Right_mm
            End If
            If Top_mm > r_modulfield.Top_mm Then
                Top_mm = r_modulfield.Top_mm
            End If
            If Bottom_mm < r_modulfield.Bottom_mm Then
                Bottom_mm = r_modulfield.Bottom_mm
            End If
        End Sub
        Public Function Equal(ByVal p_obj As ZusammengefasstesModulFeld) _
            As Boolean
            If Object.ReferenceEquals(Me, Nothing) And p_obj Is Nothing Then
                Return True
            End If
            If Not Object.ReferenceEquals(Me, Nothing) And p_obj Is Nothing Then
                Return False
            End If
            ' Top, Bottom and Right match after rounding, so 10.2 and 10.4 are equal, while Left
            ' must match exactly. ID, the name and the list contents are not compared.
            If CInt(Me.Top_mm) <> CInt(p_obj.Top_mm) Then
                Return False
            End If
            If CInt(Me.Bottom_mm) <> CInt(p_obj.Bottom_mm) Then
                Return False
            End If
            If CInt(Me.Right_mm) <> CInt(p_obj.Right_mm) Then
                Return False
            End If
            If Me.Left_mm <> p_obj.Left_mm Then
                Return False
            End If
            If Me.ModuleUebereinander <> p_obj.ModuleUebereinander Then
                Return False
            End If
            If Me.ModuleNebeneinander <> p_obj.ModuleNebeneinander Then
                Return False
            End If
            Return True
        End Function
        Public Sub New(ByVal p_ID, ByVal p_dachid)
            CalculateNewFeldname()
            Modulfelder = New List(Of ModulField)
            ' These sentinels make the first AddModulFeld call replace every bound with that
            ' field's edges.
            Left_mm = Single.MaxValue
            Top_mm = Single.MaxValue
            Right_mm = Single.MinValue
            Bottom_mm = Single.MinValue
            m_FeldName = ""
            ID = p_ID
            DachID = p_dachid
            Modulfelder = New List(Of ModulField)
        End Sub
        ''' <summary>
        ''' Delegates with both ID and DachID set to 0.
        ''' </summary>
        Private Sub New()
            Call Me.New(0, 0)
        End Sub
        Public Function Copy() As ZusammengefasstesModulFeld
            Dim o As ZusammengefasstesModulFeld
            o = New ZusammengefasstesModulFeld(ID, DachID)
            If Modulfelder Is Nothing Then GoTo skip2
            ' The copy gets a new list that refers to the same ModulField objects. FeldName is not
            ' copied, so the copy rebuilds it from ID; if Modulfelder is Nothing, the copy keeps
            ' the empty list from its constructor.
            o.Modulfelder = New List(Of ModulField)
            For Each modul In Modulfelder
                o.Modulfelder.Add(modul)
            Next
skip2:
            o.Left_mm = Left_mm
            o.Top_mm = Top_mm
            o.Right_mm = Right_mm
            o.Bottom_mm = Bottom_mm
            o.HatIndachverblechung = HatIndachverblechung
            Return o
        End Function
        Public Function istRechteckig() As Boolean
            If Modulfelder Is Nothing Then
                Return False
            End If
            Dim left As Integer = 0
            Dim right As Integer = 0
            Dim top As Integer = 0
            Dim bottom As Integer = 0
            ' Sums module rows for fields touching the left or right edge, and module columns for
            ' fields touching the top or bottom edge, using exact Single equality. For example,
            ' two side-by-side fields of 3 rows by 2 columns in a 3-by-4 box give 3, 3, 4 and 4,
            ' so the result is True. If one of them had only 2 rows, it would miss the bottom
            ' edge, the bottom sum would be 2, and the result would be False.
            For Each feld In Modulfelder
                If feld.Left_mm = Left_mm Then
                    left += feld.ModuleUebereinander
                End If
                If feld.Right_mm = Right_mm Then
                    right += feld.ModuleUebereinander
                End If
                If feld.Top_mm = Top_mm Then
                    top += feld.ModuleNebeneinander
                End If
                If feld.Bottom_mm = Bottom_mm Then
                    bottom += feld.ModuleNebeneinander
                End If
            Next
            If Not left = ModuleUebereinander Then
                Return False
            End If
            If Not right = ModuleUebereinander Then
                Return False
            End If
            If Not top = ModuleNebeneinander Then
                Return False
            End If
            If Not bottom = ModuleNebeneinander Then
                Return False
            End If
            Return True
        End Function
    End Class
End Namespace
