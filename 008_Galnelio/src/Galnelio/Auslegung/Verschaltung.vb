Namespace Galnelio.Auslegung

    ''' <summary>
    ''' Datensatz einer Verschaltung für die Auslegung: ein Wechselrichter mit seinen
    ''' Anschlussklemmen (Stränge und Module je MPP-Tracker) und dem berechneten Ertrag.
    ''' Galnelio.Verschaltung.KonvertToVerschaltung baut ihn aus einer berechneten Verschaltung;
    ''' Kombination.Data, die Ertragsberechnung und die Nachverschaltung lesen ihn.
    ''' </summary>
    Partial Public Class Verschaltung
        Private m_Name As String = String.Empty
        Private m_Id As String = String.Empty

        Public Property Wechselrichter As Global.PVscout.Artikel.Wechselrichter
        Public Property ArrAnschlussklemmen As Galnelio.Auslegung.Anschlussklemme.DataList
        Public Property PVModul As Galnelio.Artikel.PVModul
        Public Property Verkabelung As Galnelio.Auslegung.Verkabelung.Data
        Public Property EnergieErtrag_kWh As Double
        Public Property EnergieErtrag_Gedaempft_kWh As Double
        Public Property ErtragJahr_kWh As Decimal
        Public Property EnergieErtragSpezifisch_kWhProkWp As Double
        Public Property EnergieErtragSpezifisch_Gedaempft_kWhProkWp As Double
        Public Property PerformanceRatio_prozent As Double
        Public Property PerformanceRatio_Gedaempft_prozent As Double
        ''' <summary>True, wenn die Verschaltung über Modulverteiler läuft.</summary>
        Public Property Cabrio As Boolean
        Public Property VerschaltungsLeistungsfaktor_cosPhi As Decimal = 1D

        ' Die Zubehörstufen zwischen Strängen und Wechselrichter, wie KonvertToVerschaltung sie setzt.
        Public Property ModulverteilerStufe1 As Galnelio.Auslegung.Stufe.Modulverteiler
        Public Property ModulverteilerStufe2 As Galnelio.Auslegung.Stufe.Modulverteiler
        Public Property YStecker As Galnelio.Auslegung.Stufe.YStecker
        Public Property AdapterStufe As Galnelio.Auslegung.Stufe.Adapter
        Public Property DCFreischalterStufe As Galnelio.Auslegung.Stufe.Freischalter
        Public Property Reduzierungskasten As Galnelio.Auslegung.Stufe.Reduzierer
        Public Property DCOptimierer As Galnelio.Auslegung.Stufe.DCOptimierer

        ''' <summary>
        ''' Die Anschlussklemmen unter dem Namen, unter dem KonvertToVerschaltung sie setzt.
        ''' </summary>
        Public Property Anschlussklemmenliste As Galnelio.Auslegung.Anschlussklemme.DataList
            Get
                Return ArrAnschlussklemmen
            End Get
            Set(value As Galnelio.Auslegung.Anschlussklemme.DataList)
                ArrAnschlussklemmen = value
            End Set
        End Property

        Public Function getName() As String
            Return m_Name
        End Function

        Public Sub setName(ByVal p_Name As String)
            m_Name = p_Name
        End Sub

        Public Function getId() As String
            Return m_Id
        End Function

        Public Sub setId(ByVal p_Id As String)
            m_Id = p_Id
        End Sub

        Public Function getWechselrichter() As Global.PVscout.Artikel.Wechselrichter
            Return Wechselrichter
        End Function

        Public Sub setWechselrichter(ByVal p_Wechselrichter As Galnelio.Interface.Elektrik.IWechselrichter)
            Wechselrichter = DirectCast(p_Wechselrichter, Global.PVscout.Artikel.Wechselrichter)
        End Sub

        Public Function getAnschlussklemmen() As Galnelio.Auslegung.Anschlussklemme.DataList
            Return ArrAnschlussklemmen
        End Function

        Public Sub setAnschlussklemmen(ByVal p_Anschlussklemmen As Galnelio.Auslegung.Anschlussklemme.DataList)
            ArrAnschlussklemmen = p_Anschlussklemmen
        End Sub

