Namespace Datentypen

    Partial Public Class Anschlussklemme

        ''' <summary>
        ''' Setzt die Klemme auf leer: keine Stränge, keine Module, erster MPP-Tracker.
        ''' </summary>
        Private Sub Initialisiere()
            m_AnzStrings = 0
            m_AnzModuleProString = 0
            m_Mppt = 0
        End Sub

        ''' <summary>
        ''' Aus dem Aufrufer (PrintRangeDCPlan.4) geschrieben: die Module je Strang der Klemme; das Produkt mit
        ''' AnzahlStraenge ist 0 bei einer Klemme ohne Module oder ohne Stränge.
        ''' </summary>
        Public ReadOnly Property Anzahl() As Integer
            Get
                Return m_AnzModuleProString
            End Get
        End Property

    End Class

End Namespace
