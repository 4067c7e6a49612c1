Namespace Galnelio.PVGenerator

    ''' <summary>
    ''' Die Werte des Filters unter den Namen, mit denen die Filtermaske der Wechselrichterauswahl
    ''' (UserFilterWechselrichter) sie setzt und liest: jeder führt auf das Kriterium des Filters
    ''' mit seinem Haken (_checked). Kriterien, die der Filter nicht kennt, hält er nur (sie wirken
    ''' nicht auf die Vorsortierung), ebenso die Richtwerte, die ein neuer Filter der Maske vorgibt.
    ''' </summary>
    Partial Public Class FilterWechselrichter

#Region "Kriterien des Filters"

        ''' <summary>
        ''' Has no storage of its own: a write lands directly in
        ''' WechselrichterHerstellerFilter_checked, so the mask and the filter always agree.
        ''' </summary>
        Public Property HerstellerAktiv As Boolean
            Get
                Return Me.WechselrichterHerstellerFilter_checked
            End Get
            Set(ByVal value As Boolean)
                Me.WechselrichterHerstellerFilter_checked = value
            End Set
        End Property

        ''' <summary>Die Technologie (mit oder ohne Trafo) wird gefiltert: der Haken MitTrafo_checked.</summary>
        Public Property TechnologieAktiv As Boolean
            Get
                Return Me.MitTrafo_checked
            End Get
            Set(ByVal value As Boolean)
                Me.MitTrafo_checked = value
            End Set
        End Property

        ''' <summary>
        ''' Derived as the negation of MitTrafo, so it is True whenever MitTrafo is False.
        ''' TechnologieAktiv changes only the checkbox MitTrafo_checked, never MitTrafo, so it does
        ''' not affect this value.
        ''' </summary>
        Public ReadOnly Property Trafolos As Boolean
            Get
                Return Not Me.MitTrafo
            End Get
        End Property

        Public Property EinphasigAktiv As Boolean
            Get
                Return Me.AnzahlACPhasen_checked
            End Get
            Set(ByVal value As Boolean)
                Me.AnzahlACPhasen_checked = value
            End Set
        End Property

        ''' <summary>
        ''' True only when AnzahlACPhasen is exactly 1. For example, 3 phases gives False, and so
        ''' does 0.
        ''' </summary>
        Public ReadOnly Property Einphasig As Boolean
            Get
                Return Me.AnzahlACPhasen = 1
            End Get
        End Property

        Public Property DCLeistungAktiv As Boolean
            Get
                Return Me.PdcNenn_Checked
            End Get
            Set(ByVal value As Boolean)
                Me.PdcNenn_Checked = value
            End Set
        End Property

        ''' <summary>
        ''' The bounds go into the filter's fields unchecked. Nothing here keeps MinDCLeistung at or
        ''' below MaxDCLeistung, and DCLeistungAktiv is not switched on by setting them.
        ''' </summary>
        Public Property MinDCLeistung As Decimal
            Get
                Return Me.PdcNennVon_W
            End Get
            Set(ByVal value As Decimal)
                Me.PdcNennVon_W = value
            End Set
        End Property

        Public Property MaxDCLeistung As Decimal
            Get
                Return Me.PdcNennBis_W
            End Get
            Set(ByVal value As Decimal)
                Me.PdcNennBis_W = value
            End Set
        End Property

        Public Property ACLeistungAktiv As Boolean
            Get
                Return Me.PacNenn_checked
            End Get
            Set(ByVal value As Boolean)
                Me.PacNenn_checked = value
            End Set
        End Property

        ''' <summary>
        ''' The AC bounds work like the DC ones, stored in PacNennVon_VA and PacNennBis_VA and
        ''' independent of ACLeistungAktiv.
        ''' </summary>
        Public Property MinACLeistung As Decimal
            Get
                Return Me.PacNennVon_VA
            End Get
            Set(ByVal value As Decimal)
                Me.PacNennVon_VA = value
            End Set
        End Property

        Public Property MaxACLeistung As Decimal
            Get
                Return Me.PacNennBis_VA
            End Get
            Set(ByVal value As Decimal)
                Me.PacNennBis_VA = value
            End Set
        End Property

        Public Property EinspeiseregelungAktiv As Boolean
            Get
                Return Me.Einspeiseregelung_checked
            End Get
            Set(ByVal value As Boolean)
                Me.Einspeiseregelung_checked = value
            End Set
        End Property

        ''' <summary>
        ''' The power factor value and its checkbox (CosPhiAktiv) are separate fields, so setting
        ''' CosPhi alone leaves that criterion switched off.
        ''' </summary>
        Public Property CosPhi As Decimal
            Get
                Return Me.Leistungsfaktor_CosPhi
            End Get
            Set(ByVal value As Decimal)
                Me.Leistungsfaktor_CosPhi = value
            End Set
        End Property

        Public Property CosPhiAktiv As Boolean
            Get
                Return Me.Leistungsfaktor_CosPhi_checked
            End Get
            Set(ByVal value As Boolean)
                Me.Leistungsfaktor_CosPhi_checked = value
            End Set
        End Property

        ''' <summary>
        ''' Passes the Typ.Datenbank value through to NurEigeneWechselrichter unchanged.
        ''' </summary>
        Public Property Datenbank As Typ.Datenbank
            Get
                Return Me.NurEigeneWechselrichter
            End Get
            Set(ByVal value As Typ.Datenbank)
                Me.NurEigeneWechselrichter = value
            End Set
        End Property

        Public Property DCOptimierer As Typ.SolarEdgeDCOptimizertyp
            Get
                Return Me.DCOptimizerTyp
            End Get
            Set(ByVal value As Typ.SolarEdgeDCOptimizertyp)
                Me.DCOptimizerTyp = value
            End Set
        End Property

#End Region

#Region "Gehaltene Werte der Maske"

        ''' <summary>
        ''' Plain auto-properties start as False or 0 on a new filter and affect no other field of
        ''' the filter.
        ''' </summary>
        Public Property KaskadierungAktiv As Boolean
        Public Property Kaskadierung As Boolean
        Public Property MehrereMPPAktiv As Boolean
        Public Property MehrereMPP As Boolean
        Public Property NormAktiv As Boolean
        ''' <summary>
        ''' Starts as String.Empty, so a new filter returns an empty norm rather than Nothing until
        ''' a caller assigns Nothing.
        ''' </summary>
        Public Property Norm As String = String.Empty
        Public Property AnzahlMPPTAktiv As Boolean
        Public Property AnzahlMPPT As Integer

        ''' <summary>Ob nur Geräte des Demomodus gezeigt werden (JA/NEIN); Nothing: keine Vorgabe.</summary>
        Public Property Demomodus As Typ.Entscheidung

#End Region

#Region "Richtwerte eines neuen Filters"

        ''' <summary>
        ''' All of these start at 0 or False. Nothing in this class sets them, so they keep whatever
        ''' value a caller writes.
        ''' </summary>
        Public Property AbweichungListviewMaxWert_MP As Decimal
        Public Property LimitStringLenght As Decimal
        Public Property isSelectedUsedOnly As Boolean
        Public Property Price_below_x_percent As Decimal
        Public Property Price_maxPerWp As Decimal
        Public Property isUseStringLength As Boolean
        Public Property isMaxAbweichungVomMP As Boolean
        Public Property isUseUdc_startMMPP As Boolean
        Public Property isPrice_toLittle As Boolean
        Public Property isPrice_in_EurosPerWp As Boolean

#End Region

    End Class

End Namespace