#Region "Je MPP-Tracker"
        ''' <summary>
        ''' Die belegten Anschlussklemmen des MPP-Trackers p_MPPT (leere Liste, wenn keine).
        ''' </summary>
        Private Function getKlemmenAnMPPT(ByVal p_MPPT As Integer) As List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            Dim result As New List(Of Galnelio.Auslegung.Anschlussklemme.Data)
            If ArrAnschlussklemmen Is Nothing OrElse ArrAnschlussklemmen.ArrAnschlussklemmen Is Nothing Then Return result
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In ArrAnschlussklemmen.ArrAnschlussklemmen
                If klemme IsNot Nothing AndAlso klemme.MPPT = p_MPPT Then result.Add(klemme)
            Next
            Return result
        End Function

        ''' <summary>
        ''' Das Modul am MPP-Tracker: das der ersten Klemme, die eines trägt, sonst das der
        ''' Verschaltung; Nothing, wenn am Tracker keine Klemme belegt ist.
        ''' </summary>
        Public Function getPVModulAnMPPT(ByVal p_MPPT As Integer) As Galnelio.Artikel.PVModul
            Dim klemmen As List(Of Galnelio.Auslegung.Anschlussklemme.Data) = getKlemmenAnMPPT(p_MPPT)
            If klemmen.Count = 0 Then Return Nothing
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In klemmen
                If TypeOf klemme.PVModul Is Galnelio.Artikel.PVModul Then Return DirectCast(klemme.PVModul, Galnelio.Artikel.PVModul)
            Next
            Return PVModul
        End Function

        Public Function getNeigungAnMPPT(ByVal p_MPPT As Integer) As Double
            Dim klemmen As List(Of Galnelio.Auslegung.Anschlussklemme.Data) = getKlemmenAnMPPT(p_MPPT)
            If klemmen.Count = 0 Then Return 0
            Return klemmen(0).Neigung
        End Function

        Public Function getAusrichtungAnMPPT(ByVal p_MPPT As Integer) As Double
            Dim klemmen As List(Of Galnelio.Auslegung.Anschlussklemme.Data) = getKlemmenAnMPPT(p_MPPT)
            If klemmen.Count = 0 Then Return 0
            Return klemmen(0).Ausrichtung
        End Function

        ''' <summary>
        ''' Summe der Stränge aller Klemmen des MPP-Trackers.
        ''' </summary>
        Public Function getStringsAmMPPT(ByVal p_MPPT As Integer) As Integer
            Dim summe As Integer = 0
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In getKlemmenAnMPPT(p_MPPT)
                summe += klemme.AnzStrings
            Next
            Return summe
        End Function

        ''' <summary>
        ''' Module je Strang am MPP-Tracker (alle Stränge eines Trackers sind gleich lang): die der
        ''' ersten Klemme mit Strängen, 0 ohne.
        ''' </summary>
        Public Function getModuleProStringAmMPPT(ByVal p_MPPT As Integer) As Integer
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In getKlemmenAnMPPT(p_MPPT)
                If klemme.AnzStrings > 0 Then Return klemme.AnzModuleProString
            Next
            Return 0
        End Function

        Public Function getAnzahlModuleAnMPPT(ByVal p_MPPT As Integer) As Integer
            Dim summe As Integer = 0
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In getKlemmenAnMPPT(p_MPPT)
                summe += klemme.AnzStrings * klemme.AnzModuleProString
            Next
            Return summe
        End Function

        Public Function getAnzahlStraengeAnMPPT(ByVal p_MPPT As Integer) As Integer
            Return getStringsAmMPPT(p_MPPT)
        End Function

        Public Function getAnzahlModuleProStrangAnMPPT(ByVal p_MPPT As Integer) As Integer
            Return getModuleProStringAmMPPT(p_MPPT)
        End Function
#End Region

        ''' <summary>
        ''' PV-Leistung (STC) der Verschaltung: Module je MPP-Tracker mal Pmpp ihres Moduls. Eine
        ''' einzelne Verschaltung hat nichts zu gruppieren; p_gruppiert gleicht die Unterschrift der
        ''' von Kombination.Data an.
        ''' </summary>
        Public Function getGesamtPVLeistung_W(Optional ByVal p_gruppiert As Boolean = False) As Decimal
            Dim summe As Decimal = 0D
            If Wechselrichter Is Nothing Then Return summe
            For mppt As Integer = 0 To Wechselrichter.AnzahlMppTracker - 1
                Dim modul As Galnelio.Artikel.PVModul = getPVModulAnMPPT(mppt)
                If modul IsNot Nothing Then summe += getAnzahlModuleAnMPPT(mppt) * modul.Pmpp_W
            Next
            Return summe
        End Function

        ''' <summary>
        ''' Begrenzung der AC-Leistung in Prozent von PacMax, wenn die Einspeisung auf
        ''' p_Faktor der DC-Leistung begrenzt ist (70-%-Regel: p_Faktor 0,7): 10 kWp an 10000 VA
        ''' geben 70 %. Höchstens 100 %; ohne Faktor (0) keine Begrenzung.
        ''' </summary>
        Public Function getProzentualeBegrenzungDerAcLeistungBezogenAufDcLeistung(ByVal p_Faktor As Double) As Double
            If p_Faktor <= 0 OrElse Wechselrichter Is Nothing OrElse Wechselrichter.PacMax_VA <= 0 Then Return 100.0
            Return Math.Min(100.0, p_Faktor * CDbl(getGesamtPVLeistung_W()) / CDbl(Wechselrichter.PacMax_VA) * 100.0)
        End Function
    End Class

End Namespace
