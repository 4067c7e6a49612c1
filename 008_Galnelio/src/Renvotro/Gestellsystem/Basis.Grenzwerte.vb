Namespace Renvotro.Gestellsystem
    Partial Public MustInherit Class Basis

        ''' <summary>
        ''' Die gemeinsamen Grenzwerte der Schienen und Klemmen, die die zweilagigen Systeme in ihrem
        ''' Shared Sub New setzen (Schienenlänge, Klemmabstände, Toleranz, in Metern).
        ''' </summary>
        Protected Shared c_MIN_SCHIENENLAENGE_M As Decimal
        Protected Shared c_MAX_SCHIENENLAENGE_M As Decimal
        Protected Shared c_MITTELKLEMMASTAND_M As Decimal
        Protected Shared c_ENDKLEMMABSTAND_M As Decimal
        Protected Shared c_TOLERANZ_M As Decimal

    End Class
End Namespace
