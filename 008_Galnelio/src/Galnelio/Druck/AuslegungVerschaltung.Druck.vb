Namespace Galnelio.Auslegung

''' <summary>
''' Die Werte der Verschaltung, die der Ausdruck der Auslegung liest, von ihren Aufrufern her
''' geschrieben: sie lesen die berechnete Verschaltung und die Verkabelung, die sie hält.
''' </summary>
Partial Public Class Verschaltung

    ''' <summary>Die Verkabelung der Verschaltung.</summary>
    Public ReadOnly Property VerkabelungsDaten As Galnelio.Auslegung.Verkabelung.Data
        Get
            Return Me.Verkabelung
        End Get
    End Property

    ''' <summary>Die Nennleistung des Generators in W (die der berechneten Verschaltung; ohne sie 0).</summary>
    Public Function getNominalVerschaltungsLeistung(ByVal p_alleWechselrichter As Boolean, ByVal p_mitModulen As Boolean, ByVal p_Einstellungen As Object) As Decimal
        If Me.BerechneteVerschaltung Is Nothing Then Return 0D
        Dim leistung As Decimal = Me.BerechneteVerschaltung.calcGesamtPVLeistung_W()
        If p_alleWechselrichter Then leistung *= Math.Max(1, Me.Wechselrichteranzahl)
        Return leistung
    End Function

    ''' <summary>
    ''' Die durch Einspeisemanagement begrenzte Nennleistung in kWp: die Nennleistung mal dem Anteil
    ''' p_Anteil der Regel (0,7 bei der 70-%-Regel, 0,6 bei der 60-%-Regel).
    ''' </summary>
    Public Function DieOptimierteNennleistung(ByVal p_Anteil As Decimal) As Decimal
        Return getNominalVerschaltungsLeistung(False, True, Nothing) / 1000D * p_Anteil
    End Function

End Class

End Namespace
