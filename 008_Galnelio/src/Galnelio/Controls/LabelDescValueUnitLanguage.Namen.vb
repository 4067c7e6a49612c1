' Exposes the three inner labels (description, value, unit) as read-only properties so masks can
' reach and color them directly, and keeps TextKey as a plain held value.
Namespace Galnelio.Controls

    ''' <summary>
    ''' Die drei Beschriftungen des Steuerelements (Beschreibung, Wert, Einheit) unter den Namen, unter
    ''' denen die Masken sie einfärben.
    ''' </summary>
    Partial Public Class LabelDescValueUnitLanguage

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property LabelDescription As Galnelio.Controls.LabelLanguage
            Get
                Return Me.labDesc
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property LabelValue As Galnelio.Controls.LabelMaskedLanguage
            Get
                Return Me.labValue
            End Get
        End Property

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property LabelUnit As Galnelio.Controls.Label
            Get
                Return Me.labUnit
            End Get
        End Property

        ''' <summary>
        ''' TextKey only holds the assigned string; neither its getter nor its setter passes it to
        ''' any of the three labels.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property TextKey As String

    End Class

End Namespace
