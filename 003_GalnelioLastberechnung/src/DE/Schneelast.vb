Imports Galnelio.Interface.Statik
Imports Galnelio.Statik

Namespace DE

    ''' <summary>
    ''' [code]Schneelast[/code] errechnet und liefert alle notwendigen
    ''' Eigenschaften für die Ermittlung der Schneelast
    ''' eines Objekt an einem bestimmten Standort.
    ''' </summary>
    Friend Class Schneelast
        Inherits Global.Galnelio.Lastberechnung.SchneeLast

        ''' <summary>
        ''' Erzeugt eine neue Instanz auf Basis der reflection type Ermittlung
        ''' für die länderspezifischen Klassen der Lastberechnung Schneelast.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Erzeugt eine neue Instanz der Schneelast
        ''' für einen Standort und optional einen Formfaktor.
        ''' </summary>
        ''' <param name="p_Standort">Standort, für den die Schneelast berechnet werden soll.</param>
        ''' <param name="p_FormFaktorWert">Formfaktor, der bei der Berechnung der Schneelast verwendet werden soll.</param>
        Public Sub New(ByVal p_Standort As IStandort, _
                       ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub

        Protected Overrides ReadOnly Property m_MaxSchneelastZone As Integer
            Get
                Return 2
            End Get
        End Property

#Region "ISchneelast Implementierung"

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal

            Dim folge_Schneelast426_Faktor_ek As Decimal

            ' This factor multiplies on top of the intermediate-zone factor and does not replace
            ' it.
            If Me.m_Standort.istNordDeutscheTiefebene Then
                folge_Schneelast426_Faktor_ek = New Decimal(1.53)
            Else
                folge_Schneelast426_Faktor_ek = Decimal.One
            End If

            ' The main zone (1 to 3) minus one is the index into the array from
            ' setzeSchneelastZonen. Example: at 200 m with zone type 3, 0.85 × 1.25 = 1.0625
            ' kN/m², or about 1.626 in the lowlands (× 1.53).
            Return setzeSchneelastZonen(Me.m_Standort.HNN_m)(berechneSchneelastIndex(Me.m_Standort.SchneelastZone) - 1) _
                * setzeSchneelastFaktor(Me.m_Standort.SchneelastZone) _
                * folge_Schneelast426_Faktor_ek
        End Function

#End Region

        ''' <summary>
        ''' Für die betrachtete Zone 
        ''' wird der charakteristische Wert der Schneelast q_k [kN/m&#178;] ermittelt.
        ''' </summary>
        ''' <returns>Charakteristischer Wert der Schneelast (in kN/m&sup2;)</returns>
        ''' <remarks></remarks>
        Public Overrides Function berechne() As Decimal

            ' Example: 0.85 kN/m² with a form factor of 0.8 gives 0.68 kN/m².
            Return berechneSchneeLastAmBoden() * Me.m_FormFaktorWert

        End Function

#Region "Privater Bereich"

        ''' <summary>
        ''' Verfügbare Schneelastzonen definieren und deren 
        ''' Grundschneelast (unterschiedlich in Abhängigkeit der NHH-Hauptzone) zuweisen.
        ''' </summary>
        ''' <param name="p_HNN_m">Höhe über NN in m.</param>
        ''' <returns>Schneelastzonen mit der Grundschneelast (HNN m) zuweisen.</returns>
        ''' <remarks></remarks>
        Private Shared Function setzeSchneelastZonen(ByVal p_HNN_m As Decimal) As Decimal()

            ' -1 means "not yet set". The formula never gives less than its constant term, so a
            ' value still negative after the checks means the altitude is at or above that zone's
            ' upper limit.
            Dim grund_Schneelast426_Zone_1_ek As Decimal = Decimal.MinusOne
            Dim grund_Schneelast426_Zone_2_ek As Decimal = Decimal.MinusOne
            Dim grund_Schneelast426_Zone_3_ek As Decimal = Decimal.MinusOne

            ' Der charakteristische Wert der Schneelast 
            ' auf dem Erdboden s k in kN/m2 

            ' Zone 1
            If p_HNN_m < New Decimal(801) Then
                ' The ^ operator works in Double, so the value passes through Double before New
                ' Decimal. Example for zone 1 at 500 m: 0.19 + 0.91 × (640/760)² ≈ 0.835.
                grund_Schneelast426_Zone_1_ek = New Decimal(0.19 + 0.91 * _
                     ((p_HNN_m + New Decimal(140)) / New Decimal(760)) ^ 2)
            End If
            If p_HNN_m < New Decimal(401) Then
                ' This must come after the formula, because below 401 m both conditions hold and
                ' the fixed value has to win. At 401 m the formula gives about 0.651, so the two
                ' meet.
                grund_Schneelast426_Zone_1_ek = New Decimal(0.65)
            End If

            ' Zone 2
            If p_HNN_m < New Decimal(1201) Then
                grund_Schneelast426_Zone_2_ek = New Decimal(0.25 + 1.91 * _
                     ((p_HNN_m + New Decimal(140)) / New Decimal(760)) ^ 2)
            End If
            If p_HNN_m < New Decimal(286) Then
                ' The same order rule applies here. The zone 2 formula gives 0.85 at 286 m.
                grund_Schneelast426_Zone_2_ek = New Decimal(0.85)
            End If

            ' Zone 3
            If p_HNN_m < New Decimal(1501) Then
                grund_Schneelast426_Zone_3_ek = New Decimal(0.31 + 2.91 * _
                     ((p_HNN_m + New Decimal(140)) / New Decimal(760)) ^ 2)
            End If
            If p_HNN_m < New Decimal(256) Then
                grund_Schneelast426_Zone_3_ek = New Decimal(1.1)
            End If

            ' Oberhalb der Grenzhöhen wird die Formel weiter angewendet.
            If grund_Schneelast426_Zone_1_ek < Decimal.Zero Then
                grund_Schneelast426_Zone_1_ek = New Decimal(0.19 + 0.91 * _
                     ((p_HNN_m + New Decimal(140)) / New Decimal(760)) ^ 2)
            End If
            If grund_Schneelast426_Zone_2_ek < Decimal.Zero Then
                grund_Schneelast426_Zone_2_ek = New Decimal(0.25 + 1.91 * _
                     ((p_HNN_m + New Decimal(140)) / New Decimal(760)) ^ 2)
            End If
            If grund_Schneelast426_Zone_3_ek < Decimal.Zero Then
                grund_Schneelast426_Zone_3_ek = New Decimal(0.31 + 2.91 * _
                     ((p_HNN_m + New Decimal(140)) / New Decimal(760)) ^ 2)
            End If

            Return {grund_Schneelast426_Zone_1_ek, _
                grund_Schneelast426_Zone_2_ek, _
                grund_Schneelast426_Zone_3_ek}
        End Function

        ''' <summary>
        ''' Ermittelt die Hauptzone (1 bis 3) zur übergebenen Schneelastzone.
        ''' </summary>
        ''' <param name="p_schneelastTyp">Schneelastzone als Integer übergeben.</param>
        ''' <returns>Hauptzone (als Integer)</returns>
        ''' <remarks></remarks>
        Private Shared Function berechneSchneelastIndex(ByVal p_schneelastTyp As Integer) As Integer

            ' Types 1 and 3 share the main zone of 0 and 2. Their increase comes from
            ' setzeSchneelastFaktor.
            Select Case p_schneelastTyp
                Case 0
                    Return 1

                Case 1
                    Return 1

                Case 2
                    Return 2

                Case 3
                    Return 2

                ' Any other value, including a negative one, counts as main zone 3.
                Case Else
                    Return 3
            End Select
        End Function

        ''' <summary>
        ''' Erhöhungsfaktor je Schneelastzone
        ''' </summary>
        ''' <param name="p_schneelastTyp">Schneelastzone als Integer übergeben.</param>
        ''' <returns>Faktor</returns>
        ''' <remarks></remarks>
        Private Shared Function setzeSchneelastFaktor(ByVal p_schneelastTyp As Integer) As Decimal
            Return _
                If(p_schneelastTyp = 1 OrElse _
                p_schneelastTyp = 3, _
                New Decimal(1.25), _
                Decimal.One)
        End Function

#End Region

    End Class

End Namespace
