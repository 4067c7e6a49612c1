Namespace Galnelio.Artikel
    Partial Public Class PVModul
        ' Aus den Aufrufern (Bildschirme der Gestellsysteme) geschrieben.

        ''' <summary>Die Modulmaße ohne Rahmen in mm, wie der GarleRen-Bildschirm sie setzt; gehalten wie gesetzt.</summary>
        Public Property BreiteOhneRahmen_mm As Decimal
        Public Property LaengeOhneRahmen_mm As Decimal

        ''' <summary>Das Modul, mit dem ein Gestellsystem ohne gewähltes Modul angelegt wird: ein Modul mit den Grundwerten.</summary>
        Public Shared ReadOnly Property StandardModul As PVModul
            Get
                Return New PVModul()
            End Get
        End Property

        ''' <summary>Ob das Modul hochkant montiert wird (SingleFix); gehalten wie gesetzt.</summary>
        Public Property istHochkantMontage As Boolean

        ''' <summary>Der Anstellwinkel, den der Name nennt: 15 Grad hochkant.</summary>
        Public ReadOnly Property HochKantAnstellWinkel15Grad As Integer
            Get
                Return 15
            End Get
        End Property

        ''' <summary>Der Anstellwinkel, den der Name nennt: 10 Grad quer.</summary>
        Public ReadOnly Property QuerAnstellWinkel10Grad As Integer
            Get
                Return 10
            End Get
        End Property
    End Class
End Namespace
