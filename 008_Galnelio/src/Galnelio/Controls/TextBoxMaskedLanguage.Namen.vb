' Gives the control extra property names that mask designers set. Each one either forwards to the
' control's MinValue, MaxValue, CheckMinMaxValue or Maske, or, when auto-implemented, just holds
' what is set. Because several names share one target, the last assignment wins: setting Minimum
' to 0 and then MinWert to 5 leaves MinValue, Minimum and MinWert all reading 5. Every property
' carries Browsable(False), so none of them shows up in the property grid.
Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Designer der Masken die Eigenschaften dieses Steuerelements setzen;
    ''' jeder führt auf die Eigenschaft, die es dafür hat, oder hält den gesetzten Wert.
    ''' </summary>
    Partial Class TextBoxMaskedLanguage

        ''' <summary>
        ''' Minimum and MinWert are two names for MinValue; reading either returns the current
        ''' MinValue, whichever name set it.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Minimum As Decimal
            Get
                Return Me.MinValue
            End Get
            Set(ByVal value As Decimal)
                Me.MinValue = value
            End Set
        End Property

        ''' <summary>
        ''' Maximum and MaxWert likewise share MaxValue, so a later assignment through one overrides
        ''' an earlier one through the other.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Maximum As Decimal
            Get
                Return Me.MaxValue
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MinWert As Decimal
            Get
                Return Me.MinValue
            End Get
            Set(ByVal value As Decimal)
                Me.MinValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property MaxWert As Decimal
            Get
                Return Me.MaxValue
            End Get
            Set(ByVal value As Decimal)
                Me.MaxValue = value
            End Set
        End Property

        ''' <summary>
        ''' PruefeMinMax and CheckRange both read and write CheckMinMaxValue, so switching one
        ''' switches the other.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property PruefeMinMax As Boolean
            Get
                Return Me.CheckMinMaxValue
            End Get
            Set(ByVal value As Boolean)
                Me.CheckMinMaxValue = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public Property CheckRange As Boolean
            Get
                Return Me.CheckMinMaxValue
            End Get
            Set(ByVal value As Boolean)
                Me.CheckMinMaxValue = value
            End Set
        End Property

        ''' <summary>
        ''' DezimalStellen reads and writes Maske and takes a Globals.Enums.Maske value, not a
        ''' number.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property DezimalStellen As Globals.Enums.Maske
            Get
                Return Me.Maske
            End Get
            Set(ByVal value As Globals.Enums.Maske)
                Me.Maske = value
            End Set
        End Property

        ''' <summary>
        ''' From here on the properties are auto-implemented: each keeps the set value in its own
        ''' backing field and, in this file, passes it to no other property of the control.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Unit As String

        <System.ComponentModel.Browsable(False)> _
        Public Property BackColorOriginal As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property BorderColor As System.Drawing.Color

        <System.ComponentModel.Browsable(False)> _
        Public Property SelectAllOnFocus As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property EnterAsTab As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property ShowButton As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property Resourcetext As String

        <System.ComponentModel.Browsable(False)> _
        Public Property BorderVisible As Boolean

        <System.ComponentModel.Browsable(False)> _
        Public Property WholeNumbers As Boolean

    End Class

End Namespace
