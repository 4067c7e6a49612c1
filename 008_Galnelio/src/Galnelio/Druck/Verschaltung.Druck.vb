Namespace Galnelio

''' <summary>
''' Die Werte der Verschaltung, die die Ausdrucke (Auslegung, DC-Plan) lesen, von ihren Aufrufern
''' her geschrieben: sie lesen die Anschlussklemmen, das Modul und den Wechselrichter, die die
''' Verschaltung hält.
''' </summary>
Partial Public Class Verschaltung

    ''' <summary>Ein Strang am Wechselrichter: der Eingang (Nummer der Anschlussklemme ab 1), an dem er hängt.</summary>
    Public Class PowerString
        Public Property Eingang As Integer
        Public Property AnzahlModule As Integer
    End Class

    ''' <summary>Die Stränge der Verschaltung, einer je Strang jeder Anschlussklemme.</summary>
    Public Class PowerStringListe
        Public Property Items As PowerString() = New PowerString() {}
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Length
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal p_index As Integer) As PowerString
            Get
                Return Items(p_index)
            End Get
        End Property
    End Class

    ''' <summary>Ein Feld des Generators: die Stränge einer Anschlussklemme, je Strang eine Modulreihe.</summary>
    Public Class GeneratorFeld
        Public Property AnzahlReihen As Integer
        Public Property ModuleProReihe As Integer
        ''' <summary>Die parallelen Stränge des Felds (seine Reihen), wie der Ausdruck der Auslegung die Kabelstränge zählt.</summary>
        Public ReadOnly Property AnzahlParallel As Integer
            Get
                Return AnzahlReihen
            End Get
        End Property
    End Class

    ''' <summary>Der PV-Generator der Verschaltung: ein Feld je Anschlussklemme.</summary>
    Public Class GeneratorDaten
        Public Property Felder As GeneratorFeld() = New GeneratorFeld() {}
        Public ReadOnly Property Count As Integer
            Get
                Return Felder.Length
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal p_index As Integer) As GeneratorFeld
            Get
                Return Felder(p_index)
            End Get
        End Property
        ''' <summary>Die Stranggruppen des Generators (aus PrintRangeAuslegung.9 geschrieben): seine Felder, je Anschlussklemme eines.</summary>
        Public ReadOnly Property Straenge As GeneratorFeld()
            Get
                Return Felder
            End Get
        End Property
        ''' <summary>Die Stranggruppe p_index (Nothing außerhalb der Felder).</summary>
        Public Function GibStrang(ByVal p_index As Integer) As GeneratorFeld
            If p_index < 0 OrElse p_index >= Felder.Length Then Return Nothing
            Return Felder(p_index)
        End Function
        ''' <summary>Alle Stränge des Generators: die Reihen aller Felder.</summary>
        Public ReadOnly Property AnzahlStraenge As Integer
            Get
                Dim summe As Integer = 0
                For Each feld As GeneratorFeld In Felder
                    If feld IsNot Nothing Then summe += feld.AnzahlReihen
                Next
                Return summe
            End Get
        End Property
    End Class

    ''' <summary>Der Wechselrichter der Verschaltung und wie oft er verbaut wird.</summary>
    Public Class WechselrichterZuordnungDaten
        Public Property Wechselrichter As Global.PVscout.Artikel.Wechselrichter
        Public Property Anzahl As Integer
    End Class

    ''' <summary>Ein Strang der Verschaltung: wie viele Module in Reihe.</summary>
    Public Class StrangDaten
        Public Property ModulAnzahl As Integer
    End Class

    ''' <summary>
    ''' Die innere Verschaltung eines Eingangs: das Modul der Verschaltung mit seinen Kennwerten
    ''' (Name, Umpp, Impp, Leerlaufspannung und Kurzschlussstrom bei Temperatur und Einstrahlung).
    ''' </summary>
    Public Class InterneVerschaltung
        Private ReadOnly m_Modul As Artikel.PVModul
        Public Sub New(ByVal p_Modul As Artikel.PVModul)
            m_Modul = p_Modul
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return m_Modul.Name
            End Get
        End Property
        Public ReadOnly Property Umpp As Decimal
            Get
                Return m_Modul.Umpp_V
            End Get
        End Property
        Public ReadOnly Property Impp As Decimal
            Get
                Return m_Modul.Impp_A
            End Get
        End Property
        Public Function getLeerlaufspannung(ByVal p_Temperatur As Decimal, ByVal p_Einstrahlung As Decimal) As Decimal
            Return m_Modul.getUoc_V(p_Temperatur, p_Einstrahlung)
        End Function
        Public Function getKurzschlussstrom(ByVal p_Temperatur As Decimal, ByVal p_Einstrahlung As Decimal) As Decimal
            Return m_Modul.getIsc_A(p_Temperatur, p_Einstrahlung)
        End Function
    End Class

    Private Function getKlemmen() As Global.Datentypen.Anschlussklemme()
        If Me.Anschlussklemmen Is Nothing Then Return New Global.Datentypen.Anschlussklemme() {}
        Return Me.Anschlussklemmen.ToArray()
    End Function

    ''' <summary>Das PV-Modul am MPP-Tracker p_mpp: die Verschaltung hält ein Modul für alle Tracker.</summary>
    Public ReadOnly Property PvModule(ByVal p_mpp As Integer) As Galnelio.Interface.Elektrik.IPVModul
        Get
            Return Me.PVModul
        End Get
    End Property

    ''' <summary>Der Generator: die Stränge an den Anschlussklemmen.</summary>
    Public ReadOnly Property Generator As Global.Datentypen.Anschlussklemmenliste
        Get
            Return Me.Anschlussklemmen
        End Get
    End Property

    ''' <summary>Ob der Wechselrichter mehr als einen MPP-Tracker hat.</summary>
    Public ReadOnly Property HatMPP As Boolean
        Get
            Return Me.Wechselrichter IsNot Nothing AndAlso Me.Wechselrichter.AnzahlMPPTracker > 1
        End Get
    End Property

    ''' <summary>Wie oft der Wechselrichter verbaut wird (gesetzt, wo die Verschaltung vervielfacht wird; sonst 1).</summary>
    Public Property Wechselrichteranzahl As Integer = 1

    ''' <summary>Ob die Verschaltung mehrere Wechselrichter hat.</summary>
    Public ReadOnly Property MehrereWechselrichter As Boolean
        Get
            Return Me.Wechselrichteranzahl > 1
        End Get
    End Property

    ''' <summary>Der Wechselrichter mit seiner Anzahl.</summary>
    Public ReadOnly Property WechselrichterZuordnung As WechselrichterZuordnungDaten
        Get
            If Me.Wechselrichter Is Nothing Then Return Nothing
            Return New WechselrichterZuordnungDaten With {.Wechselrichter = Me.Wechselrichter, .Anzahl = Me.Wechselrichteranzahl}
        End Get
    End Property

    ''' <summary>Die Stränge: je Strang einer Anschlussklemme ein Eintrag mit ihrer Nummer (ab 1) als Eingang.</summary>
    Public ReadOnly Property PowerStrings As PowerStringListe
        Get
            Dim liste As New List(Of PowerString)
            Dim klemmen As Global.Datentypen.Anschlussklemme() = getKlemmen()
            For i As Integer = 0 To klemmen.Length - 1
                If klemmen(i) Is Nothing Then Continue For
                For s As Integer = 1 To klemmen(i).AnzahlStrings
                    liste.Add(New PowerString With {.Eingang = i + 1, .AnzahlModule = klemmen(i).AnzahlModuleProString})
                Next
            Next
            Return New PowerStringListe With {.Items = liste.ToArray()}
        End Get
    End Property

    ''' <summary>Der Generator als Felder: je belegter Anschlussklemme ein Feld, je Strang eine Reihe.</summary>
    Public ReadOnly Property PvGenerator As GeneratorDaten
        Get
            Dim felder As New List(Of GeneratorFeld)
            For Each klemme As Global.Datentypen.Anschlussklemme In getKlemmen()
                If klemme Is Nothing OrElse klemme.AnzahlStrings = 0 Then Continue For
                felder.Add(New GeneratorFeld With {.AnzahlReihen = klemme.AnzahlStrings, .ModuleProReihe = klemme.AnzahlModuleProString})
            Next
            Return New GeneratorDaten With {.Felder = felder.ToArray()}
        End Get
    End Property

    ''' <summary>Ein Strang der Verschaltung: der längste (die meisten Module in Reihe).</summary>
    Public ReadOnly Property Strang As StrangDaten
        Get
            Dim anzahl As Integer = 0
            For Each klemme As Global.Datentypen.Anschlussklemme In getKlemmen()
                If klemme IsNot Nothing AndAlso klemme.AnzahlStrings > 0 Then anzahl = Math.Max(anzahl, klemme.AnzahlModuleProString)
            Next
            Return New StrangDaten With {.ModulAnzahl = anzahl}
        End Get
    End Property

    ''' <summary>Die innere Verschaltung am Eingang p_index: das Modul der Verschaltung.</summary>
    Public Function getInterneVerschaltung(ByVal p_index As Integer) As InterneVerschaltung
        If Me.PVModul Is Nothing Then Return Nothing
        Return New InterneVerschaltung(Me.PVModul)
    End Function

    ''' <summary>Die PV-Leistung der Verschaltung in W (calcGesamtPVLeistung_W).</summary>
    Public Function getLeistung(ByVal p_proWechselrichter As Boolean) As Decimal
        Return Me.calcGesamtPVLeistung_W()
    End Function

    ''' <summary>Die Anzahl der Module am Eingang p_index (Anschlussklemme).</summary>
    Public Function getModulAnzahl(ByVal p_index As Integer) As Integer
        Dim klemmen As Global.Datentypen.Anschlussklemme() = getKlemmen()
        If p_index < 0 OrElse p_index >= klemmen.Length OrElse klemmen(p_index) Is Nothing Then Return 0
        Return klemmen(p_index).getAnzahlModule()
    End Function

    ''' <summary>Die Anzahl der Stränge am Eingang p_index (Anschlussklemme).</summary>
    Public Function getStrangAnzahl(ByVal p_index As Integer) As Integer
        Dim klemmen As Global.Datentypen.Anschlussklemme() = getKlemmen()
        If p_index < 0 OrElse p_index >= klemmen.Length OrElse klemmen(p_index) Is Nothing Then Return 0
        Return klemmen(p_index).AnzahlStrings
    End Function

End Class

End Namespace
