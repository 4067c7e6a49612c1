Namespace Calnovia.Artikel
    Partial Public Class Haken

        ''' <summary>
        ''' Die Schleifenvariable "hakentyp" von istGeeignetFuerSparren/-Pfetten (Haken.4, ohne Dim): seit der
        ''' Basis-Haken eine Eigenschaft Hakentyp hat, bände der Name sonst an sie.
        ''' </summary>
        Private Shadows hakentyp As String

        ''' <summary>
        ''' Written from its caller ModDatenbankCalnovia.3 (export_CalnoviaArtikel, the third column of
        ''' the hook rows): the roof coverings this hook fits, as the text keys of those coverings whose
        ''' fixing is the hook's own getBefestigungsmittel, joined by ",". A covering maps to its fixing
        ''' as the hook choice does (Dachhaken step: BIBERSCHWANZ, BITUMEN, BLECHFALZ and KALZIPDACH to
        ''' the seam clamp, MOENCH_NONNE, SCHIEFER, TEGALIT, TRAPEZBLECH, WELLETERNIT to ETERNIT_WELLBLECH,
        ''' the roof tile to ZIEGEL).
        ''' </summary>
        Public Function verfuegbareEindeckungen() As String
            Dim bm As Calnovia.Typ.Befestigungsmittel = Me.getBefestigungsmittel()
            Dim zuordnung As New List(Of KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)) From {
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, Calnovia.Typ.Befestigungsmittel.ZIEGEL),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ, Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.BITUMEN, Calnovia.Typ.Befestigungsmittel.BITUMEN),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.BLECHFALZ, Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.KALZIPDACH, Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.MOENCH_NONNE, Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.SCHIEFER, Calnovia.Typ.Befestigungsmittel.SCHIEFER),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.TEGALIT, Calnovia.Typ.Befestigungsmittel.TEGALIT),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH, Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH),
                New KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel)(Galnelio.Typ.Dacheindeckung.WELLETERNIT, Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH)}
            Dim eindeckungen As New List(Of String)
            For Each paar As KeyValuePair(Of Galnelio.Typ.Dacheindeckung, Calnovia.Typ.Befestigungsmittel) In zuordnung
                If paar.Value = bm Then eindeckungen.Add(paar.Key.TextKey)
            Next
            Return String.Join(",", eindeckungen)
        End Function

        ''' <summary>
        ''' Aus den Aufrufern geschrieben (UserGestellsystemCalnovia.4, initKlemmen): ein Haken mit der
        ''' KlickTop-Variante (KlickTopVariante, wie ihn getHakenVarianten in die Variantenliste nimmt).
        ''' </summary>
        Public Function istKlickTop() As Boolean
            Return Me.KlickTopVariante = Variante.KlickTop
        End Function

        ''' <summary>
        ''' Aus den Aufrufern geschrieben (UserGestellsystemCalnovia.5, comboDachhaken_SelectedIndexChanged):
        ''' was der Haken für die Schiene erlaubt: die 4-m-Schiene, keine Schiene, oder eine Schiene, die
        ''' nicht gewählt werden kann. Die Haken der Datenbank tragen diese Angaben nicht; ungesetzt gilt False.
        ''' </summary>
        Public Property Mit4MeterSchiene As Boolean
        Public Property OhneSchiene As Boolean
        Public Property SchieneNichtWaehlbar As Boolean

    End Class
End Namespace
