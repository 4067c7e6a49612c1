' Evaluates a combination of wirings (Verschaltungen) on the AC side and on the cable side, and
' groups identical wirings. The phase imbalance calculation spreads each inverter's power over
' three phases and checks the spread against a limit. Grouping state lives in two arrays that run
' parallel to m_arrVerschaltungen: m_arrVerschaltungenWieOft holds how many identical wirings a
' leader stands for, with 0 for merged members, and m_arrVerschaltungenWelcheGruppe holds the
' leader's index. gruppieren and ungruppieren write these arrays, and isgruppiert and
' istGruppierbar read them. The cable length sums multiply each wiring's metered cable by its
' count.
Imports System.Xml.Serialization
Imports System.Runtime.CompilerServices
Imports Galnelio.Typ
Imports Galnelio.Forms
Imports Galnelio.Serialisation.clsSerialisation
Imports PVscout.Dachzeichnung
Imports PVscout.Artikel
Imports Datentypen
Imports System.Xml.Serialization.XmlArrayAttribute
Imports Galnelio.Helper
Imports Galnelio.[Interface].Strangverschaltung

Namespace Galnelio
Partial Public Class Kombination : Implements IXmlSerializable : Implements [Interface].Strangverschaltung.Kombination.IData
#Region "Variables"

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Gibt an ob die Grenzwerte für die Phasenauslegung eingehalten werden
    ''' </summary>
    ''' <param name="p_GrenzeSchieflast_W">Gesamtlast einer Phase in Watt Pikpspitze</param>
    ''' <returns>True = eingehalten; False = nicht eingehalten</returns>
    ''' <remarks></remarks>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function PhasenschieflastAufACSeiteEingehalten(Optional ByVal p_GrenzeSchieflast_W As Decimal = 4600D) As Boolean
        ' Equality counts as kept, so with the default limit a spread of exactly 4600 W passes.
        Return Me.calcPhasenschieflastAufACSeite_W() <= p_GrenzeSchieflast_W
    End Function


    ''' <summary>
    ''' Gibt die Phasenschieflast zurück
    ''' </summary>
    ''' <remarks></remarks>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function calcPhasenschieflastAufACSeite_W() As Decimal
        Dim mSumL1 As Decimal = 0
        Dim mSumL2 As Decimal = 0
        Dim mSumL3 As Decimal = 0

        Dim mMax As Decimal
        Dim mMin As Decimal

        Dim I As Integer
        Dim J As Integer

        If Me.m_arrVerschaltungen IsNot Nothing Then
            ' Each list entry counts once here; the group counts in m_arrVerschaltungenWieOft are
            ' not applied.
            For I = 0 To Me.m_arrVerschaltungen.Count - 1
                'Dreiphasige Wechselrichter belasten alle Phasen gleich
                If Me.m_arrVerschaltungen.Item(I).Wechselrichter.maxPpub <> 3 Then
                    ' With maxPpub = 1 all of P goes to one phase; with 2, P/2 is added twice,
                    ' each time to whichever phase is then least loaded. A value of 0 runs no
                    ' iteration, so nothing is divided. Ties go to L1 first, then L2.
                    For J = 1 To Me.m_arrVerschaltungen.Item(I).Wechselrichter.maxPpub
                        'Die Last kommt auf die am wenigsten belastete Phase
                        If mSumL1 <= mSumL2 AndAlso mSumL1 <= mSumL3 Then
                            mSumL1 = mSumL1 + Me.m_arrVerschaltungen.Item(I).Wechselrichter.P / Me.m_arrVerschaltungen.Item(I).Wechselrichter.maxPpub
                        ElseIf mSumL2 <= mSumL1 AndAlso mSumL2 <= mSumL3 Then
                            mSumL2 = mSumL2 + Me.m_arrVerschaltungen.Item(I).Wechselrichter.P / Me.m_arrVerschaltungen.Item(I).Wechselrichter.maxPpub
                        ElseIf mSumL3 <= mSumL1 AndAlso mSumL3 <= mSumL2 Then
                            mSumL3 = mSumL3 + Me.m_arrVerschaltungen.Item(I).Wechselrichter.P / Me.m_arrVerschaltungen.Item(I).Wechselrichter.maxPpub
                        End If
                    Next
                End If
            Next
        End If

        mMax = Math.Max(Math.Max(mSumL1, mSumL2), mSumL3)
        mMin = Math.Min(Math.Min(mSumL1, mSumL2), mSumL3)

        ' Example: single-phase inverters of 3000 W and 2000 W land on L1 and L2 while L3 stays 0,
        ' giving 3000 - 0 = 3000 W. With no wirings all sums stay 0 and the result is 0.
        Return mMax - mMin
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function isgruppiert() As Boolean
        Dim boolGruppiert As Boolean

        ' A zero count marks an entry that gruppieren merged into an earlier leader, so any zero
        ' means grouping is active; an empty array yields False.
        For Each mValue As Integer In Me.m_arrVerschaltungenWieOft
            If mValue = 0 Then
                boolGruppiert = True
                Exit For
            End If
        Next

        Return boolGruppiert
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Sub gruppieren()
        Dim I As Integer

        'Gruppen initialisieren
        For I = 0 To Me.m_arrVerschaltungen.Count - 1
            ' Both arrays are written by index and must already have at least as many slots as
            ' m_arrVerschaltungen.
            Me.m_arrVerschaltungenWieOft(I) = 1
            Me.m_arrVerschaltungenWelcheGruppe(I) = I
        Next

        Dim mindex_i As Integer
        Dim mindex_j As Integer

        'Gruppen prüfen
        For mindex_i = 0 To Me.m_arrVerschaltungen.Count - 1
            ' Entries already merged are skipped, so they never become leaders. Example: wirings
            ' A, B, A, A give counts [3,1,0,0] and groups [0,1,0,0].
            If Me.m_arrVerschaltungenWieOft(mindex_i) <> 0 Then
                For mindex_j = mindex_i + 1 To Me.m_arrVerschaltungen.Count - 1
                    If Verschaltung.Equals(Me.m_arrVerschaltungen.Item(mindex_i), Me.m_arrVerschaltungen.Item(mindex_j)) Then
                        Me.m_arrVerschaltungenWieOft(mindex_i) = Me.m_arrVerschaltungenWieOft(mindex_i) + Me.m_arrVerschaltungenWieOft(mindex_j)
                        Me.m_arrVerschaltungenWieOft(mindex_j) = 0
                        Me.m_arrVerschaltungenWelcheGruppe(mindex_j) = mindex_i
                    End If
                Next
            End If
        Next

    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function istGruppierbar() As Boolean
        Dim mindex_i As Integer
        Dim mindex_j As Integer

        'Gruppen prüfen
        For mindex_i = 0 To Me.m_arrVerschaltungen.Count - 1
            ' Uses the same pair search as gruppieren but only reads; it returns on the first
            ' equal pair without touching the count or group arrays.
            If Me.m_arrVerschaltungenWieOft(mindex_i) <> 0 Then
                For mindex_j = mindex_i + 1 To Me.m_arrVerschaltungen.Count - 1
                    If Verschaltung.Equals(Me.m_arrVerschaltungen.Item(mindex_i), Me.m_arrVerschaltungen.Item(mindex_j)) Then
                        Return True
                    End If
                Next
            End If
        Next

        Return False
    End Function
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Sub ungruppieren()
        'Es sind andere Gruppierungen möglich.....
        'Zuerst alle auf 1 setzen......Vermutung dass es dann richtig läuft
        Dim I As Integer
        ' Restores the state gruppieren starts from: each wiring index becomes its own group with
        ' count 1.
        For I = 0 To Me.m_arrVerschaltungen.Count - 1
            Me.m_arrVerschaltungenWieOft(I) = 1
            Me.m_arrVerschaltungenWelcheGruppe(I) = I
        Next
    End Sub

    ''' <summary>
    ''' Gibt die Kabellänge einer bestimmten Kombination und eines bestimmten Nennquerschnittes
    ''' </summary>
    ''' <param name="p_mArrVerschaltungen">Zu messende Kombination</param>
    ''' <param name="p_Nennquerschnitt">Kabel</param>
    ''' <returns>Kabel</returns>
    ''' <remarks>---</remarks>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Function getKabellaengeVonKombination(ByVal p_mArrVerschaltungen As Verschaltung, ByVal p_Nennquerschnitt As Double) As Decimal

        'Als erstes aus allen Strecken nach denen mit der richtigen Dimension suchen.

        Dim mKabelStreckenListe As KabelStreckeListe
        Dim mKabelStrecke As KabelStrecke

        Dim I As Integer

        Dim arrAllKabelStrecken As KabelStreckeListe()
        Dim arrStrecken As KabelStrecke()

        If p_mArrVerschaltungen IsNot Nothing Then
            ' A missing Verkabelung or list array yields an empty array, so the result stays 0.
            arrAllKabelStrecken = If(p_mArrVerschaltungen.Verkabelung?.KabelStreckeListeArr?.getkabelstreckenlistenarr(), New KabelStreckeListe() {})

            For I = 0 To arrAllKabelStrecken.Length - 1
                mKabelStreckenListe = arrAllKabelStrecken(I)
                arrStrecken = mKabelStreckenListe.getKabelStreckenListen

                For J As Integer = 0 To arrStrecken.Length - 1
                    mKabelStrecke = arrStrecken(J)

                    If mKabelStrecke.StreckenTyp <> Galnelio.Typ.Strecke.METERWARE Then
                        Continue For
                    End If

                    'Wenn der Nennquerschnitt übereinstimmt dann die länge dazu addieren aber nur, wenn meterware (nicht abschirmung bzw. aderndraht
                    If p_Nennquerschnitt = mKabelStrecke.Nennquerschnitt_mm2 Then

                        ' The single length is doubled and multiplied by this wiring's group
                        ' count, looked up by its position in m_arrVerschaltungen. Example: count
                        ' 3 and a 10 m single length add 3 * 2 * 10 = 60 m. The cross-section must
                        ' match exactly.
                        getKabellaengeVonKombination = getKabellaengeVonKombination + (m_arrVerschaltungenWieOft.Item(Me.m_arrVerschaltungen.IndexOf(p_mArrVerschaltungen)) * 2) * mKabelStrecke.EinfacheLaenge_m
                    End If
                Next
            Next
        End If

        ' The function name serves as the accumulator and starts at 0, so 0 is returned when
        ' nothing matches.
        Return getKabellaengeVonKombination

    End Function

    ''' <summary>
    ''' Ermittelt die Kabelmenge einer bestimmten Kombination im Verhältnis zur Anzahl der Verschaltungen und eines bestimmten Nennquerschnitts
    ''' </summary>
    ''' <param name="p_mArrVerschaltungen">Zu messende Kombination</param>
    ''' <param name="p_Nennquerschnitt">Eingegeben Kabelquerschnitt</param>
    ''' <returns>Gesamtlänge</returns>
    ''' <remarks>---</remarks>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Private Function getKabellaengeVonKombinationen(ByVal p_mArrVerschaltungen As List(Of Verschaltung), ByVal p_Nennquerschnitt As Double) As Decimal
        Dim I As Integer
        ' Adds the per-wiring lengths for one cross-section, each already scaled by its group
        ' count; an empty list returns 0.
        For I = 0 To p_mArrVerschaltungen.Count - 1
            getKabellaengeVonKombinationen = getKabellaengeVonKombinationen + getKabellaengeVonKombination(p_mArrVerschaltungen.Item(I), p_Nennquerschnitt)
        Next

    End Function
#End Region

End Class
End Namespace
