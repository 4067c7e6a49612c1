Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegungItem.5/.10/.12.vb).

        ''' <summary>Der Typ des Wechselrichters (seine Typbezeichnung; leer ohne ihn).</summary>
        Public ReadOnly Property WechselrichterTyp As String
            Get
                If Wechselrichter Is Nothing Then Return String.Empty
                Return Wechselrichter.Typbezeichnung
            End Get
        End Property

        ''' <summary>Die Stückelung der Verschaltung (wie viele Verschaltungen parallel laufen).</summary>
        Public Class StueckelungDaten
            Public Property AnzahlVerschaltungenInParallel As Integer
        End Class

        ''' <summary>Die Stückelung, gesetzt von der Auslegung (sonst Nothing).</summary>
        Public Property Stueckelung As StueckelungDaten

        ''' <summary>Der Wechselrichter mit seinen Eingängen (die Stufe WR).</summary>
        Public ReadOnly Property WechselrichterStufe As Galnelio.Auslegung.Stufe.Wechselrichter
            Get
                Return WR
            End Get
        End Property

    End Class

End Namespace

Namespace Galnelio.Auslegung.Stufe

    Partial Public Class Wechselrichter

        ''' <summary>Die Eingänge (MPP-Tracker) des Wechselrichters; ein leeres Feld ohne sie.</summary>
        Public ReadOnly Property ArrMPPTracker As Galnelio.Auslegung.Anschlussklemme.Data()
            Get
                If Eingaenge Is Nothing Then Return New Galnelio.Auslegung.Anschlussklemme.Data() {}
                Return Eingaenge
            End Get
        End Property

        ''' <summary>True, wenn am Eingang p_Index Module verschaltet sind.</summary>
        Public Function isMPPTrackerBelegt(ByVal p_Index As Integer) As Boolean
            Dim eingangKlemme As Galnelio.Auslegung.Anschlussklemme.Data = Eingang(p_Index)
            Return eingangKlemme IsNot Nothing AndAlso eingangKlemme.AnzStrings * eingangKlemme.AnzModuleProString <> 0
        End Function

        Public Function getMPPTracker(ByVal p_Index As Integer) As Galnelio.Auslegung.Anschlussklemme.Data
            Return Eingang(p_Index)
        End Function

    End Class

    Partial Public Class YStecker
        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegungItem.6.vb): die Zahl der
        ' MPP-Tracker, an denen die Y-Stecker liegen; gesetzt von der Auslegung.
        Public Property Anz_MPP_Tracker As Integer
    End Class

End Namespace

Namespace Galnelio.Artikel

    Partial Public Class PvSpeicher
        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserAuslegung.3.vb, UserAuslegungItem.4/.10.vb).

        ''' <summary>Der Wechselrichtertyp, zu dem der Speicher gehört; gesetzt von den Daten.</summary>
        Public Property WechselrichterTyp As String = String.Empty

        ''' <summary>Die Zahl der Speicher der Kombination: ein Speicher, solange die Auslegung nicht mehr setzt.</summary>
        Public Property Anzahl As Integer = 1

        Public Function getAnzahl() As Integer
            Return Anzahl
        End Function
    End Class

    Partial Public Class Freischalter
        ' Die Kennwerte des Freischalters unter den Namen des Tooltips (GUI/Auslegung/UserAuslegungItem.5.vb; seinen Typ setzt Galnelio/Druck/Artikel.Druck.vb).



        Public Function getNennstromInA() As Decimal
            Return ImaxGesamt_A
        End Function

        Public Function getTypischeAnlagenspannungInV() As Decimal
            Return UdcMax_V
        End Function
    End Class

    Partial Public Class Modulverteiler
        ' Die Kennwerte des Verteilers unter den Namen des Tooltips (GUI/Auslegung/UserAuslegungItem.6.vb).

        ''' <summary>Die Modulreihen (Stränge) je Verteiler: seine größte Stranganzahl.</summary>
        Public ReadOnly Property Anzahl_Modulreihen_Pro_MV As Integer
            Get
                Return StranganzahlMax
            End Get
        End Property

        ''' <summary>Die Module je Verteiler: seine größte Modulzahl.</summary>
        Public ReadOnly Property Anzahl_Module_Pro_MV As Double
            Get
                Return maxModule
            End Get
        End Property
    End Class

End Namespace
