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


        ''' <summary>Der gewählte Eintrag; setzen wählt den Eintrag, der dem Wert gleicht.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Value As Object
            Get
                Return Me.SelectedItem
            End Get
            Set(ByVal value As Object)
                Me.SelectedItem = value
            End Set
        End Property

    End Class

End Namespace
