Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ''' <summary>
        ''' Die berechnete Verschaltung (das Rechenmodell Galnelio.Verschaltung), aus der
        ''' KonvertToVerschaltung diesen Datensatz gebaut hat; Nothing, wenn er anders entstand. Über
        ''' sie erreichen Druck und Projekt die Werte, die nur das Rechenmodell hält.
        ''' </summary>
        Public Property BerechneteVerschaltung As Galnelio.Verschaltung

    End Class

End Namespace
