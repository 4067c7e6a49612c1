Imports System.Xml.Serialization
Imports Galnelio.Typ
Imports System.Collections.Generic
Imports System.Linq

Public Class Strecke
    Implements IComparable


    Private m_Start As Double
    Private m_Ende As Double


    Public Property Start() As Double
        Get
            Return m_Start
        End Get
        Set(ByVal value As Double)
            ' Checked against the current Ende, so moving both ends past each other needs the
            ' setters in the right order.
            If value > Me.m_Ende Then
                Throw New ArgumentException(My.Resources.Strecke_Exception_StartGroeserEnde)
            End If
            Me.m_Start = value
        End Set
    End Property

    Public Property Ende() As Double
        Get
            Return m_Ende
        End Get
        Set(ByVal value As Double)
            If value < Me.m_Start Then
                Throw New ArgumentException(My.Resources.Strecke_Exception_EndeKleinerStart)
            End If
            Me.m_Ende = value
        End Set
    End Property

    Public Sub New()
        Me.New(0, 0)
    End Sub
    Public Sub New(ByVal p_Start As Double, ByVal p_Ende As Double)
        ' Swapping keeps Start at most Ende, which both setters and Laenge rely on.
        If p_Start > p_Ende Then
            Dim Hilfstausch As Double = p_Start
            p_Start = p_Ende
            p_Ende = Hilfstausch
        End If

        Me.m_Start = p_Start
        Me.m_Ende = p_Ende
    End Sub

    Public ReadOnly Property Laenge() As Double
        Get
            Return (Me.Ende - Me.Start)
        End Get
    End Property

    Default Public ReadOnly Property liegtUebereinander(ByVal p_VergleichsStrecke As Strecke) As Boolean
        Get
            ' Touching ends count as overlap, so [0,2] and [2,3] overlap and merge into [0,3].
            If Me.Ende < p_VergleichsStrecke.Start OrElse Me.Start > p_VergleichsStrecke.Ende Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary> überprüfen, ob ein Punkt irgendwo auf oder zwischen Ende und Start der Strecke liegt mit Tolaranz
    ''' </summary>
    ''' <param name="p_Punkt">Punkt der überprüft werden soll</param>
    ''' <param name="p_tolaranz">kleiner Bereich entlang der Strecke in dem auch liegen zählt</param>
    ''' <returns> true: Punkt liegt im Bereich (inkl Tolaranz)
    '''           false: Punkt Liegt abseits der Strecke</returns>
    ''' <remarks>falls Punkt sogar innerhalb Tolaranz vor Start und Ende liegt, gilt das auch als da liegend</remarks>
    Public ReadOnly Property liegtPunktDazwischen(ByVal p_punkt As Double, ByVal p_tolaranz As Double) As Boolean
        Get
            ' The tolerance widens both ends. Example: Start 2, Ende 5, tolerance 0.1 accepts
            ' points from 1.9 to 5.1.
            If Me.Start - p_tolaranz <= p_punkt AndAlso Me.Ende + p_tolaranz >= p_punkt Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary> vergrößert die Strecke durch die Hinzunahme einer anderen Strecke, falls diese echte Überschneidungen hat.
    ''' </summary>
    ''' <param name="p_VergleichsStrecke">Strecke, welche die bestehende unter Umständen vergrößert</param>
    ''' <returns>true, wenn Strecke erweitert, false wenn nicht erweitert</returns>
    Public Function erweitere(ByVal p_VergleichsStrecke As Strecke) As Boolean
        If Me.liegtUebereinander(p_VergleichsStrecke) Then
            ' Start only moves down and Ende only moves up, so neither setter sees Start
            ' greater than Ende.
            Me.Start = Math.Min(Me.Start, p_VergleichsStrecke.Start)
            Me.Ende = Math.Max(Me.Ende, p_VergleichsStrecke.Ende)
            Return True
        End If
        Return False
    End Function

    ''' <summary> vergleicht eine konkrete Strecke mit einem Objekt. Das Objekt muss natürlich auch eine Strecke sein </summary>
    ''' <returns>-1, Strecke liegt Links vom Vergleichsobjekt
    '''           0, Strecken haben den gleichen Startpunkt
    '''           1, Strecke liegt rechts vom Vergleichsobjekt</returns>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Any non-Strecke, including Nothing, sorts before this segment.
        If Not TypeOf (obj) Is Strecke Then Return -1
        Dim v_vergleichsStrecke As Strecke = DirectCast(obj, Strecke)
        If Me.Start < v_vergleichsStrecke.Start Then
            Return -1
        ElseIf Me.Start = v_vergleichsStrecke.Start Then
            Return 0
        ElseIf Me.Start > v_vergleichsStrecke.Start Then
            Return 1
        End If
    End Function

    ''' <summary> Versucht aus einer Liste von Strecken Strecken zu bilden, die nicht mehr 
    '''           durch Lücken voneinander getrennt sind</summary>
    ''' <remarks>Es wird versucht mehrere Durchläufe hinweg die Liste durchzukämmen, um dann zu bemerken, ob noch weitere
    '''          Überlappungen existieren</remarks>
    Public Shared Function bildeStrecken(ByVal p_Strecken As List(Of Strecke)) As List(Of Strecke)
        ' Sorts the caller's list in place, ordered by Start only.
        p_Strecken.Sort()

        ' The copy holds the same Strecke objects, so merging widens the caller's segments
        ' too; only the removals stay out of p_Strecken. Example: [0,2], [1,4], [6,7] gives
        ' [0,4], [6,7].
        Dim v_ListeKopie As List(Of Strecke) = New List(Of Strecke)(p_Strecken)
        Dim v_WindowExists As Boolean = False
        Dim v_StreckeGemerkt As Strecke = Nothing
        Do
            If Not v_StreckeGemerkt Is Nothing Then
                ' Removal happens here, outside both For Each loops, because changing the list
                ' while enumerating it throws.
                v_ListeKopie.Remove(v_StreckeGemerkt)
                v_StreckeGemerkt = Nothing
            End If
            For Each v_MasterStrecke As Strecke In v_ListeKopie
                ' After a merge the outer pass stops and the Do loop starts over on the
                ' shortened list; it ends only when a full pass merges nothing.
                If Not v_StreckeGemerkt Is Nothing Then Exit For

                For Each v_SlaveStrecke As Strecke In v_ListeKopie
                    If v_MasterStrecke Is v_SlaveStrecke Then Continue For 'nur Strecken ungleich betrachten

                    If v_MasterStrecke.erweitere(v_SlaveStrecke) Then
                        v_StreckeGemerkt = v_SlaveStrecke
                        Exit For
                    End If
                Next v_SlaveStrecke
            Next v_MasterStrecke
        Loop Until v_StreckeGemerkt Is Nothing

        Return v_ListeKopie
    End Function

End Class
