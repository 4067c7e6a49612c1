' Exposes the designer radio buttons of the lightning-protection part under other property names.
' Each property hands back the control object itself, so a caller that reads or sets its state
' works directly on the button on the form.
Namespace Galnelio
    ''' <summary>
    ''' Die Auswahlen des Blitzschutzteils unter den Namen, unter denen die Projektdatenmaske sie
    ''' liest und setzt.
    ''' </summary>
    Partial Class UserpartBlitzschutz

        Public ReadOnly Property rbBlitzschutz As Galnelio.Controls.RadioButton.RadioButtonLanguage
            Get
                Return rdbBlitzschutz
            End Get
        End Property

        Public ReadOnly Property rbKeinBlitzschutz As Galnelio.Controls.RadioButton.RadioButtonLanguage
            Get
                Return rdbKeinBlitzschutz
            End Get
        End Property

        Public ReadOnly Property rbTyp1 As Galnelio.Controls.RadioButton.RadioButtonLanguage
            Get
                Return rdbBlitzschutzTyp1
            End Get
        End Property

        Public ReadOnly Property rbTyp2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
            Get
                Return rdbBlitzschutzTyp2
            End Get
        End Property

        ''' <summary>
        ''' Despite the chk prefix, this property returns a radio button of the same type as the
        ''' other four, not a check box.
        ''' </summary>
        Public ReadOnly Property chkUessTyp2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
            Get
                Return rdbUessTyp2
            End Get
        End Property

    End Class
End Namespace
