Namespace Galnelio.Stufe

    ''' <summary>
    ''' Der Artikel der Modulverteilerstufe unter den Namen, unter denen die Verschaltung ihn liest.
    ''' </summary>
    Partial Public Class Modulverteiler

        ''' <summary>Aus dem Aufrufer (PrintRangeDCPlan.4) geschrieben: wie viele Modulverteiler die Stufe hat (Anzahl).</summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Anzahl
            End Get
        End Property

        ''' <summary>Aus dem Aufrufer (PrintRangeDCPlan.4) geschrieben: der Typ (Artikel) des Modulverteilers, mit seinen Eingängen.</summary>
        Public ReadOnly Property Typ() As Artikel.Modulverteiler
            Get
                Return m_Modulverteiler
            End Get
        End Property

        ''' <summary>
        ''' Die Kabelstränge, die aus der Stufe gehen (aus PrintRangeAuslegung.9 geschrieben): die
        ''' Ausgänge des Artikels (StranganzahlMax_Ausgang) je Modulverteiler der Stufe; 0 ohne Artikel.
        ''' </summary>
        Public ReadOnly Property AnzahlAusgaenge() As Integer
            Get
                If m_Modulverteiler Is Nothing Then Return 0
                Return Me.Anzahl * m_Modulverteiler.StranganzahlMax_Ausgang
            End Get
        End Property

        ''' <summary>Der Modulverteiler-Artikel der Stufe (Modulverteiler).</summary>
        Public ReadOnly Property Modulverteilerartikel() As Artikel.Modulverteiler
            Get
                Return m_Modulverteiler
            End Get
        End Property

        ''' <summary>Die Bezeichnung des Modulverteiler-Artikels als Text; ohne Artikel leer.</summary>
        Public ReadOnly Property Bezeichnung() As String
            Get
                If m_Modulverteiler Is Nothing OrElse m_Modulverteiler.Bezeichnung Is Nothing Then Return String.Empty
                Return m_Modulverteiler.Bezeichnung.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Vergleicht zwei Stufen ohne Verkabelung: die Stufe hält keine Verkabelung, der Vergleich
        ''' ist daher der von Equals (Artikel und Anzahl).
        ''' </summary>
        Public Shared Function EqualsOhneVerkabelung(objA As Modulverteiler, objB As Modulverteiler) As Boolean
            Return Global.Galnelio.Stufe.Modulverteiler.Equals(objA, objB)
        End Function

    End Class

End Namespace
