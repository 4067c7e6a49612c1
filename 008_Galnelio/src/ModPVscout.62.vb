' Handles the main dialog's events for the AC connection plan. It keeps the number of
' sub-distributions (UV) in step with the dialog and moves inverters off sub-distributions that
' are removed. It recomputes the voltage drop whenever a cable length, cross-section, material or
' inverter assignment changes. All state lives in the shared g_projekt, and each dialog handler
' returns at once when it is Nothing. Handlers first write the new value into the project item and
' then call the matching voltage-drop routine, so the stored percentages follow the edited inputs.
Imports GUI.Extensions
Imports Calnovia.Montagesysteme
Imports Galnelio.ACAnschlussPlan
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper
Imports Galnelio.Typ
Imports GUI.Extensions.ControlHelper
Imports GUI.Extensions.Double
Imports GUI.Extensions.TimeSpan
Imports GUI.Extensions.UID
Imports GUI.Style
Imports Galnelio.Elektrotechnik
Imports Galnelio.Printing
Imports Galnelio.Plan
Imports Galnelio.Verschattung
Imports Galnelio.Wechselrichterauslegung
Imports Galnelio.GUI
Imports Galnelio.Erstellung.Angebot

Partial Module ModPVscout

#Region "Global, Constants, Enums, Structures"

#End Region

#Region "Event-Handlers Forms"

#Region "Main"

