Namespace Galnelio

    Partial Public Class Verschaltung

        ' Geschrieben nach den Aufrufern (Galnelio/Verschaltung.13.vb, Texte der Verschaltung).

        ''' <summary>Die Modulverteiler (Junction Boxes) der Verschaltung als Text: je Stufe "Anzahl x Bezeichnung".</summary>
        Public Function ToStringJunctionbox() As String
            Dim teile As New List(Of String)
            For Each stufe As Galnelio.Stufe.Modulverteiler In New Galnelio.Stufe.Modulverteiler() {m_ModulverteilerStufe1, m_ModulverteilerStufe2}
                If stufe IsNot Nothing AndAlso stufe.Anzahl > 0 Then teile.Add(stufe.Anzahl.ToString() & " x " & stufe.Bezeichnung)
            Next
            If teile.Count = 0 Then Return String.Empty
            Return " - " & String.Join("; ", teile)
        End Function

        ''' <summary>Die Zahl der belegten Anschlussklemmen am Wechselrichter.</summary>
        Public Function Summe_Anschluesse() As Integer
            If m_arrAnschlussklemmen Is Nothing Then Return 0
            Return m_arrAnschlussklemmen.getAnzahlbeschalteterAnschlussklemmen()
        End Function

    End Class

End Namespace

Namespace Galnelio.Stufe
    Partial Public Class Freischalter
        ''' <summary>Die Bezeichnung des Freischalters der Stufe (leer ohne ihn).</summary>
        Public ReadOnly Property Bezeichnung As String
            Get
                If m_Freischalter Is Nothing OrElse m_Freischalter.Bezeichnung Is Nothing Then Return String.Empty
                Return m_Freischalter.Bezeichnung
            End Get
        End Property
    End Class
End Namespace

Namespace Global.Datentypen
    Partial Public Class Anschlussklemme
        ''' <summary>Die Klemme als Anzeigetext (Stränge und Module je Strang).</summary>
        Public ReadOnly Property Anzeigewert As String
            Get
                Return Me.ToString()
            End Get
        End Property

        ''' <summary>Der Verbraucher (MPP-Tracker), an dem die Klemme liegt.</summary>
        Public ReadOnly Property AmVerbraucher As Integer
            Get
                Return Mppt
            End Get
        End Property
    End Class
End Namespace
