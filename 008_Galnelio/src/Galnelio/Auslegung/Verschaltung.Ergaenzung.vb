Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ' Geschrieben nach dem Aufrufer (GUI/Auslegung/UserManuelleNachverschaltung.7, ZeigeMppTrackerWerteAn):
        ' die Stränge der Verschaltung je MPP-Tracker des Wechselrichters.

        ''' <summary>Die Strangbelegung: je MPP-Tracker des Wechselrichters die Anzahl seiner Stränge.</summary>
        Public ReadOnly Property Strings As StrangAnzahlen
            Get
                Return New StrangAnzahlen(Me)
            End Get
        End Property

        ''' <summary>Der Strang am MPP-Tracker p_MPPT (Nothing, wenn dort keiner hängt).</summary>
        Public ReadOnly Property MppTrackerString(ByVal p_MPPT As Integer) As MppTrackerStrang
            Get
                If Strings(p_MPPT) <= 0 OrElse Modul(p_MPPT) Is Nothing Then Return Nothing
                Return New MppTrackerStrang With {.Strom = Modul(p_MPPT).Impp_A}
            End Get
        End Property

        Public Class StrangAnzahlen
            ''' <summary>Je MPP-Tracker die Anzahl der Stränge (Index = Tracker).</summary>
            Public ReadOnly Property AnzahlMPPStrings As Integer()

            Public Sub New(ByVal p_Verschaltung As Verschaltung)
                Dim anzahlTracker As Integer = 0
                If p_Verschaltung.Wechselrichter IsNot Nothing AndAlso p_Verschaltung.Wechselrichter.ListMPPTracker IsNot Nothing Then
                    anzahlTracker = p_Verschaltung.Wechselrichter.ListMPPTracker.Count
                End If
                Dim anzahlen(anzahlTracker - 1) As Integer
                For mppt As Integer = 0 To anzahlTracker - 1
                    anzahlen(mppt) = p_Verschaltung.Strings(mppt)
                Next
                AnzahlMPPStrings = anzahlen
            End Sub
        End Class

        Public Class MppTrackerStrang
            ''' <summary>Der Strom des Strangs (MPP-Strom seines Moduls) in A.</summary>
            Public Property Strom As Decimal
        End Class

    End Class

End Namespace
