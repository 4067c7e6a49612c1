Imports Galnelio.Statik

Namespace GB
''' <summary>
''' Berechnung der Schneelast nach DIN EN 1991-1-3:2010/NA:2010
''' </summary>
Class Schneelast
   Inherits Galnelio.Lastberechnung.SchneeLast

#Region "Konstruktor"
   ''' <summary>
   ''' erstellt einen neuen Berechner
   ''' </summary>
   Public Sub New()
      MyBase.New()

   End Sub

   ''' <summary>
   ''' erstellt einen neuen Berechner
   ''' </summary>
   ''' <param name="p_Standort">der Standort, für welchen die Schneelast bestimmt werden soll</param>
   ''' <param name="p_FormFaktorWert">der Formfaktor</param>
   Public Sub New(ByVal p_Standort As Galnelio.Interface.Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
      MyBase.New(p_Standort, p_FormFaktorWert)
   End Sub

#End Region

#Region "Eigenschaften"

   Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
      Get
         Return 2
      End Get
   End Property
#End Region

#Region "Funktionen"

   ''' <summary>
   ''' berechnet die Schneelast am Boden
   ''' </summary>
   ''' <returns>die Schneelast am Boden</returns>
   Public Overrides Function berechneSchneeLastAmBoden() As Decimal
      ' The zone is passed minus one, so zone 1 selects the 0.2 minimum below and zone 8 the 0.9
      ' minimum.
      Dim v_Schneelasten As Decimal() = setzeSchneelastZonen(m_Standort.HNN_m, m_Standort.SchneelastZone - 1)
      ' Zones 0 to 3 pick element 0, zone 4 element 1, and any other zone element 2. For example,
      ' zone 4 returns the second formula's value.
      Return v_Schneelasten(berechneSchneelastIndex(m_Standort.SchneelastZone) - 1)
   End Function

   ''' <summary>
   ''' berechnet die Schneelast für das Dach
   ''' </summary>
   ''' <returns>die Schneelast für das Dach</returns>
   Public Overrides Function berechne() As Decimal
      ' Roof load is ground load times shape factor, for example 0.85 × 0.8 = 0.68.
      Return berechneSchneeLastAmBoden() * m_FormFaktorWert
   End Function
#End Region

#Region "Hilfsfunktionen"
   ''' <summary>
   ''' bestimmt die Schneelasten für die drei Schneelastzonen
   ''' </summary>
   ''' <param name="p_HNN_m">die Höhe über Normalnull </param>
   ''' <param name="p_schneelastTyp">der Schneelasttyp</param>
   ''' <returns>die Schneelasten</returns>
   Private Shared Function setzeSchneelastZonen(ByVal p_HNN_m As Decimal, ByVal p_schneelastTyp As Integer) As Decimal()
      Dim v_Schneelast1 As Decimal
      Dim v_Schneelast2 As Decimal
      Dim v_Schneelast3 As Decimal
      ' -1 marks a value not yet set. The checks after the zone blocks replace it with the
      ' formula, so no negative value is returned.
      v_Schneelast1 = -1
      v_Schneelast2 = -1
      v_Schneelast3 = -1

      If p_HNN_m < 801 Then
         ' Worked value at 620 m: ((620 + 140) / 760)² = 1, so 0.19 + 0.91 = 1.10.
         v_Schneelast1 = 0.19 + 0.91 * ((p_HNN_m + 140) / 760) ^ 2
      End If

      ' Below 401 m a fixed value per type replaces the formula. Types outside 0 to 7 keep the
      ' formula value.
      If p_HNN_m < 401 Then
         Select Case p_schneelastTyp
            Case 0
               v_Schneelast1 = 0.2
            Case 1
               v_Schneelast1 = 0.3
            Case 2
               v_Schneelast1 = 0.4
            Case 3
               v_Schneelast1 = 0.5
            Case 4
               v_Schneelast1 = 0.6
            Case 5
               v_Schneelast1 = 0.7
            Case 6
               v_Schneelast1 = 0.8
            Case 7
               v_Schneelast1 = 0.9
         End Select
      End If

      If p_HNN_m < 1201 Then
         ' At 620 m this gives 0.25 + 1.91 = 2.16.
         v_Schneelast2 = 0.25 + 1.91 * ((p_HNN_m + 140) / 760) ^ 2
      End If

      If p_HNN_m < 286 Then
         Select Case p_schneelastTyp
            Case 0
               v_Schneelast2 = 0.2
            Case 1
               v_Schneelast2 = 0.3
            Case 2
               v_Schneelast2 = 0.4
            Case 3
               v_Schneelast2 = 0.5
            Case 4
               v_Schneelast2 = 0.6
            Case 5
               v_Schneelast2 = 0.7
            Case 6
               v_Schneelast2 = 0.8
            Case 7
               v_Schneelast2 = 0.9
         End Select
      End If

      If p_HNN_m < 1501 Then
         ' At 620 m this gives 0.31 + 2.91 = 3.22.
         v_Schneelast3 = 0.31 + 2.91 * ((p_HNN_m + 140) / 760) ^ 2
      End If

      If p_HNN_m < 286 Then
         Select Case p_schneelastTyp
            Case 0
               v_Schneelast3 = 0.2
            Case 1
               v_Schneelast3 = 0.3
            Case 2
               v_Schneelast3 = 0.4
            Case 3
               v_Schneelast3 = 0.5
            Case 4
               v_Schneelast3 = 0.6
            Case 5
               v_Schneelast3 = 0.7
            Case 6
               v_Schneelast3 = 0.8
            Case 7
               v_Schneelast3 = 0.9
         End Select
      End If

      ' This covers heights at or above the limits, where no block above set a value.
      If v_Schneelast1 < 0 Then
         v_Schneelast1 = 0.19 + 0.91 * ((p_HNN_m + 140) / 760) ^ 2
      End If

      If v_Schneelast2 < 0 Then
         v_Schneelast2 = 0.25 + 1.91 * ((p_HNN_m + 140) / 760) ^ 2
      End If

      If v_Schneelast3 < 0 Then
         v_Schneelast3 = 0.31 + 2.91 * ((p_HNN_m + 140) / 760) ^ 2
      End If

      ' The element order is zone 1, 2, 3, which matches the index from berechneSchneelastIndex
      ' minus one.
      Dim v_Schneelast(2) As Decimal
      v_Schneelast(0) = v_Schneelast1
      v_Schneelast(1) = v_Schneelast2
      v_Schneelast(2) = v_Schneelast3
      Return v_Schneelast

   End Function

   ''' <summary>
   ''' bestimmt die Schneezone für den Schneelasttyp
   ''' </summary>
   ''' <param name="p_schneelastTyp">der Schneelasttyp</param>
   ''' <returns>der Schneezonen </returns>
   Private Shared Function berechneSchneelastIndex(ByVal p_schneelastTyp As Integer) As Integer
      Select Case p_schneelastTyp
         Case 0, 1, 2, 3
            Return 1
         Case 4
            Return 2
         Case Else
            Return 3
      End Select
   End Function

   ''' <summary>
   ''' bestimmt den Formfaktor
   ''' </summary>
   ''' <param name="p_schneelastTyp">die Schneezone </param>
   ''' <returns>1.25 für die Schneelasttypen 1 bis 3 sonst 1.0</returns>
   Private Shared Function setzeSchneelastFaktor(ByVal p_schneelastTyp As Integer) As Decimal
      If 1 = p_schneelastTyp OrElse 2 = p_schneelastTyp OrElse 3 = p_schneelastTyp Then
         Return 1.25
      Else
         Return 1
      End If
   End Function
#End Region

End Class
End Namespace
