' Two photovoltaic module types used for east-west layouts, each derived from PVModul, that record
' the module's column and row position, its region classification, and a centre point in
' millimetres computed from the base position and size. The first type only stores these values.
' The second also tracks a distance status for each side, a support rail, a ballast flag, module
' field data and a special-handling ID. Its region setter only accepts lower enum values, so after
' the constructor sets Normal, later assignments can only move the region down in enum order. Its
' combined status list gathers the four side statuses without duplicates.
Imports Galnelio.Sprache.clsSprache

Imports System.Math

Namespace Zenlalio.Dachzeichung.Controls

    ''' <summary>  
    ''' Wird für die Ost-West Erstellung genutzt
    ''' </summary>
    Public Class PVModulTRICFOstWest
        Inherits Galnelio.Dachzeichnung.Controls.PVModul

        ''' <summary>
        ''' Only the base constructor runs, so Bereich starts at the enum's zero value and the other
        ''' fields keep their defaults.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Private m_Spaltenpos As PVscout.Gestellsystem.Zenlalio.Spaltenpos
        Public Property Spaltenpos() As PVscout.Gestellsystem.Zenlalio.Spaltenpos
            Set(ByVal value As PVscout.Gestellsystem.Zenlalio.Spaltenpos)
                Me.m_Spaltenpos = value
            End Set
            Get

                Return Me.m_Spaltenpos
            End Get
        End Property

        Private m_Reihenpos As PVscout.Gestellsystem.Zenlalio.ReihenPos
        Public Property Reihenpos() As PVscout.Gestellsystem.Zenlalio.ReihenPos
            Set(ByVal value As PVscout.Gestellsystem.Zenlalio.ReihenPos)
                Me.m_Reihenpos = value
            End Set
            Get

                Return Me.m_Reihenpos
            End Get
        End Property

        Private m_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich
        ''' <summary>
        ''' Unlike the second module type, this setter stores any value unconditionally, so the
        ''' region can move up or down.
        ''' </summary>
        Public Property Bereich() As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich
            Set(ByVal value As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
                Me.m_Bereich = value
            End Set
            Get

                Return Me.m_Bereich
            End Get
        End Property


        Public ReadOnly Property Mittelpunkt_mm() As PointF
            Get
                ' Adds half the width and height to the top-left position. For example, position
                ' (100, 200) and size 1000 x 1700 give the centre (600, 1050).
                Return New PointF(PositionInMM.X + sizeInMM.Width * 0.5, PositionInMM.Y + sizeInMM.Height * 0.5)
            End Get
        End Property

    End Class

End Namespace

Namespace Zenlalio.Dachzeichnung.Controls

    ''' <summary>
    ''' Wird für Ost-West verwendet
    ''' </summary>
    Public Class PVModulTRICF
        Inherits Galnelio.Dachzeichnung.Controls.PVModul

        Public Sub New()
            MyBase.New()

            ' Writes the field directly because the Bereich setter only accepts values below the
            ' current one, so the setter could not establish this starting value.
            m_Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Normal
            ' Starting every side at Unbekannt keeps them out of StatusAbstandKumunliert until a
            ' real status is assigned.
            StatusAbstandLinks = EnumStatusAbstaende.Unbekannt
            StatusAbstandRechts = EnumStatusAbstaende.Unbekannt
            StatusAbstandOben = EnumStatusAbstaende.Unbekannt
            StatusAbstandUnten = EnumStatusAbstaende.Unbekannt
            ' -1 marks the module as not specially handled. IstGesondertBehandelt treats any value
            ' of 0 or above as handled.
            IDfuerGesonderteBehandlung = -1
        End Sub

        Private m_Spaltenpos As PVscout.Gestellsystem.Zenlalio.Spaltenpos
        Public Property Spaltenpos() As PVscout.Gestellsystem.Zenlalio.Spaltenpos
            Set(ByVal value As PVscout.Gestellsystem.Zenlalio.Spaltenpos)
                Me.m_Spaltenpos = value
            End Set
            Get

                Return Me.m_Spaltenpos
            End Get
        End Property

        Private m_Reihenpos As PVscout.Gestellsystem.Zenlalio.ReihenPos
        Public Property Reihenpos() As PVscout.Gestellsystem.Zenlalio.ReihenPos
            Set(ByVal value As PVscout.Gestellsystem.Zenlalio.ReihenPos)
                Me.m_Reihenpos = value
            End Set
            Get

                Return Me.m_Reihenpos
            End Get
        End Property

        Private m_BallastGesondertPruefen As Boolean
        Public Property BallastGesondertPruefen() As Boolean
            Set(ByVal value As Boolean)
                Me.m_BallastGesondertPruefen = value
            End Set
            Get

                Return Me.m_BallastGesondertPruefen
            End Get
        End Property

        Private m_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich
        Public Property Bereich() As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich
            Set(ByVal value As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
                ' Compares the underlying enum values. An equal or larger value is silently
                ' ignored, so once the region has been lowered it cannot be raised again, for
                ' example back to Normal.
                If value < m_Bereich Then
                    Me.m_Bereich = value
                End If

            End Set
            Get

                Return Me.m_Bereich
            End Get
        End Property


        Public ReadOnly Property Mittelpunkt_mm() As PointF
            Get
                Return New PointF(PositionInMM.X + sizeInMM.Width * 0.5, PositionInMM.Y + sizeInMM.Height * 0.5)
            End Get
        End Property

        ''' <summary>Lage der Spalte und der Reihe des Moduls: seine Position (die Modulfelder setzen sie
        ''' mit PositionX gleich, wenn sie gesonderte Bereiche vermerken).</summary>
        Public ReadOnly Property SpaltenPosition As Single
            Get
                Return Me.PositionX
            End Get
        End Property

        Public ReadOnly Property ReihenPosition As Single
            Get
                Return Me.PositionY
            End Get
        End Property

        ''' <summary>Der gesonderte Bereich (Eck, Rand, Stoer), in den das Modulfeld das Modul einträgt.</summary>
        Public Property GesonderterBereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich

        ''' <summary>Ob p_pvm dieses Modul ist: dasselbe Objekt oder ein Modul an derselben Stelle (die
        ''' Modulfelder suchen damit das Modul in ihrer Liste).</summary>
        Public Function CheckSindGleich(ByVal p_pvm As PVModulTRICF) As Boolean
            ' Returns False for Nothing. Size is not compared. PointF equality compares X and Y
            ' exactly, so positions that differ only by rounding count as different modules.
            Return p_pvm IsNot Nothing AndAlso (p_pvm Is Me OrElse Me.PositionInMM = p_pvm.PositionInMM)
        End Function

        Private m_Stutze As Galnelio.Dachzeichnung.Controls.Rail
        Public Property Stuetze() As Galnelio.Dachzeichnung.Controls.Rail
            Set(ByVal value As Galnelio.Dachzeichnung.Controls.Rail)
                Me.m_Stutze = value
            End Set
            Get

                Return Me.m_Stutze
            End Get
        End Property

        Public Property IDfuerGesonderteBehandlung As Integer
        Public ReadOnly Property IstGesondertBehandelt As Boolean
            Get
                ' An ID of 0 counts as handled; only negative IDs mean not handled.
                If Me.IDfuerGesonderteBehandlung > -1 Then
                    Return True
                End If
                Return False
            End Get
        End Property

        Public Property Modulfelddaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten

        Public Property StatusAbstandLinks As EnumStatusAbstaende
        Public Property StatusAbstandRechts As EnumStatusAbstaende
        Public Property StatusAbstandOben As EnumStatusAbstaende
        Public Property StatusAbstandUnten As EnumStatusAbstaende

        ''' <summary>
        ''' Gibt den kumunlierten AbstandStatus aller Abstände zurück.
        ''' </summary>
        Public ReadOnly Property StatusAbstandKumunliert() As List(Of EnumStatusAbstaende)
            Get
                ' Entries keep the order left, right, top, bottom, and only the first occurrence
                ' of each status is kept. If all four sides are Unbekannt, the list is empty. For
                ' example, left A, right Unbekannt, top A and bottom B give [A, B].
                Dim Liste As New List(Of EnumStatusAbstaende)

                ' Needs no Contains check, because the list is still empty at this point.
                If StatusAbstandLinks <> EnumStatusAbstaende.Unbekannt Then Liste.Add(StatusAbstandLinks)
                If StatusAbstandRechts <> EnumStatusAbstaende.Unbekannt Then
                    If Liste.Contains(StatusAbstandRechts) = False Then Liste.Add(StatusAbstandRechts)
                End If

                If StatusAbstandOben <> EnumStatusAbstaende.Unbekannt Then
                    If Liste.Contains(StatusAbstandOben) = False Then Liste.Add(StatusAbstandOben)
                End If

                If StatusAbstandUnten <> EnumStatusAbstaende.Unbekannt Then
                    If Liste.Contains(StatusAbstandUnten) = False Then Liste.Add(StatusAbstandUnten)
                End If

                ' A new list is built on every read, so changing it does not affect the four side
                ' properties.
                Return Liste

            End Get
        End Property

    End Class

End Namespace
