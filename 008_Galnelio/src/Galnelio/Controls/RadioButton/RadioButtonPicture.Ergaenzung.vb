Namespace Galnelio.Controls.RadioButton

    Partial Public Class RadioButtonPicture

        ''' <summary>
        ''' Written from its callers (Typ200.Standort.deselectGK, the terrain category pictures):
        ''' whether the picture is chosen; the picture's Checked under the name its callers use.
        ''' </summary>
        Public Property IsSelected As Boolean
            Get
                Return Me.Checked
            End Get
            Set(ByVal value As Boolean)
                Me.Checked = value
            End Set
        End Property

    End Class

End Namespace
