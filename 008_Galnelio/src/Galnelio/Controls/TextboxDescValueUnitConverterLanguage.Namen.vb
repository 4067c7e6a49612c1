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


        <System.ComponentModel.Browsable(False)> _
        Public Property fromValue As UnitConverterCollection.UnitConverterEnum
            Get
                Return Me.UnitConverter
            End Get
            Set(ByVal value As UnitConverterCollection.UnitConverterEnum)
                Me.UnitConverter = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property Toname As String

        <System.ComponentModel.Browsable(False)> _
        Public Property MaximumFrom As Decimal
            Get
                Return Me.MaxValueInBaseUnit
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValueInBaseUnit = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MaximumTo As Decimal
            Get
                Return Me.MaxValue
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property NurZahlen As Boolean
            Get
                Return Me.NumbersOnly
            End Get
            Set(ByVal value As Boolean)
                Me.NumbersOnly = value
            End Set
        End Property

        ''' <summary>Größter und kleinster zulässiger Wert (MaxValue/MinValue), wie Designer und Masken sie setzen.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property MaximumValue As Decimal
            Get
                Return Me.MaxValue
            End Get
            Set(value As Decimal)
                Me.MaxValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MinimumValue As Decimal
            Get
                Return Me.MinValue
            End Get
            Set(value As Decimal)
                Me.MinValue = value
            End Set
        End Property

        Public Sub setMaxValue(ByVal p_Wert As Decimal)
            Me.MaxValue = p_Wert
        End Sub

        Public Sub setMinValue(ByVal p_Wert As Decimal)
            Me.MinValue = p_Wert
        End Sub


    End Class

End Namespace
