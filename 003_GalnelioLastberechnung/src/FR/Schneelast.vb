' Computes a French snow load: a ground value for the site's snow load zone and altitude,
' multiplied by the roof form factor. berechne calls berechneSchneeLastAmBoden, which adds two
' columns fetched through getSchneelastFaktor. Column 3 is a per-zone base value from c_s1, and
' column 5 is an altitude surcharge that is rebuilt on each call. The static arrays are indexed by
' zone number, so zones run from 0 to m_MaxSchneelastZone.
Imports Galnelio.Statik
Imports Galnelio.Interface.Statik

Namespace FR

    Friend Class Schneelast
        Inherits Galnelio.Lastberechnung.SchneeLast

        Private Shared c_s1 As Decimal() = New Decimal() {0.45D, 0.45D, 0.55D, 0.55D, 0.65D, 0.65D, 0.9D, 1.4D}

        Private Shared c_s2 As Decimal() = New Decimal() {0D, 1D, 1D, 1.35D, 0D, 1.35D, 1.8D, 0D}

        ''' <summary>
        ''' Konstruktor, erzeugt ein Objekt der Klasse <see cref="Schneelast"/>
        ''' </summary>
        ''' <param name="p_Standort">Standort für das die Berechnung durchgeführt werden soll</param>
        ''' <param name="p_FormFaktorWert">Formfaktorwert für das die Berechnung durchgeführt werden soll</param>
        Public Sub New(ByVal p_Standort As IStandort, ByVal p_FormFaktorWert As Decimal)

            MyBase.New(p_Standort, p_FormFaktorWert)

        End Sub

        Public Sub New()

            MyBase.New()

        End Sub

        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                ' c_s1 has eight entries, so the highest zone is 7.
                Return c_s1.GetLength(0) - 1
            End Get
        End Property

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal

            Dim k_Wert As Double = -1

            ' Example: zone 0 at 300 m gives 0.45 from c_s1 plus 0.1*(300-200)/100 = 0.1, so 0.55.
            ' Zone 7 at 300 m uses the larger surcharge instead, so 1.4 + 0.15 = 1.55.
            k_Wert = Convert.ToDouble(getSchneelastFaktor(m_Standort.SchneelastZone, 5, m_Standort.HNN_m) + getSchneelastFaktor(m_Standort.SchneelastZone, 3, m_Standort.HNN_m))

            Return CDec(k_Wert)

        End Function

        Public Overrides Function berechne() As Decimal

            Return (Me.berechneSchneeLastAmBoden) * m_FormFaktorWert

        End Function

        Private Shared Function getSchneelastFaktor(ByVal p_Schneelast As Integer, ByVal p_spalte As Integer, ByVal p_HNN_m As Decimal) As Decimal

            Try

                Dim k_Faktor As Decimal = -1

                ' The bands are tested from highest to lowest, and each later match overwrites the
                ' earlier one, so the narrowest band containing the altitude wins. At 1500 m only
                ' this first band applies: 1.05 + 0.35*5 = 2.8.
                If (p_HNN_m <= 2000) Then
                    k_Faktor = CDec(1.05 + 0.35 * Convert.ToDouble(p_HNN_m - 1000) / 100)
                End If

                If (p_HNN_m < 1000) Then
                    k_Faktor = CDec(0.3 + 0.15 * Convert.ToDouble(p_HNN_m - 500) / 100)
                End If

                If (p_HNN_m < 500) Then
                    k_Faktor = CDec(0.1 * Convert.ToDouble(p_HNN_m - 200) / 100)
                End If

                If (p_HNN_m < 200) Then
                    k_Faktor = 0
                End If

                Dim k_FaktorMax As Decimal = -1

                ' Altitudes above 2000 m are rejected, and the catch below rethrows this exception
                ' with the fixed text prefixed again.
                If (p_HNN_m > 2000) Then
                    Throw New Exception("Schneelastberechnung wurde nicht abgeschlossen")
                End If

                ' This uses the same banding with steeper slopes and is used only for the last
                ' zone.
                If (p_HNN_m <= 2000) Then
                    k_FaktorMax = CDec(2.2 + 0.7 * Convert.ToDouble(p_HNN_m - 1000) / 100)
                End If

                If (p_HNN_m < 1000) Then
                    k_FaktorMax = CDec(0.45 + 0.35 * Convert.ToDouble(p_HNN_m - 500) / 100)
                End If

                If (p_HNN_m < 500) Then
                    k_FaktorMax = CDec(0.15 * Convert.ToDouble(p_HNN_m - 200) / 100)
                End If

                If (p_HNN_m < 200) Then
                    k_FaktorMax = 0
                End If

                ' Column 5 gives every zone k_Faktor except index 7, which gets k_FaktorMax.
                Dim rgSpalte5 As Decimal() = New Decimal() {k_Faktor, k_Faktor, k_Faktor, k_Faktor, k_Faktor, k_Faktor, k_Faktor, k_FaktorMax}

                Dim rgSpalte6(8) As Decimal
                Dim k_Index As Integer = 0

                For Each k_Wert As Decimal In c_s1
                    rgSpalte6(k_Index) = k_Wert + rgSpalte5(k_Index)
                Next

                ' Columns 3 to 6 map to c_s1, c_s2, rgSpalte5 and rgSpalte6. A column below 3
                ' throws, and a column or zone beyond the arrays raises an index error that is
                ' wrapped below.
                Dim k_Spalte As Integer = p_spalte - 3

                If (k_Spalte < 0) Then
                    Throw New Exception("Ungültige Spalte für die Schneelastberechnung")
                End If

                Dim rgSpalten As Decimal()() = New Decimal()() {c_s1, c_s2, rgSpalte5, rgSpalte6}

                Return rgSpalten(k_Spalte)(p_Schneelast)

            Catch ex As Exception

                ' Every failure, index errors included, surfaces as a plain Exception whose
                ' message starts with the fixed text.
                Throw New Exception("Schneelastberechnung wurde nicht abgeschlossen" & ex.Message)

            End Try

        End Function

    End Class

End Namespace
