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

        <System.ComponentModel.Browsable(False)> _
        Public Property BorderColor As System.Drawing.Color

        ''' <summary>Trägt einen Eintrag in die Liste ein, wie Items.Add.</summary>
        Public Function addItem(ByVal p_item As Object) As Integer
            Return Me.Items.Add(p_item)
        End Function

        ''' <summary>Nimmt einen Eintrag aus der Liste, wie Items.Remove.</summary>
        Public Sub removeItem(ByVal p_item As Object)
            Me.Items.Remove(p_item)
        End Sub

        ''' <summary>Der gewählte Eintrag (die Daten der gewählten Zeile).</summary>
        Public Function GetData() As Object
            Return Me.SelectedItem
        End Function

        ''' <summary>Die Zeilen (Einträge) der Liste, zum Leeren und Füllen.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Rows As System.Windows.Forms.ComboBox.ObjectCollection
            Get
                Return Me.Items
            End Get
        End Property

    End Class

End Namespace
