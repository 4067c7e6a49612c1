Namespace Galnelio.Controls

    Partial Class ComboBoxLanguageSelfTranslatedClass

        ''' <summary>
        ''' Der gewählte Eintrag als sein Wert (die Liste trägt die Werte einer Aufzählung ein).
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property SelectedEnumValue As Object
            Get
                Return Me.SelectedItem
            End Get
        End Property

    End Class

End Namespace
