' Members of the project that its reading of older project files (Projekt.2), its comparison (Projekt.8), its
' bill of materials (Projekt.6/.7) and the location change (ModPVScout.20) call.
Partial Public Class Projekt

    ' Projekt.2: a saved combination list never carries a matched shading (the comment at the call says so).
    Private ReadOnly Property KeineVerschattung As Boolean
        Get
            Return True
        End Get
    End Property

    ' Projekt.2: the combinations of this release (KombinationListe/Kombination) hold no shading member, so there is nothing to match; the list stays as read.
    Private Sub AddMatchedVerschattung(ByVal p_Liste As Galnelio.KombinationListe)
    End Sub

    ' Projekt.2: the roofs whose reading (and so whose design data) is complete, by ID.
    Private m_AuslegungAbgeschlossen As New List(Of Integer)

    Private Sub EndWorkAuslegung(ByVal p_DachID As Integer)
        If Not m_AuslegungAbgeschlossen.Contains(p_DachID) Then m_AuslegungAbgeschlossen.Add(p_DachID)
    End Sub

    ' Projekt.2: after the rack changed, the tables of the modules, of the module fields and of the merged fields are made again from the roof's lists (held).
    Private m_TabelleModule As IEnumerable
    Private m_TabelleModulbelegung As IEnumerable
    Private m_TabelleZusammengefassteModulbelegung As IEnumerable

    Private Sub createTableToModule(ByVal p_Liste As IEnumerable)
        m_TabelleModule = p_Liste
    End Sub

    Private Sub CreateTableModulbelegung(ByVal p_Liste As IEnumerable)
        m_TabelleModulbelegung = p_Liste
    End Sub

    Private Sub CreateTableZusammengefassteModulbelegung(ByVal p_Liste As IEnumerable)
        m_TabelleZusammengefassteModulbelegung = p_Liste
    End Sub

    ' Projekt.6 compares it with the hint text of the terminal post-processing: the article hint the project holds, empty until set.
    Private m_ArtikelHinweis As String = String.Empty

    Private Function getArtikel() As String
        Return m_ArtikelHinweis
    End Function

    ''' <summary>Ob das Dach p_DachID ein Krüppelwalmdach ist (Projekt.7 gibt es an die Stückliste der Kombinationen).</summary>
    Private Function isResungKrueppel(ByVal p_DachID As Integer) As Boolean
        If m_hashDatenDachzeichnung Is Nothing OrElse Not m_hashDatenDachzeichnung.ContainsKey(p_DachID) Then Return False
        Dim l_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = TryCast(m_hashDatenDachzeichnung(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Return l_Dach IsNot Nothing AndAlso l_Dach.Dachart = Galnelio.Typ.Dachart.KRUEPPELWALMDACH
    End Function

    ''' <summary>Die Artikel des Projekts, jeder einmal (aus der Stückliste des ganzen Projekts), wie der ERP-Export (ModPVscout.12) sie dem Auftrag mitgibt.</summary>
    Public Function getArtikelPrototypen() As List(Of Galnelio.Artikel.Artikel)
        Dim l_Artikel As New List(Of Galnelio.Artikel.Artikel)
        Dim l_Stueckliste As Galnelio.Stueckliste.BillOfMaterials = Me.getStuecklisteByID(-1, -1)
        If l_Stueckliste Is Nothing OrElse l_Stueckliste.Items Is Nothing Then Return l_Artikel
        For Each l_Item As Galnelio.Stueckliste.BillOfMaterialsItem In l_Stueckliste.Items
            If l_Item IsNot Nothing AndAlso l_Item.Artikel IsNot Nothing AndAlso Not l_Artikel.Contains(l_Item.Artikel) Then l_Artikel.Add(l_Item.Artikel)
        Next
        Return l_Artikel
    End Function

    ''' <summary>Kennung eines Datenbankartikels, der nicht gesetzt ist (Projekt.7: kein Zählerartikel).</summary>
    Public Const DB_ID_UNBEKANNT As Integer = -1

    ''' <summary>Prüft nach den Artikeln einer Kombination (Projekt.9), ob sie Verschaltungen trägt.</summary>
    Private Function pruefeKombination(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data) As Boolean
        Return p_Kombination IsNot Nothing AndAlso p_Kombination.getVerschaltungen(False) IsNot Nothing AndAlso p_Kombination.getVerschaltungen(False).Count > 0
    End Function

    ''' <summary>Die Anlage der Wirtschaftlichkeitsdaten (ohne Daten keine), wie Projekt.8 sie vergleicht: gleich, wenn es dieselbe Anlage ist.</summary>
    Public Class AnlageVergleich
        Public ReadOnly Property Anlage As Galnelio.Wirtschaftlichkeit.Konverter.Anlage
        Public Sub New(ByVal p_Anlage As Galnelio.Wirtschaftlichkeit.Konverter.Anlage)
            Me.Anlage = p_Anlage
        End Sub
        Public Shared Operator =(ByVal p_A As AnlageVergleich, ByVal p_B As AnlageVergleich) As Boolean
            Dim l_A As Object = If(p_A Is Nothing, Nothing, p_A.Anlage)
            Dim l_B As Object = If(p_B Is Nothing, Nothing, p_B.Anlage)
            Return Object.Equals(l_A, l_B)
        End Operator
        Public Shared Operator <>(ByVal p_A As AnlageVergleich, ByVal p_B As AnlageVergleich) As Boolean
            Return Not (p_A = p_B)
        End Operator
    End Class
    Public ReadOnly Property Anlage As AnlageVergleich
        Get
            If Me.Wirtschaftlichkeitsdaten Is Nothing Then Return New AnlageVergleich(Nothing)
            Return New AnlageVergleich(Me.Wirtschaftlichkeitsdaten.Anlage)
        End Get
    End Property

    ''' <summary>Die planende Firma, wie der Standortwechsel (ModPVScout.20) ihr Länderkürzel liest: das Land der Programmsprache.</summary>
    Public Class FirmaLand
        Public Property Kuerzel As String = String.Empty
    End Class
    Public Class FirmaDaten
        Public Property Land As New FirmaLand
    End Class
    Public ReadOnly Property Firma As FirmaDaten
        Get
            Dim l_Firma As New FirmaDaten
            Try
                l_Firma.Land.Kuerzel = New System.Globalization.RegionInfo(Me.Land.Region).TwoLetterISORegionName
            Catch ex As ArgumentException
                l_Firma.Land.Kuerzel = String.Empty
            End Try
            Return l_Firma
        End Get
    End Property

