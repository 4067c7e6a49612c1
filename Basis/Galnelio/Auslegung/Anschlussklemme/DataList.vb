Namespace Galnelio.Auslegung.Anschlussklemme

    ''' <summary>
    ''' Datensatz der Anschlussklemmen eines Wechselrichters für die Auslegung.
    ''' </summary>
    Partial Public Class DataList
        Public Property ArrAnschlussklemmen As Data()

        ''' <summary>Summe der Module aller Klemmen (Stränge mal Module je Strang).</summary>
        Public Function getAnzahlModule() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing Then summe += klemme.AnzStrings * klemme.AnzModuleProString
            Next
            Return summe
        End Function

        ''' <summary>Summe der Stränge aller Klemmen.</summary>
        Public Function getAnzahlStraenge() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing Then summe += klemme.AnzStrings
            Next
            Return summe
        End Function

        ''' <summary>Die Stränge, die zu den Modulen zu verkabeln sind (eine Strecke je Strang).</summary>
        Public ReadOnly Property Anzahl As Integer
            Get
                Return getAnzahlStraenge()
            End Get
        End Property

        ''' <summary>
        ''' Wie viele der Strecken auf welche Anschlussklemme (ASK) fallen; Nothing, solange keine
        ''' nachträgliche Verteilung gesetzt ist: dann geht Strecke i auf die ASK i.
        ''' </summary>
        Public Property ListStrangVerteilung As List(Of Integer)

        ' Geschrieben nach den Aufrufern (008 GUI/Auslegung/UserManuelleNachverschaltung.2/.4/.9.vb):
        ' die Nachverschaltung setzt die Klemmen einzeln. Ein Modulfeld (eine Klemme, von der die
        ' Ausrichtung und Neigung stammen) darf Nothing sein.

        ''' <summary>Setzt die Klemme p_Index (das Feld wächst dafür) mit Belegung, Tracker, Ausrichtung, Neigung und Modul.</summary>
        Public Sub Add(ByVal p_WechselrichterID As Object, ByVal p_Index As Integer, ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer,
                       ByVal p_MPPT As Integer, ByVal p_Modulfeld As Object, ByVal p_Ausrichtung As Double, ByVal p_Neigung As Double, ByVal p_Modul As Object)
            If p_Index < 0 Then Exit Sub
            Dim klemmen As Data() = If(ArrAnschlussklemmen, New Data() {})
            If p_Index >= klemmen.Length Then ReDim Preserve klemmen(p_Index)
            Dim klemme As New Data
            klemme.AnzModuleProString = p_AnzModuleProString
            klemme.AnzStrings = p_AnzStrings
            klemme.MPPT = p_MPPT
            klemme.Ausrichtung = p_Ausrichtung
            klemme.Neigung = p_Neigung
            klemme.PVModul = p_Modul
            klemmen(p_Index) = klemme
            ArrAnschlussklemmen = klemmen
        End Sub

        ''' <summary>Wie Add: eine Klemme mit Belegung, Tracker, Ausrichtung, Neigung und Modul.</summary>
        Public Sub addKlemme(ByVal p_WechselrichterID As Object, ByVal p_Index As Integer, ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer,
                             ByVal p_MPPT As Integer, ByVal p_Modulfeld As Object, ByVal p_Ausrichtung As Double, ByVal p_Neigung As Double, ByVal p_Modul As Object)
            Add(p_WechselrichterID, p_Index, p_AnzModuleProString, p_AnzStrings, p_MPPT, p_Modulfeld, p_Ausrichtung, p_Neigung, p_Modul)
        End Sub

        ''' <summary>
        ''' Setzt die Klemme p_KlemmenIndex am Tracker p_MPPT; Ausrichtung und Neigung stammen aus
        ''' dem Modulfeld (der alten Klemme), wenn es eine Klemme ist.
        ''' </summary>
        Public Sub addAnschlussklemme(ByVal p_Wechselrichter As Object, ByVal p_MPPT As Integer, ByVal p_AnzModuleProString As Integer, ByVal p_AnzStrings As Integer,
                                      ByVal p_MPPTIndex As Integer, ByVal p_KlemmenIndex As Integer, ByVal p_Modulfeld As Object, ByVal p_Modul As Object, ByVal p_StrangLaenge As Object)
            Dim feld As Data = TryCast(p_Modulfeld, Data)
            Add(p_Wechselrichter, p_KlemmenIndex, p_AnzModuleProString, p_AnzStrings, p_MPPT, p_Modulfeld,
                If(feld Is Nothing, 0.0, feld.Ausrichtung), If(feld Is Nothing, 0.0, feld.Neigung), p_Modul)
        End Sub

        Public Function getListStrangVerteilung() As List(Of Integer)
            Return ListStrangVerteilung
        End Function

        ''' <summary>Die belegten Eingänge (Klemmen mit Strängen) des Generators.</summary>
        Public Function getAnzahlEingaenge() As Integer
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.AnzStrings > 0 Then summe += 1
            Next
            Return summe
        End Function

        ''' <summary>Die Stränge am MPP-Tracker p_MPPT; ohne Tracker (-1) alle Stränge.</summary>
        Public Function getStringanzahl(Optional ByVal p_MPPT As Integer = -1) As Integer
            If p_MPPT < 0 Then Return getAnzahlStraenge()
            Dim summe As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return summe
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.MPPT = p_MPPT Then summe += klemme.AnzStrings
            Next
            Return summe
        End Function

        ''' <summary>Die meisten Module je Strang an einer Klemme (die längsten Stränge des Generators).</summary>
        Public Function getMaxAnzahlModuleProString() As Integer
            Dim maximum As Integer = 0
            If ArrAnschlussklemmen Is Nothing Then Return maximum
            For Each klemme As Data In ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.AnzStrings > 0 Then maximum = Math.Max(maximum, klemme.AnzModuleProString)
            Next
            Return maximum
        End Function
    End Class

End Namespace
