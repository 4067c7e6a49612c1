' Werte des Projekts, die die Ausdrucke (AC-Plan, Zusammenfassung, Präsentation) lesen, von ihren
' Aufrufern her geschrieben. Was keine Quelle im Projekt hat, ist ein gehaltener Wert, leer, bis die
' Berechnung, die ihn liefert, ihn setzt.
Partial Public Class Projekt

    ''' <summary>Die Preissummen der Dächer, die der AC-Plan druckt.</summary>
    Public Class DachdatensetDaten
        Private ReadOnly m_Projekt As Projekt
        Public Sub New(ByVal p_Projekt As Projekt)
            m_Projekt = p_Projekt
        End Sub
        ''' <summary>Ob die Preise berechnet sind; bis dahin druckt der Plan keinen Preis.</summary>
        Public Property Preise_berechnet As Boolean
        Public Property Summe_WR_Ankaufspreis As Decimal
        Public Property Summe_WR_Preis As Decimal
        Public Property Summe_Netto As Decimal
        Public Property Summe_Brutto As Decimal
        ''' <summary>Die Anzahl der Dachflächen: die Dächer des Projekts.</summary>
        Public ReadOnly Property Anzahl_Dachflaechen As Integer
            Get
                If m_Projekt.getDaecher() Is Nothing Then Return 0
                Return m_Projekt.getDaecher().Count
            End Get
        End Property
    End Class

    Private m_Dachdatenset As DachdatensetDaten

    Public ReadOnly Property Dachdatenset As DachdatensetDaten
        Get
            If m_Dachdatenset Is Nothing Then m_Dachdatenset = New DachdatensetDaten(Me)
            Return m_Dachdatenset
        End Get
    End Property

    ''' <summary>Eine Menge (kWh) des Ertrags.</summary>
    Public Class ErtragsMenge
        Public Property Menge As Decimal
    End Class

    ''' <summary>Die Ertragsdaten, die der AC-Plan druckt: der Eigenverbrauch.</summary>
    Public Class ErtragsdatenDaten
        Public Property Eigenverbrauch As New ErtragsMenge
    End Class

    Public Property Ertragsdaten As New ErtragsdatenDaten

    ''' <summary>Die Wechselrichter des AC-Plans in Gruppen: die zweiphasigen Gruppen (ihre Nummern) und die Anzahl je Gruppe.</summary>
    Public Class WechselrichterGruppen
        Private ReadOnly m_Projekt As Projekt
        Public Sub New(ByVal p_Projekt As Projekt)
            m_Projekt = p_Projekt
        End Sub
        Public Property AnzZweiphasigeWRGruppen As Integer() = New Integer() {}
        ''' <summary>Die Anzahl der Wechselrichter der Gruppe p_Gruppe; -1: aller Wechselrichter des AC-Plans.</summary>
        Public Function getAnzahlWechselrichter(ByVal p_Gruppe As Integer) As Integer
            If p_Gruppe <> -1 OrElse m_Projekt.Wechselrichterliste Is Nothing Then Return 0
            Return m_Projekt.Wechselrichterliste.Count
        End Function
    End Class

    Private m_WechselrichterGruppenListe As WechselrichterGruppen

    Public ReadOnly Property WechselrichterGruppenListe As WechselrichterGruppen
        Get
            If m_WechselrichterGruppenListe Is Nothing Then m_WechselrichterGruppenListe = New WechselrichterGruppen(Me)
            Return m_WechselrichterGruppenListe
        End Get
    End Property

    ''' <summary>Der Horizont mit seinem Ertrag (Ertrag.Jahreswert); Nothing, bis eine Horizontberechnung ihn setzt.</summary>
    Public Property horizont As Object

    ''' <summary>Die Ertragsvorgabe (getWerte().getSpezifischerErtrag()); Nothing, bis eine Vorgabe gesetzt ist.</summary>
    Public Property Ertragsvorgabe As Object

    Public Function getErtragsvorgabe() As Object
        Return Ertragsvorgabe
    End Function

    ''' <summary>Der Korrekturfaktor des Jahresertrags: 1 (keine Korrektur), bis er gesetzt wird.</summary>
    Public Property Korrekturwert As Decimal = 1D

    Public Function getKorrekturwert() As Decimal
        Return Korrekturwert
    End Function

    ''' <summary>Die Anlagendaten, deren Typ die Warnhinweise der Auslastung lesen.</summary>
    Public Class AnlagendatenDaten
        Public Property Typ As String = String.Empty
        Public Function getTyp() As String
            Return Typ
        End Function
    End Class

    Private m_Anlagendaten As New AnlagendatenDaten

    Public Function getAnlagendaten() As AnlagendatenDaten
        Return m_Anlagendaten
    End Function

    ''' <summary>Ob das Projekt als Ausnahme von der Auslastungswarnung gilt (gehalten, False).</summary>
    Public Property Ausnahme As Boolean

    Public Function isAusnahme() As Boolean
        Return Ausnahme
    End Function

    ''' <summary>Die Ballaststeine (je Stein GetGewicht); Nothing, bis eine Ballastberechnung sie setzt.</summary>
    Public Property Ballaststeine As IList

    ''' <summary>
    ''' Erzeugt die Seiten der Präsentation: der Ausdruck des Projekts (Vorschau, als Bild/PDF,
    ''' PDF von Hand, nur die Stückliste), wie StartDruck ihn über Ausdruck startet.
    ''' </summary>
    Public Sub praesentationSeitenErzeugen(ByVal p_Preview As Boolean, ByVal p_PrintToImgeToPDF As Boolean, ByVal p_PrintToImgeToPDF_Manuell As Boolean, ByVal p_NurStuecklisteDrucken As Boolean)
        ModuleDruck.Ausdruck(Me, p_Preview, p_PrintToImgeToPDF, p_PrintToImgeToPDF_Manuell, p_NurStuecklisteDrucken)
    End Sub

End Class
