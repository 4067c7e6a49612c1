Namespace AT
''' <summary>
''' Definiert eine Schneelast für Österreich.
''' </summary>
Friend Class Schneelast
    Inherits Global.Galnelio.Lastberechnung.SchneeLast

    ''' <summary>
    ''' Indexed by snow load zone; the array length also sets the highest allowed zone.
    ''' </summary>
    Private Shared c_SchneelastZoneZuFaktoren() As Decimal

    Shared Sub New()
        ReDim c_SchneelastZoneZuFaktoren(3)

        c_SchneelastZoneZuFaktoren(0) = 1.6D
        c_SchneelastZoneZuFaktoren(1) = 2
        c_SchneelastZoneZuFaktoren(2) = 3
        c_SchneelastZoneZuFaktoren(3) = 4.5D
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Erstellt eine neue Instanz der Klasse <c>Schneelast</c>.
    ''' </summary>
    ''' <param name="p_Standort">Um die Schneelast zu bestimmen, müssen die Standortbedingungen bekannt sein (Höhe ü. NN, Schneelastzone).</param>
    ''' <param name="p_FormFaktorWert">Neben des Standortes wird der Formfaktor benötigt. Dieser wird nicht berechnet, sondern einfach übergeben.</param>
    Public Sub New(ByVal p_Standort As Galnelio.Interface.Statik.IStandort, _
        ByVal p_FormFaktorWert As Decimal)
        MyBase.New(p_Standort, p_FormFaktorWert)
    End Sub

    ''' -------------------------------------------------------------------------------
    ''' <summary>
    ''' Die höchste Schneelastzone ist in Österreich die <c>3</c>. [0..3]
    ''' </summary>
    Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
        Get
            ' Four table entries give zones 0 to 3, so adding an entry raises this limit.
            Return c_SchneelastZoneZuFaktoren.GetLength(0) - 1
        End Get
    End Property

    ''' <summary>
    ''' Die Schneelast am Boden wird mit folgender Formel berechnet:
    ''' <list type="bullet">
    ''' <item><c>(0.642 * Faktor[zone] + 0.009)[1 + (Seehöhe in m/728)^2]</c> [<u>kN/m²</u>]</item>
    ''' </list>
    ''' </summary>
    ''' -------------------------------------------------------------------------------
    Public Overrides Function berechneSchneeLastAmBoden() As Decimal
        Dim ergebnis As Double = -1

        ' A zone outside 0 to 3 throws IndexOutOfRangeException. Example: zone 1 (factor 2) at 728
        ' m gives (0.642·2 + 0.009)·(1 + 1²) = 2.586 kN/m².
        ergebnis = (0.642 * CDbl(c_SchneelastZoneZuFaktoren(m_Standort.SchneelastZone)) + 0.009) * (1 + (CDbl(m_Standort.HNN_m / 728) ^ 2))

        Return CDec(ergebnis)
    End Function

    ''' -------------------------------------------------------------------------------
    ''' <summary>
    ''' Rechnet die Schneelast unter Berücksichtigung der Dachneigung.
    ''' Formel: <c>Schneelast am Boden * Formfaktor(Dachneigung)</c>.
    ''' </summary>
    ''' -------------------------------------------------------------------------------
    Public Overrides Function berechne() As Decimal
        ' The shape factor is used as passed to the constructor and is not recomputed from the
        ' roof pitch here; a factor of 0 gives 0.
        Return berechneSchneeLastAmBoden() * m_FormFaktorWert
    End Function
End Class
End Namespace
