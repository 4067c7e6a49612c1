' Keeps two lookup lists on the roof panel and converts between numbers and labels in both
' directions. One list maps inverter numbers to inverter labels. The other maps pairs of inverter
' number and zero-based strand index to strand labels. Lookups scan linearly and return the first
' match, or -1 or a default label when nothing matches. Renames rebuild the matching entry and
' append it to the end of its list, and istNeueNummerSchonVorhanden tests whether a proposed label
' is already taken; the remaining handlers forward context-menu clicks to cable-drawing members.
Imports Galnelio.Sprache
Imports Galnelio.Helper
Imports Galnelio.Verschattung
Imports Galnelio.Interface
Imports Galnelio.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

    ''' <summary>
    ''' Returns the number of the first inverter entry whose label equals p_WRBez.
    ''' </summary>
    Public Function getNummerWechselrichterAusListe(ByVal p_WRBez As String) As Integer
        If Not m_listeStrangverschaltungWechelrichterBezeichnungen Is Nothing AndAlso m_listeStrangverschaltungWechelrichterBezeichnungen.Count > 0 Then
            For Each eintrag As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungWechelrichterBezeichnungen
                If eintrag.WechselrichterBez = p_WRBez Then
                    Return eintrag.WechselrichterNr
                End If
            Next
        End If
        ' -1 means no match, and is also returned when the list is Nothing or empty.
        Return -1
    End Function

    ''' <summary>
    ''' Nothing is added when istBezeichnungSchonInListe reports bez as already present, so this
    ''' call does not act as a rename; StrangNummerAendern does that.
    ''' </summary>
    Public Sub setBezeichnungStrangInListe(ByVal p_WRNummer As Integer, ByVal p_StrangNr As Integer, ByVal p_StrangBez As String)
        ' Creating the list lazily lets the first call succeed on a fresh instance.
        If m_listeStrangverschaltungStrangBezeichnungen Is Nothing Then
            m_listeStrangverschaltungStrangBezeichnungen = New List(Of BezeichnungWechselrichterUndStrang)
        End If
        Dim bez As BezeichnungWechselrichterUndStrang = New BezeichnungWechselrichterUndStrang
        bez.WechselrichterNr = p_WRNummer
        bez.StrangNr = p_StrangNr
        bez.StrangBez = p_StrangBez
        If istBezeichnungSchonInListe(m_listeStrangverschaltungStrangBezeichnungen, bez) = False Then
            m_listeStrangverschaltungStrangBezeichnungen.Add(bez)
        End If
    End Sub

    Public Sub setBezeichnungStrangInListe(ByVal p_WRNummer As Integer, ByVal p_StrangNr As Integer)
        ' The default label is one above the zero-based index, so strand 0 is stored as "1".
        setBezeichnungStrangInListe(p_WRNummer, p_StrangNr, (p_StrangNr + 1).ToString)
    End Sub

    Public Function getBezeichnungStrangAusListe(ByVal p_WRNummer As Integer, ByVal p_StrangNr As Integer) As String
        If Not m_listeStrangverschaltungStrangBezeichnungen Is Nothing AndAlso m_listeStrangverschaltungStrangBezeichnungen.Count > 0 Then
            For Each eintrag As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungStrangBezeichnungen
                ' Both fields must match because the same strand index occurs under every
                ' inverter.
                If eintrag.StrangNr = p_StrangNr AndAlso eintrag.WechselrichterNr = p_WRNummer Then
                    Return eintrag.StrangBez
                End If
            Next
        End If
        ' With no stored entry the fallback matches the default label, one above the index, so
        ' strand 2 gives "3".
        Return (p_StrangNr + 1).ToString
    End Function

    ''' <summary>
    ''' Reverse of getBezeichnungStrangAusListe: label plus inverter number give back the strand
    ''' index.
    ''' </summary>
    Public Function getNummerStrangAusListe(ByVal p_WRNummer As Integer, ByVal p_StrangBez As String) As Integer
        If Not m_listeStrangverschaltungStrangBezeichnungen Is Nothing AndAlso m_listeStrangverschaltungStrangBezeichnungen.Count > 0 Then
            For Each eintrag As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungStrangBezeichnungen
                If eintrag.StrangBez = p_StrangBez AndAlso eintrag.WechselrichterNr = p_WRNummer Then
                    Return eintrag.StrangNr
                End If
            Next
        End If
        Return -1
    End Function


    ''' <summary>
    ''' The number arrives as text and is converted with CInt, so text that is not numeric raises an
    ''' InvalidCastException inside the loop.
    ''' </summary>
    Public Sub WechselrichterNummerAendern(ByVal p_WRNr As String, ByVal p_neueWRBez As String)
        Dim eintragLoeschen As BezeichnungWechselrichterUndStrang, gefunden As Boolean
        Dim neuerEintrag As BezeichnungWechselrichterUndStrang
        eintragLoeschen = Nothing
        gefunden = False
        For Each eintrag As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungWechelrichterBezeichnungen
            If eintrag.WechselrichterNr = CInt(p_WRNr) Then
                eintragLoeschen = eintrag
                gefunden = True
                Exit For
            End If
        Next
        ' With no entry for that number the list stays unchanged.
        If gefunden = False Then
            Return
        End If
        ' Inverter entries carry -1 and an empty string in their strand fields.
        neuerEintrag = New BezeichnungWechselrichterUndStrang(eintragLoeschen.WechselrichterNr, p_neueWRBez, -1, String.Empty)
        ' Removing after the loop avoids changing the list during For Each. The replacement goes
        ' to the end, so list order changes with every rename.
        m_listeStrangverschaltungWechelrichterBezeichnungen.Remove(eintragLoeschen)
        m_listeStrangverschaltungWechelrichterBezeichnungen.Add(neuerEintrag)
    End Sub

    Public Sub StrangNummerAendern(ByVal p_WechselrichterNummer As Integer, ByVal p_StrangNr As Integer, ByVal p_neueStrangBez As String)
        Dim eintragLoeschen As BezeichnungWechselrichterUndStrang, gefunden As Boolean
        Dim neuerEintrag As BezeichnungWechselrichterUndStrang
        eintragLoeschen = Nothing
        gefunden = False
        For Each eintrag As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungStrangBezeichnungen
            If eintrag.WechselrichterNr = p_WechselrichterNummer AndAlso eintrag.StrangNr = p_StrangNr Then
                eintragLoeschen = eintrag
                gefunden = True
                Exit For
            End If
        Next
        If gefunden = False Then
            Return
        End If
        ' Strand entries carry an empty inverter label and keep their number and index.
        neuerEintrag = New BezeichnungWechselrichterUndStrang(eintragLoeschen.WechselrichterNr, String.Empty, eintragLoeschen.StrangNr, p_neueStrangBez)
        m_listeStrangverschaltungStrangBezeichnungen.Remove(eintragLoeschen)
        m_listeStrangverschaltungStrangBezeichnungen.Add(neuerEintrag)
    End Sub

    ''' <summary>
    ''' A numeric or empty first argument means an inverter is being renamed, so inverter labels are
    ''' searched. Otherwise the argument is an inverter label, and only that inverter's strand
    ''' labels are searched. For example, ("WR-A", "2") looks up WR-A's number and is True if one of
    ''' its strands is already labelled "2".
    ''' </summary>
    Public Function istNeueNummerSchonVorhanden(ByVal p_WechselrichterBez As String, ByVal p_neueBez As String) As Boolean
        If IsNumeric(p_WechselrichterBez) OrElse p_WechselrichterBez = "" Then
            For Each eintrag As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungWechelrichterBezeichnungen
                If eintrag.WechselrichterBez = p_neueBez Then
                    Return True
                End If
            Next
        Else
            For Each eintrag As BezeichnungWechselrichterUndStrang In m_listeStrangverschaltungStrangBezeichnungen
                ' The inverter number is looked up again for each entry. For an unknown label it
                ' is -1, so only entries stored under -1 can match.
                If eintrag.WechselrichterNr = getNummerWechselrichterAusListe(p_WechselrichterBez) AndAlso eintrag.StrangBez = p_neueBez Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Sorts the cables by the LINKS direction; the next handler does the same with OBEN.
    ''' </summary>
    Private Sub KabelSortierungItemLeftItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        sortiereHorVertKabel(Richtung.LINKS)
    End Sub

    Private Sub KabelSortierungItemTopItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        sortiereHorVertKabel(Richtung.OBEN)
    End Sub


    ''' <summary>
    ''' Deletes the cables of the strand that the currently selected PV module belongs to.
    ''' </summary>
    Private Sub KabelEinesStrangsLoeschenItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        alleKabelEinesStrangsLoeschen(getSelectedPVModule(), True)
    End Sub


    ''' <summary>
    ''' Aborts the active module's cable and draws it again on this panel.
    ''' </summary>
    Private Sub KabelWegpunktItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        kabelDesAktivenModulsAbbrechenUndNeuZeichnen(Me)
    End Sub

    Private Sub ManuellesKabelAbbrechenItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ManuellesKabelAbbrechen()
    End Sub

    Private Sub ManuellesKabelAbschliessenItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ManuellesKabelAbschliessen()
    End Sub

End Class