End Class

Namespace Galnelio.PVGenerator
    ''' <summary>Liest eine Dachzeichnung, wie ältere Projektdateien sie in ihrer Hashtable ablegen (Projekt.2).</summary>
    Public Class Info
        Public Function ReadXml(ByVal p_reader As System.Xml.XmlReader) As Galnelio.Dachzeichnung.Data.Dachzeichnung
            Dim l_Daten As New Global.PVscout.Dachzeichnung.DatenDachzeichnung
            l_Daten.ReadXml(p_reader)
            Return l_Daten
        End Function
    End Class
End Namespace

Namespace Galnelio.Practices
    ''' <summary>Texte nach Nummer (Projekt.7: Überschrift der AC-Plan-Stückliste). Hidden text lookup: returns its argument as text, decodes nothing.</summary>
    Public Class UserPractices
        Public Shared Function getString(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function
    End Class
End Namespace

Namespace Galnelio
    ''' <summary>Die Monitoring-Artikel (Projekt.7: AC- und Zählerartikel des AC-Plans).</summary>
    Public Class parus
        Public Class MonitoringListe
            ''' <summary>Der Eintrag Nummer p_ID des Monitoring-Katalogs; Nothing, wenn es ihn nicht gibt (DB_ID_UNBEKANNT).</summary>
            Public Function ItemGet(ByVal p_ID As Integer) As Global.PVscout.Artikel.Monitoring
                Dim l_Liste As List(Of Global.PVscout.Artikel.Monitoring) = ModPVscout.getMonitoringDatabasePVscout()
                If l_Liste Is Nothing OrElse p_ID < 0 OrElse p_ID >= l_Liste.Count Then Return Nothing
                Return l_Liste(p_ID)
            End Function
        End Class
        Public Shared ReadOnly Property ListeMonitoring As New MonitoringListe
    End Class
End Namespace
