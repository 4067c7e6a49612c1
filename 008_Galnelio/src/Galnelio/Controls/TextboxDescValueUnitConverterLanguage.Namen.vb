Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat.
    ''' </summary>
    Partial Class TextboxDescValueUnitConverterLanguage

        ''' <summary>
        ''' Welche Einheiten das Feld umrechnet, wie Unit.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property UnitConverter As UnitConverterCollection.UnitConverterEnum
            Get
                Return Me.Unit
            End Get
            Set(ByVal value As UnitConverterCollection.UnitConverterEnum)
                Me.Unit = value
            End Set
        End Property

    End Class

End Namespace
