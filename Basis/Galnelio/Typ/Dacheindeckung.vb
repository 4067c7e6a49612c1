' Provides a fixed set of roof coverings as shared instances, each built once from a text key.
' Callers compare them with the = and <> operators, which pass the comparison to Base.Equals, and
' getAlle hands them out as a list for selection. IstTrapezblech and getAlle depend on the shared
' constructor having filled the fields, and the runtime runs it before the class is first used.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Die Eindeckung des Daches (Ziegel, Blech, Bitumen ...).
    ''' </summary>
    Public Class Dacheindeckung
        Inherits Base

        ''' <summary>
        ''' These fields are Public and not ReadOnly, so code elsewhere can replace a value;
        ''' IstTrapezblech and getAlle read whatever the field holds at the time of the call.
        ''' </summary>
        Public Shared BIBERSCHWANZ As Dacheindeckung
        Public Shared TRAPEZBLECH As Dacheindeckung
        Public Shared ZIEGEL_DACHPFANNE As Dacheindeckung
        Public Shared WELLETERNIT As Dacheindeckung
        Public Shared SCHIEFER As Dacheindeckung
        Public Shared KALZIPDACH As Dacheindeckung
        Public Shared BLECHFALZ As Dacheindeckung
        Public Shared MOENCH_NONNE As Dacheindeckung
        Public Shared KIESSCHUETTUNG As Dacheindeckung
        Public Shared FOLIE As Dacheindeckung
        Public Shared NICHTBERUECKSICHTIGT As Dacheindeckung
        Public Shared BITUMEN As Dacheindeckung
        Public Shared BITUMENBAHN As Dacheindeckung
        Public Shared TEGALIT As Dacheindeckung
        Public Shared PORTOGHESE As Dacheindeckung
        Public Shared MARSIGLIESE As Dacheindeckung
        Public Shared UNBEKANNT As Dacheindeckung
        Public Shared KEINE As Dacheindeckung

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' Runs once, before the class is first used. Each key is "Dacheindeckung_" followed by the
        ''' field name in lower case with its first letter capitalised, for example MOENCH_NONNE
        ''' gives "Dacheindeckung_Moench_nonne".
        ''' </summary>
        Shared Sub New()
            BIBERSCHWANZ = New Dacheindeckung("Dacheindeckung_Biberschwanz")
            TRAPEZBLECH = New Dacheindeckung("Dacheindeckung_Trapezblech")
            ZIEGEL_DACHPFANNE = New Dacheindeckung("Dacheindeckung_Ziegel_dachpfanne")
            WELLETERNIT = New Dacheindeckung("Dacheindeckung_Welleternit")
            SCHIEFER = New Dacheindeckung("Dacheindeckung_Schiefer")
            KALZIPDACH = New Dacheindeckung("Dacheindeckung_Kalzipdach")
            BLECHFALZ = New Dacheindeckung("Dacheindeckung_Blechfalz")
            MOENCH_NONNE = New Dacheindeckung("Dacheindeckung_Moench_nonne")
            KIESSCHUETTUNG = New Dacheindeckung("Dacheindeckung_Kiesschuettung")
            FOLIE = New Dacheindeckung("Dacheindeckung_Folie")
            NICHTBERUECKSICHTIGT = New Dacheindeckung("Dacheindeckung_Nichtberuecksichtigt")
            BITUMEN = New Dacheindeckung("Dacheindeckung_Bitumen")
            BITUMENBAHN = New Dacheindeckung("Dacheindeckung_Bitumenbahn")
            TEGALIT = New Dacheindeckung("Dacheindeckung_Tegalit")
            PORTOGHESE = New Dacheindeckung("Dacheindeckung_Portoghese")
            MARSIGLIESE = New Dacheindeckung("Dacheindeckung_Marsigliese")
            UNBEKANNT = New Dacheindeckung("Dacheindeckung_Unbekannt")
            KEINE = New Dacheindeckung("Dacheindeckung_Keine")
        End Sub

        ''' <summary>
        ''' Wahr für Trapezblech.
        ''' </summary>
        Public ReadOnly Property IstTrapezblech As Boolean
            Get
                ' Uses the = operator of this class, so the answer rests on Base.Equals and not on
                ' being the very instance held in TRAPEZBLECH.
                Return Me = TRAPEZBLECH
            End Get
        End Property

        Public Shared Operator =(ByVal p_objA As Dacheindeckung, ByVal p_objB As Dacheindeckung) As Boolean
            Return Base.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Dacheindeckung, ByVal p_objB As Dacheindeckung) As Boolean
            Return Not Base.Equals(p_objA, p_objB)
        End Operator

        ' Aus den Aufrufern (Bildschirm RALLATIX): alle Dacheindeckungen in der Reihenfolge ihrer Deklaration.
        Public Shared Function getAlle() As Dacheindeckung()
            ' Builds a new array on every call, so a caller may reorder or change it without
            ' affecting other callers. The 18 entries are listed by hand, so a new shared value
            ' must also be added here to appear in the list.
            Return New Dacheindeckung() {BIBERSCHWANZ, TRAPEZBLECH, ZIEGEL_DACHPFANNE, WELLETERNIT, SCHIEFER, KALZIPDACH, BLECHFALZ, MOENCH_NONNE,
                                          KIESSCHUETTUNG, FOLIE, NICHTBERUECKSICHTIGT, BITUMEN, BITUMENBAHN, TEGALIT, PORTOGHESE, MARSIGLIESE, UNBEKANNT, KEINE}
        End Function

    End Class

End Namespace
