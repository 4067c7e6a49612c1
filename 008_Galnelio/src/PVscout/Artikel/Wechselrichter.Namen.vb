' Answers manufacturer questions about an inverter by searching fixed names in its manufacturer
' text and, for some checks, also in its designation.
Namespace PVscout.Artikel

    ''' <summary>
    ''' Herstellerabfragen, unter denen die Auslegung (ModPVscout.45/.68) den Wechselrichter prüft:
    ''' der Herstellername (bei Platinum auch die Bezeichnung) enthält den Namen.
    ''' </summary>
    Partial Public Class Wechselrichter

        ''' <summary>
        ''' Nothing gives False. Otherwise the trimmed text is searched case-sensitively, so the
        ''' name may stand anywhere in it, for example after other words.
        ''' </summary>
        Private Function enthaeltName(ByVal p_Text As String, ByVal p_Name As String) As Boolean
            Return p_Text IsNot Nothing AndAlso p_Text.Trim().IndexOf(p_Name) <> -1
        End Function

        Public ReadOnly Property IstFronius As Boolean
            Get
                Return enthaeltName(Me.Hersteller, "Fronius")
            End Get
        End Property

        Public ReadOnly Property IstSolarEdge As Boolean
            Get
                Return enthaeltName(Me.Hersteller, "SolarEdge")
            End Get
        End Property

        ''' <summary>
        ''' Gives the same answer as the property above it, under a second name.
        ''' </summary>
        Public ReadOnly Property IsSolarEdgeWR As Boolean
            Get
                Return Me.IstSolarEdge
            End Get
        End Property

        Public ReadOnly Property IsPlatinumWR As Boolean
            Get
                ' Matches when either the manufacturer or the designation contains the name.
                Return enthaeltName(Me.Hersteller, "Platinum") OrElse enthaeltName(Me.Bezeichnung, "Platinum")
            End Get
        End Property

        Public Function isSolarMax() As Boolean
            Return enthaeltName(Me.Hersteller, "SolarMax")
        End Function

        ''' <summary>Ein SolarMax der MT-Reihe (die Bezeichnung enthält MT).</summary>
        Public Function isSolarMaxMT() As Boolean
            ' Both conditions must hold. MT is matched case-sensitively anywhere in the
            ' designation, so any designation containing those two capital letters counts.
            Return isSolarMax() AndAlso enthaeltName(Me.Bezeichnung, "MT")
        End Function

    End Class

End Namespace