#Region "A-C-Anschlussplan"

    ''' <summary>
    ''' Builds, shrinks or grows the sub-distribution list depending on the old and new counts, then
    ''' recomputes every voltage drop and hands the plan to func. For example, going from 3 to 1
    ''' removes IDs 2 and 1 and moves inverters on those IDs to 0. Going from 1 to 3 appends IDs 1
    ''' and 2 and computes a cross-section only for those two.
    ''' </summary>
    Public Sub g_dlgMain_SetMaxAnzahlUV(ByVal sender As Object, ByVal p_AnzahlUV As Integer, ByVal p_Kabelmaterial As Kabelmaterial, ByVal p_Kabelverlegeart As KabelVerlegeart, ByVal func As GUI.ACAnschlussplan.UserACAnschlussplan.schreibeWerte)
        Dim i, Zaehler As Integer
        Dim f_ItemUnterverteilung As ItemUnterverteilung
        Dim k, l, m, n, o, p, q As Integer
        Dim w_ItemUnterverteilung As ItemUnterverteilung

        If g_projekt Is Nothing Then Return

        'prüfen wieviele Items bereits da sind
        Zaehler = g_projekt.getAnzahlUV
        ' The old count must be read before setAnzahlUV stores the new one, because the branches
        ' below compare the two.
        g_projekt.setAnzahlUV(p_AnzahlUV)

        ' No list yet, so every sub-distribution is created from scratch, whatever Zaehler says.
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem Is Nothing Then
            ' Asking for zero with no list does nothing, and func is not called in that case.
            If p_AnzahlUV = 0 Then Return

            g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem = New List(Of ItemUnterverteilung)

            For i = 0 To p_AnzahlUV - 1
                'neue Unterverteilung hinzufügen
                f_ItemUnterverteilung = New ItemUnterverteilung
                g_projekt.addUnterverteilung(f_ItemUnterverteilung)
            Next

            ' After a fresh build, every inverter is put on sub-distribution 0.
            For l = 0 To g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count - 1
                g_projekt.getWechselrichterItemByID(l).Unterverteilung = 0
            Next

            'loop through all UV
            For k = 0 To g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem.Count - 1
                ' Each new sub-distribution starts at the minimal cross-section from the plan for
                ' its index, with 6 passed as the second argument.
                g_projekt.getUnterverteilungByID(k).KabelQuerschnitt_qmm = g_projekt.ACAnschlussplan.getMinimalerQueschnittAC_AbUV_qmm(k, New Decimal(6))

                'kabelmaterial der Unterverteilung zuordnen
                If p_Kabelmaterial IsNot Nothing Then
                    ' Material and laying type are applied only in this first-build branch; items
                    ' added later by the grow branch keep whatever they were created with.
                    g_projekt.getUnterverteilungByID(k).KabelMaterial = p_Kabelmaterial
                End If

                'kabelverlegeart der Unterverteilung zuordnen
                If p_Kabelverlegeart IsNot Nothing Then
                    g_projekt.getUnterverteilungByID(k).KabelVerlegeart = p_Kabelverlegeart
                End If
            Next
        ElseIf Zaehler > p_AnzahlUV Then
            'zuviele Items löschen
            For k = Zaehler - 1 To p_AnzahlUV Step -1
                ' Removal runs from the highest ID downward, so the lower IDs still to be removed
                ' keep their positions.
                g_projekt.removeUnterverteilungByID(k)
            Next

            If p_AnzahlUV > 0 Then
                ' Inverters that pointed at a removed ID are moved to sub-distribution 0, which
                ' still exists because at least one remains.
                For m = Zaehler - 1 To p_AnzahlUV Step -1
                    For o = 0 To g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count - 1
                        If g_projekt.getWechselrichterItemByID(o).Unterverteilung <> m Then Continue For
                        g_projekt.getWechselrichterItemByID(o).Unterverteilung = 0
                    Next
                Next
            Else
                For p = 0 To g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count - 1
                    ' With no sub-distribution left, inverters get -1 instead of 0, since ID 0 no
                    ' longer exists.
                    g_projekt.getWechselrichterItemByID(p).Unterverteilung = -1
                Next

                ' Resetting the list to Nothing sends the next call through the first-build
                ' branch.
                g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem = Nothing
            End If
        ElseIf Zaehler < p_AnzahlUV Then
            'mit diesem Wert Items auffüllen
            For n = Zaehler To p_AnzahlUV - 1
                'neue Unterverteilung hinzufügen
                w_ItemUnterverteilung = New ItemUnterverteilung
                ' New items are appended, so item n lands at ID n, the same index the inverter
                ' check below compares against.
                g_projekt.addUnterverteilung(w_ItemUnterverteilung)

                For q = 0 To g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count - 1
                    ' Any inverter still carrying the new ID from an earlier, larger list is reset
                    ' to 0 rather than silently attached to the fresh item.
                    If g_projekt.getWechselrichterItemByID(q).Unterverteilung <> n Then Continue For
                    g_projekt.getWechselrichterItemByID(q).Unterverteilung = 0
                Next
            Next

            ' Only the appended items get a computed cross-section; existing ones keep their
            ' current value.
            For k = Zaehler To g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem.Count - 1
                g_projekt.getUnterverteilungByID(k).KabelQuerschnitt_qmm = g_projekt.ACAnschlussplan.getMinimalerQueschnittAC_AbUV_qmm(k, New Decimal(6))
            Next
        End If

        ' Skipped when the list was just set to Nothing; otherwise every remaining
        ' sub-distribution is recomputed after the count change.
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
            'loop through all UV
            For k = 0 To g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem.Count - 1
                setSpannungsabfallUV(k)
            Next
        End If

        ' The callback receives the updated plan so the dialog can redraw its values.
        func(g_projekt.ACAnschlussplan)
    End Sub

    ''' <summary>
    ''' Stores the new length of the cable leaving one sub-distribution and recomputes only that
    ''' sub-distribution's voltage drop; an unknown ID is ignored.
    ''' </summary>
    Public Sub g_dlgMain_Kabellaenge_AbUV_Changed(ByVal sender As Object, ByVal p_UnterverteilungID As Integer, ByVal p_Kabellaenge_m As Decimal, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        If g_projekt Is Nothing Then Return
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Return
        If g_projekt.getUnterverteilungByID(p_UnterverteilungID) Is Nothing Then Return
        g_projekt.getUnterverteilungByID(p_UnterverteilungID).KabelLaenge_m = p_Kabellaenge_m
        setSpannungsabfallUV(p_UnterverteilungID)
    End Sub

    ''' <summary>
    ''' Same flow as the length handler, but for the cross-section.
    ''' </summary>
    Public Sub g_dlgMain_Kabelquerschnitt_AbUV_Changed(ByVal sender As Object, ByVal p_UnterverteilungID As Integer, ByVal p_Kabelquerschnitt_qmm As Decimal, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        If g_projekt Is Nothing Then Return
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Return
        If g_projekt.getUnterverteilungByID(p_UnterverteilungID) Is Nothing Then Return

        g_projekt.getUnterverteilungByID(p_UnterverteilungID).KabelQuerschnitt_qmm = p_Kabelquerschnitt_qmm
        setSpannungsabfallUV(p_UnterverteilungID)
    End Sub

    ''' <summary>
    ''' Does not check g_projekt or the ID itself, so callers must make sure both exist, as the
    ''' handlers here do before calling it.
    ''' </summary>
    Public Sub setSpannungsabfallUV(ByVal p_UnterverteilungID As Integer)
        'Spannungsabfall in UV
        ' -1 marks a rated current that is not set: each sub-distribution holds the plan's standard values, as the page gives the first.
        If g_projekt.getUnterverteilungByID(p_UnterverteilungID).UeberstromschutzNennstrom = -1D Then g_projekt.getUnterverteilungByID(p_UnterverteilungID).UeberstromschutzNennstrom = g_projekt.ACAnschlussplan.StandardUeberstromschutzNennstrom
        If g_projekt.getUnterverteilungByID(p_UnterverteilungID).TrennschalterNennstrom = -1D Then g_projekt.getUnterverteilungByID(p_UnterverteilungID).TrennschalterNennstrom = g_projekt.ACAnschlussplan.StandardTrennschalterNennstrom

        'Punkt 9 + 10
        Dim u_leitung As Decimal = Galnelio.Elektrotechnik.Leitungswiderstand.getLeitungswiderstand_Ohm(g_projekt.getUnterverteilungByID(p_UnterverteilungID).KabelLaenge_m, g_projekt.getUnterverteilungByID(p_UnterverteilungID).KabelQuerschnitt_qmm, g_projekt.getUnterverteilungByID(p_UnterverteilungID).KabelMaterial, New Decimal(20))

        'Punkt 11
        g_projekt.getUnterverteilungByID(p_UnterverteilungID).Spannungsabfall_prozent = g_projekt.getStromkreisUVByID(p_UnterverteilungID).getSpannungsabfallInProzent(Decimal.One, u_leitung, New Decimal(230))

    End Sub

    ''' <summary>
    ''' Records which sub-distribution an inverter feeds into. Every sub-distribution is then
    ''' recomputed, not only p_UnterverteilungID.
    ''' </summary>
    Public Sub g_dlgMain_SetWRaufUV(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_UnterverteilungID As Integer, ByVal p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)
        If g_projekt Is Nothing Then Return
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem Is Nothing Then Return
        If g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem Is Nothing Then Return
        If g_projekt.getWechselrichterItemByID(p_WechselrichterID) Is Nothing Then Return

        g_projekt.getWechselrichterItemByID(p_WechselrichterID).Unterverteilung = p_UnterverteilungID

        'Calc Spannungsabfall in Leitung -> UV Kabelwiderstand
        For i As Integer = 0 To g_projekt.ACAnschlussplan.m_arrACAnschlussplanUnterverteilungItem.Count - 1
            setSpannungsabfallUV(i)
        Next

    End Sub

    ''' <summary>
    ''' Main-distribution edits follow the same pattern: store the value on getHauptverteilung, then
    ''' recompute its drop.
    ''' </summary>
    Public Sub g_dlgMain_Kabelquerschnitt_AbHV_Changed(ByVal sender As Object, ByVal p_Kabelquerschnitt_qmm As Decimal)
        If g_projekt Is Nothing Then Return
        g_projekt.getHauptverteilung.KabelQuerschnitt_qmm = p_Kabelquerschnitt_qmm
        SetSpannungsabfallAbHV()
    End Sub

    Public Sub g_dlgMain_Kabellaenge_AbHV_Changed(ByVal sender As Object, ByVal p_Kabellaenge_m As Decimal)
        If g_projekt Is Nothing Then Return
        g_projekt.getHauptverteilung.KabelLaenge_m = p_Kabellaenge_m
        SetSpannungsabfallAbHV()
    End Sub

    ''' <summary>
    ''' Unlike material, length and cross-section, a new laying type is stored without recomputing
    ''' the voltage drop.
    ''' </summary>
    Public Sub g_dlgMain_VerlegeartHV_Changed(ByVal sender As Object, ByVal p_KabelVerlegeart As KabelVerlegeart)
        If g_projekt Is Nothing Then Return
        g_projekt.getHauptverteilung.KabelVerlegeart = p_KabelVerlegeart
    End Sub

    Public Sub g_dlgMain_KabelmaterialHV_Changed(ByVal sender As Object, ByVal p_Kabelmaterial As Kabelmaterial)
        If g_projekt Is Nothing Then Return
        g_projekt.getHauptverteilung.KabelMaterial = p_Kabelmaterial
        SetSpannungsabfallAbHV()
    End Sub

    ''' <summary>
    ''' Meter cable edits are stored on getMessung and recomputed by SetSpannungsabfallAbZaehler.
    ''' </summary>
    Public Sub g_dlgMain_Kabelquerschnitt_AbZaehler_Changed(ByVal sender As Object, ByVal p_Kabelquerschnitt_qmm As Decimal)
        If g_projekt Is Nothing Then Return
        g_projekt.getMessung.KabelQuerschnitt_qmm = p_Kabelquerschnitt_qmm
        SetSpannungsabfallAbZaehler()
    End Sub

    Public Sub g_dlgMain_Kabellaenge_AbZaehler_Changed(ByVal sender As Object, ByVal p_Kabellaenge_m As Decimal)
        If g_projekt Is Nothing Then Return
        g_projekt.getMessung.KabelLaenge_m = p_Kabellaenge_m
        SetSpannungsabfallAbZaehler()
    End Sub

    ''' <summary>
    ''' As with the main distribution, the meter's laying type is stored without a recomputation.
    ''' </summary>
    Public Sub g_dlgMain_VerlegeartZaehler_Changed(ByVal sender As Object, ByVal p_KabelVerlegeart As KabelVerlegeart)
        If g_projekt Is Nothing Then Return
        g_projekt.getMessung.KabelVerlegeart = p_KabelVerlegeart
    End Sub

#End Region

#End Region

#End Region

End Module
