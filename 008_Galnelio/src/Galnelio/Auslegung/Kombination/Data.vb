Namespace Galnelio.Auslegung.Kombination

    ''' <summary>
    ''' Eine von der Auslegung gefundene Kombination: die Verschaltungen (je ein Wechselrichter mit
    ''' seinen Strängen), wie oft jede verbaut wird, und der gewählte PV-Speicher.
    ''' </summary>
    ''' <remarks>
    ''' m_listVerschaltungenWieOft läuft parallel zur Liste der Verschaltungen: Eintrag i sagt, wie oft
    ''' Verschaltung i verbaut wird. Nach dem Gruppieren trägt die erste gleiche Verschaltung die
    ''' Anzahl der Gruppe, die übrigen 0. Mit p_gruppiert = True zählt jede Verschaltung so oft wie
    ''' ihr Eintrag sagt (0 = nicht), mit False jede Verschaltung der Liste einmal.
    ''' </remarks>
    Public Class Data
        Implements ICloneable

        Private m_listVerschaltungen As List(Of Verschaltung)
        Public m_listVerschaltungenWieOft As List(Of Integer)
        Public m_Speicher As Galnelio.Artikel.PvSpeicher

        Public Property Wechselrichterpaket As Global.PVscout.Artikel.Wechselrichterpaket
        Public Property Eigenverbrauchsanteil As Double

        Public Sub New()
            m_listVerschaltungen = New List(Of Verschaltung)
            m_listVerschaltungenWieOft = New List(Of Integer)
        End Sub

#Region "Speicher"
        Public Property PVSpeicher As Galnelio.Artikel.PvSpeicher
            Get
                Return m_Speicher
            End Get
            Set(value As Galnelio.Artikel.PvSpeicher)
                m_Speicher = value
            End Set
        End Property

        Public ReadOnly Property Speicher As Galnelio.Artikel.PvSpeicher
            Get
                Return m_Speicher
            End Get
        End Property

        Public Function getSpeicher() As Galnelio.Artikel.PvSpeicher
            Return m_Speicher
        End Function

        Public Function hatPvSpeicher() As Boolean
            Return m_Speicher IsNot Nothing
        End Function

        ' The storage and its shares under the names the design views read them by.
        Public ReadOnly Property Akku As Galnelio.Artikel.PvSpeicher
            Get
                Return m_Speicher
            End Get
        End Property

        Public ReadOnly Property AkkuAuslegung As Galnelio.Artikel.PvSpeicher
            Get
                Return m_Speicher
            End Get
        End Property

        Public ReadOnly Property HasPvSpeicher As Boolean
            Get
                Return hatPvSpeicher()
            End Get
        End Property

        Public Function hatSpeicher() As Boolean
            Return hatPvSpeicher()
        End Function

        Public Property Eigenverbrauchsquote As Double
            Get
                Return Eigenverbrauchsanteil
            End Get
            Set(value As Double)
                Eigenverbrauchsanteil = value
            End Set
        End Property

        ''' <summary>
        ''' Anteil des Verbrauchs, den die Anlage mit Speicher selbst deckt (0 bis 1).
        ''' </summary>
        Public Property Autarkiequote As Double

        Public Function getEigenverbrauchsanteil() As Double
            Return Eigenverbrauchsanteil
        End Function
#End Region

#Region "Verschaltungen"
        Public Sub addVerschaltung(ByVal p_Verschaltung As Verschaltung, ByVal p_WieOft As Integer)
            m_listVerschaltungen.Add(p_Verschaltung)
            m_listVerschaltungenWieOft.Add(p_WieOft)
        End Sub

        ''' <param name="p_gruppiert">True: nur die Verschaltungen, die verbaut werden (Anzahl größer 0);
        ''' False: alle, in der Reihenfolge von m_listVerschaltungenWieOft.</param>
        Public Function getVerschaltungen(ByVal p_gruppiert As Boolean) As List(Of Verschaltung)
            If Not p_gruppiert Then Return m_listVerschaltungen

            Dim liste As New List(Of Verschaltung)
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If getWieOft(i) > 0 Then liste.Add(m_listVerschaltungen(i))
            Next
            Return liste
        End Function

        Private Function getWieOft(ByVal p_Index As Integer) As Integer
            If p_Index < m_listVerschaltungenWieOft.Count Then Return m_listVerschaltungenWieOft(p_Index)
            Return 1
        End Function

        ''' <summary>Wie oft Verschaltung i in der Summe zählt.</summary>
        Private Function getGewicht(ByVal p_Index As Integer, ByVal p_gruppiert As Boolean) As Integer
            If p_gruppiert Then Return getWieOft(p_Index)
            Return 1
        End Function

        ''' <summary>
        ''' True, wenn eine gezählte Verschaltung einer späteren gleicht (wie in Galnelio.Kombination):
        ''' nach dem Gruppieren bleibt es True, solange gleiche Einträge in der Liste stehen.
        ''' </summary>
        Public Function istGruppierbar() As Boolean
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungenWieOft(i) = 0 Then Continue For
                For j As Integer = i + 1 To m_listVerschaltungen.Count - 1
                    If gleicheVerschaltung(m_listVerschaltungen(i), m_listVerschaltungen(j)) Then Return True
                Next
            Next
            Return False
        End Function

        Public Function isgruppiert() As Boolean
            Return m_listVerschaltungenWieOft.Contains(0)
        End Function

        ''' <summary>
        ''' Fasst gleiche Verschaltungen zusammen: die erste trägt die Anzahl der Gruppe, die übrigen 0.
        ''' Beispiel A, B, A, A ergibt 3, 1, 0, 0.
        ''' </summary>
        Public Sub gruppieren()
            m_listVerschaltungenWieOft = New List(Of Integer)
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                m_listVerschaltungenWieOft.Add(1)
            Next
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungenWieOft(i) = 0 Then Continue For
                For j As Integer = i + 1 To m_listVerschaltungen.Count - 1
                    If m_listVerschaltungenWieOft(j) <> 0 AndAlso gleicheVerschaltung(m_listVerschaltungen(i), m_listVerschaltungen(j)) Then
                        m_listVerschaltungenWieOft(i) += 1
                        m_listVerschaltungenWieOft(j) = 0
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Bringt die Anzahlen auf den Stand der Verschaltungsliste (nach einer Änderung der
        ''' Verschaltungen): gleiche Verschaltungen werden neu zusammengefasst.
        ''' </summary>
        Public Sub aktualisiereVerschaltungenWieOft()
            gruppieren()
        End Sub
#End Region

#Region "Summen"
        Private Shared Function getAnzahlModule(ByVal p_Verschaltung As Verschaltung) As Integer
            Dim summe As Integer = 0
            If p_Verschaltung Is Nothing OrElse p_Verschaltung.ArrAnschlussklemmen Is Nothing OrElse p_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return 0
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In p_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen
                If klemme Is Nothing Then Continue For
                summe += klemme.AnzStrings * klemme.AnzModuleProString
            Next
            Return summe
        End Function

        Private Shared Function getPVLeistung_W(ByVal p_Verschaltung As Verschaltung) As Double
            Dim summe As Double = 0
            If p_Verschaltung Is Nothing OrElse p_Verschaltung.ArrAnschlussklemmen Is Nothing OrElse p_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return 0
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In p_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen
                If klemme Is Nothing OrElse klemme.PVModul Is Nothing Then Continue For
                summe += klemme.AnzStrings * klemme.AnzModuleProString * CDbl(klemme.PVModul.Pmpp_W)
            Next
            Return summe
        End Function

        Public Function getAnzahlPVModule(ByVal p_gruppiert As Boolean) As Integer
            Dim summe As Integer = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                summe += getGewicht(i, p_gruppiert) * getAnzahlModule(m_listVerschaltungen(i))
            Next
            Return summe
        End Function

        ''' <summary>Summe der Modulleistungen (STC) aller Verschaltungen in W.</summary>
        Public Function getGesamtPVLeistung_W(ByVal p_gruppiert As Boolean) As Double
            Dim summe As Double = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                summe += getGewicht(i, p_gruppiert) * getPVLeistung_W(m_listVerschaltungen(i))
            Next
            Return summe
        End Function

        Public Function getLeistung(ByVal p_gruppiert As Boolean) As Double
            Return getGesamtPVLeistung_W(p_gruppiert)
        End Function

        ''' <summary>
        ''' Verhältnis der PV-Leistung (STC) aller Verschaltungen zur DC-Nennleistung ihrer Wechselrichter
        ''' in Prozent (0 ohne Wechselrichter). Die Schalter und der Wert der Aufrufer (Speichernutzung,
        ''' Eigenverbrauch, Lastprofil) ändern das Verhältnis der Leistungen nicht.
        ''' </summary>
        Public Function getLeistungsverhaeltnis_prozent(ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean, Optional ByVal p_Wert As Double = 0) As Double
            Dim pdc As Double = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungen(i) Is Nothing OrElse m_listVerschaltungen(i).Wechselrichter Is Nothing Then Continue For
                pdc += getWieOft(i) * CDbl(m_listVerschaltungen(i).Wechselrichter.PdcNenn_W)
            Next
            If pdc <= 0 Then Return 0
            Return getGesamtPVLeistung_W(True) / pdc * 100.0
        End Function

        ''' <summary>Summe der maximalen AC-Leistungen der Wechselrichter in W.</summary>
        Public Function getGesamtACMaxLeistung_W(ByVal p_gruppiert As Boolean) As Double
            Dim summe As Double = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungen(i) Is Nothing OrElse m_listVerschaltungen(i).Wechselrichter Is Nothing Then Continue For
                summe += getGewicht(i, p_gruppiert) * CDbl(m_listVerschaltungen(i).Wechselrichter.PacMax_VA)
            Next
            Return summe
        End Function

        ''' <summary>Summe der Jahreserträge der Verschaltungen in kWh.</summary>
        Public Function getGesamtErtrag_kWh(ByVal p_gruppiert As Boolean) As Double
            Dim summe As Double = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungen(i) Is Nothing Then Continue For
                summe += getGewicht(i, p_gruppiert) * m_listVerschaltungen(i).EnergieErtrag_kWh
            Next
            Return summe
        End Function

        ''' <summary>Anzahl der verbauten Wechselrichter.</summary>
        Public Function getAnzahlWechselrichter() As Integer
            Dim summe As Integer = 0
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If m_listVerschaltungen(i) Is Nothing OrElse m_listVerschaltungen(i).Wechselrichter Is Nothing Then Continue For
                summe += getWieOft(i)
            Next
            Return summe
        End Function

        Public ReadOnly Property AnzahlWechselrichter As Integer
            Get
                Return getAnzahlWechselrichter()
            End Get
        End Property

        ''' <summary>
        ''' Die Phasenschieflast in VA: die Nennleistung ein- und zweiphasiger Wechselrichter kommt je
        ''' Phase, die der Wechselrichter belegt, auf die am wenigsten belastete Phase; dreiphasige
        ''' belasten alle Phasen gleich. Die Schieflast ist die Differenz zwischen stärkster und
        ''' schwächster Phase.
        ''' </summary>
        Public Function getPhasenschieflast(ByVal p_gruppiert As Boolean) As Double
            Dim phasen As Double() = {0, 0, 0}
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                Dim wr As Global.PVscout.Artikel.Wechselrichter = If(m_listVerschaltungen(i) Is Nothing, Nothing, m_listVerschaltungen(i).Wechselrichter)
                If wr Is Nothing OrElse wr.AnzahlEinspeisephasen >= 3 OrElse wr.AnzahlEinspeisephasen < 1 Then Continue For
                For n As Integer = 1 To getGewicht(i, p_gruppiert)
                    For p As Integer = 1 To wr.AnzahlEinspeisephasen
                        Dim kleinste As Integer = 0
                        For k As Integer = 1 To 2
                            If phasen(k) < phasen(kleinste) Then kleinste = k
                        Next
                        phasen(kleinste) += CDbl(wr.PacNenn_VA) / wr.AnzahlEinspeisephasen
                    Next
                Next
            Next
            Return phasen.Max() - phasen.Min()
        End Function

        ''' <summary>Eingehalten, wenn die Phasenschieflast (jede Verschaltung so oft, wie sie verbaut wird) die Grenze nicht übersteigt.</summary>
        Public Function PhasenschieflastEingehalten(ByVal p_GrenzeSchieflast_W As Double) As Boolean
            Return getPhasenschieflast(True) <= p_GrenzeSchieflast_W
        End Function
#End Region

#Region "Kopie und Vergleich"
        ''' <summary>Kopie mit eigenen Listen; die Verschaltungen selbst werden geteilt.</summary>
        Public Function Copy() As Data
            Dim kopie As Data = CType(Me.MemberwiseClone(), Data)
            kopie.m_listVerschaltungen = New List(Of Verschaltung)(m_listVerschaltungen)
            kopie.m_listVerschaltungenWieOft = New List(Of Integer)(m_listVerschaltungenWieOft)
            Return kopie
        End Function

        Public Function getKopie() As Data
            Return Copy()
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Return Copy()
        End Function

        Private Shared Function gleicheVerschaltung(ByVal a As Verschaltung, ByVal b As Verschaltung) As Boolean
            If a Is b Then Return True
            If a Is Nothing OrElse b Is Nothing Then Return False
            If Not gleicherArtikel(a.Wechselrichter, b.Wechselrichter) Then Return False

            Dim ka As Galnelio.Auslegung.Anschlussklemme.Data() = If(a.ArrAnschlussklemmen Is Nothing, Nothing, a.ArrAnschlussklemmen.ArrAnschlussklemmen)
            Dim kb As Galnelio.Auslegung.Anschlussklemme.Data() = If(b.ArrAnschlussklemmen Is Nothing, Nothing, b.ArrAnschlussklemmen.ArrAnschlussklemmen)
            If ka Is Nothing OrElse kb Is Nothing Then Return ka Is kb
            If ka.Length <> kb.Length Then Return False
            For i As Integer = 0 To ka.Length - 1
                If ka(i) Is Nothing OrElse kb(i) Is Nothing Then
                    If ka(i) IsNot kb(i) Then Return False
                    Continue For
                End If
                If ka(i).MPPT <> kb(i).MPPT OrElse ka(i).AnzStrings <> kb(i).AnzStrings OrElse ka(i).AnzModuleProString <> kb(i).AnzModuleProString Then Return False
                If Not Object.Equals(ka(i).PVModul, kb(i).PVModul) Then Return False
            Next
            Return True
        End Function

        Private Shared Function gleicherArtikel(ByVal a As Galnelio.Artikel.Artikel, ByVal b As Galnelio.Artikel.Artikel) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return a.Artikelnummer = b.Artikelnummer
        End Function

        ''' <summary>
        ''' Zwei Kombinationen sind gleich, wenn sie dieselben Verschaltungen (Wechselrichter und
        ''' Strangbelegung je Anschlussklemme) gleich oft verbauen und denselben Speicher haben.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim andere As Data = TryCast(obj, Data)
            If andere Is Nothing Then Return False
            If andere Is Me Then Return True
            If Not gleicherArtikel(m_Speicher, andere.m_Speicher) Then Return False
            If m_listVerschaltungen.Count <> andere.m_listVerschaltungen.Count Then Return False
            For i As Integer = 0 To m_listVerschaltungen.Count - 1
                If getWieOft(i) <> andere.getWieOft(i) Then Return False
                If Not gleicheVerschaltung(m_listVerschaltungen(i), andere.m_listVerschaltungen(i)) Then Return False
            Next
            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return m_listVerschaltungen.Count
        End Function
#End Region

    End Class

End Namespace
