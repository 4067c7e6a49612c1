' Converts a characteristic wind pressure into roof wind loads. The constructor picks a
' coefficient helper by roof type, multiplies each of four coefficients (edge and middle zone,
' maximum and minimum) by the wind value, and stores the results. It also clamps the influence
' area to 1..10 m2 and stores per-direction lengths, each the smaller of roof size and twice GOK,
' in the array exposed by e. After construction the properties only read or overwrite stored
' values; nothing is recalculated. The parameterless constructor leaves every load at 0 and e as
' Nothing.
Option Strict On
Friend Class WindlastBerechnung

    Private m_WindLastRandbereichMaximum_kN_pro_m2 As Decimal
    Private m_WindLastRandbereichMinimum_kN_pro_m2 As Decimal
    Private m_WindLastMittelbereichMaximum_kN_pro_m2 As Decimal
    Private m_WindLastMittelbereichMinimum_kN_pro_m2 As Decimal
    ''' <summary>
    ''' Typed as Object but only ever holds a two-element Decimal array; it stays Nothing when the
    ''' parameterless constructor is used, so e then returns Nothing.
    ''' </summary>
    Private m_e_m As Object
    Private m_LaengeDach_m As Decimal
    Private m_BreiteDach_m As Decimal
    Private m_EinflussFlaeche_m2 As Decimal
    Private m_Neigungswinkel_Rechte_Seite_Grad As Decimal

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Berechnung der Windlast im Dach
    ''' </summary>
    ''' <param name="p_WindlastWert_kN_pro_m2">Windlastwert in [kN/m2]</param>
    ''' <param name="p_Dach">Dachtyp und Dachart #QA12</param>
    ''' <param name="p_NeigungswinkelRechteSeite_Grad">Dachneigungswinkel Rechte Seite in [Grad]</param>
    ''' <remarks>Berechnung der Windlast im Dach:
    ''' Definition e und d: EN 1991-1-3 7.3.2 (4); bzw. DIN EN 1991-1-3 NA: S-7.3.2.1.
    ''' </remarks>
    Public Sub New(ByVal p_WindlastWert_kN_pro_m2 As Decimal, ByVal p_Dach As Galnelio.Interface.Statik.IDach, Optional ByVal p_NeigungswinkelRechteSeite_Grad As Decimal = -1)

        m_LaengeDach_m = p_Dach.Laenge_m
        m_BreiteDach_m = p_Dach.Breite_m

        ' Clamps the influence area to 1..10: 0.5 becomes 1, 4.2 stays 4.2, 25 becomes 10. Exactly
        ' 1 or 10 yields the same value whichever case matches first.
        Select Case p_Dach.Einflussflaeche_m2
            Case Is <= 1
                m_EinflussFlaeche_m2 = 1
            Case 1 To 10
                m_EinflussFlaeche_m2 = p_Dach.Einflussflaeche_m2
            Case Is >= 10
                m_EinflussFlaeche_m2 = 10
        End Select

        ' The default of -1 is stored unchanged, and nothing in this class reads it.
        m_Neigungswinkel_Rechte_Seite_Grad = p_NeigungswinkelRechteSeite_Grad

        ' Satteldach and Pultdach helpers receive only the roof pitch.
        Select Case p_Dach.Dachtyp
            Case Galnelio.Typ.Statik.Dachtyp.Satteldach
                ' Each load is coefficient times wind value; for example, a coefficient of 1.5
                ' with 0.5 kN/m2 gives 0.75 kN/m2.
                m_WindLastRandbereichMaximum_kN_pro_m2 = SatteldachBerechnung.bestimmeMaximumRandbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastRandbereichMinimum_kN_pro_m2 = SatteldachBerechnung.bestimmeMinimumRandbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMaximum_kN_pro_m2 = SatteldachBerechnung.bestimmeMaximumMittelbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMinimum_kN_pro_m2 = SatteldachBerechnung.bestimmeMinimumMittelbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2

                Dim v_d(1) As Decimal
                ' For length 20 m and GOK 6 m this gives Min(20, 12) = 12; width 8 m then gives
                ' Min(8, 12) = 8 in slot 1.
                v_d(0) = (Math.Min((p_Dach.Laenge_m), (2 * p_Dach.GOK_m)))

                v_d(1) = (Math.Min((p_Dach.Breite_m), (2 * p_Dach.GOK_m)))

                ' In a fresh instance the array is always Nothing here, so exactly one two-slot
                ' array is created per construction.
                If m_e_m Is Nothing Then
                    m_e_m = New Decimal(1) {}
                End If
                DirectCast(m_e_m, Decimal())(0) = v_d(0)
                DirectCast(m_e_m, Decimal())(1) = v_d(1)

            Case Galnelio.Typ.Statik.Dachtyp.Pultdach
                m_WindLastRandbereichMaximum_kN_pro_m2 = PultdachBerechnung.bestimmeMaximumRandbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastRandbereichMinimum_kN_pro_m2 = PultdachBerechnung.bestimmeMinimumRandbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMaximum_kN_pro_m2 = PultdachBerechnung.bestimmeMaximumMittelbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMinimum_kN_pro_m2 = PultdachBerechnung.bestimmeMinimumMittelbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2

                Dim v_d(1) As Decimal
                v_d(0) = (Math.Min((p_Dach.Laenge_m), (2 * p_Dach.GOK_m)))

                v_d(1) = (Math.Min((p_Dach.Breite_m), (2 * p_Dach.GOK_m)))

                If m_e_m Is Nothing Then
                    m_e_m = New Decimal(1) {}
                End If
                DirectCast(m_e_m, Decimal())(0) = v_d(0)
                DirectCast(m_e_m, Decimal())(1) = v_d(1)

            ' Flat roof helpers take the whole roof object rather than only its pitch.
            Case Galnelio.Typ.Statik.Dachtyp.Flachdach
                m_WindLastRandbereichMaximum_kN_pro_m2 = FlachdachBerechnung.bestimmeMaximumRandbereich(p_Dach) * p_WindlastWert_kN_pro_m2
                m_WindLastRandbereichMinimum_kN_pro_m2 = FlachdachBerechnung.bestimmeMinimumRandbereich(p_Dach) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMaximum_kN_pro_m2 = FlachdachBerechnung.bestimmeMaximumMittelbereich(p_Dach) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMinimum_kN_pro_m2 = FlachdachBerechnung.bestimmeMinimumMittelbereich(p_Dach) * p_WindlastWert_kN_pro_m2

                ' Only the length direction is computed here, so slot 1 of the two-slot array
                ' keeps its default of 0.
                Dim v_d(0) As Decimal
                v_d(0) = (Math.Min((p_Dach.Laenge_m), (2 * p_Dach.GOK_m)))

                If m_e_m Is Nothing Then
                    m_e_m = New Decimal(1) {}
                End If
                DirectCast(m_e_m, Decimal())(0) = v_d(0)

            ' Any other roof type is handled exactly like a Satteldach, including both direction
            ' values.
            Case Else
                m_WindLastRandbereichMaximum_kN_pro_m2 = SatteldachBerechnung.bestimmeMaximumRandbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastRandbereichMinimum_kN_pro_m2 = SatteldachBerechnung.bestimmeMinimumRandbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMaximum_kN_pro_m2 = SatteldachBerechnung.bestimmeMaximumMittelbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2
                m_WindLastMittelbereichMinimum_kN_pro_m2 = SatteldachBerechnung.bestimmeMinimumMittelbereich(p_Dach.Neigung_Grad) * p_WindlastWert_kN_pro_m2

                Dim v_d(1) As Decimal
                v_d(0) = (Math.Min((p_Dach.Laenge_m), (2 * p_Dach.GOK_m)))

                v_d(1) = (Math.Min((p_Dach.Breite_m), (2 * p_Dach.GOK_m)))

                If m_e_m Is Nothing Then
                    m_e_m = New Decimal(1) {}
                End If
                DirectCast(m_e_m, Decimal())(0) = v_d(0)
                DirectCast(m_e_m, Decimal())(1) = v_d(1)
        End Select

    End Sub
    Public ReadOnly Property WindLastRandbereichMaximum_kN_pro_m2 As Decimal
        Get
            Return m_WindLastRandbereichMaximum_kN_pro_m2
        End Get
    End Property
    Public ReadOnly Property WindLastRandbereichMinimum_kN_pro_m2 As Decimal
        Get
            Return m_WindLastRandbereichMinimum_kN_pro_m2
        End Get
    End Property
    Public ReadOnly Property WindLastMittelbereichMaximum_kN_pro_m2 As Decimal
        Get
            Return m_WindLastMittelbereichMaximum_kN_pro_m2
        End Get
    End Property
    Public ReadOnly Property WindLastMittelbereichMinimum_kN_pro_m2 As Decimal
        Get
            Return m_WindLastMittelbereichMinimum_kN_pro_m2
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored array itself, not a copy, so writes by a caller change the values this
    ''' instance holds.
    ''' </summary>
    Public ReadOnly Property e() As Decimal()
        Get
            Return CType(m_e_m, Decimal())
        End Get
    End Property
    ''' <summary>
    ''' Changing this after construction does not update the loads or e, which were derived from the
    ''' roof passed to the constructor.
    ''' </summary>
    Public Property LaengeDach_m As Decimal
        Get
            Return m_LaengeDach_m
        End Get
        Set(value As Decimal)
            m_LaengeDach_m = value
        End Set
    End Property
    Public Property BreiteDach_m As Decimal
        Get
            Return m_BreiteDach_m
        End Get
        Set(value As Decimal)
            m_BreiteDach_m = value
        End Set
    End Property
    ''' <summary>
    ''' The setter bypasses the 1..10 clamp applied in the constructor, so any value can be stored
    ''' here.
    ''' </summary>
    Public Property EinflussFlaeche_m2 As Decimal
        Get
            Return m_EinflussFlaeche_m2
        End Get
        Set(value As Decimal)
            m_EinflussFlaeche_m2 = value
        End Set
    End Property
    Public Property Neigungswinkel_Rechte_Seite_Grad As Decimal
        Get
            Return m_Neigungswinkel_Rechte_Seite_Grad
        End Get
        Set(value As Decimal)
            m_Neigungswinkel_Rechte_Seite_Grad = value
        End Set
    End Property

End Class
