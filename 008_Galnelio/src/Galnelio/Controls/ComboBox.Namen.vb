Namespace Galnelio.Controls

    Partial Class ComboBox

        ''' <summary>
        ''' Der gewählte Eintrag als sein Wert (die Listen tragen die Werte einer Aufzählung ein).
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property SelectedEnumValue As Object
            Get
                Return Me.SelectedItem
            End Get
        End Property

    End Class

End Namespace
