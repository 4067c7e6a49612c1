Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Masken die Liste füllen, lesen und setzen.
    ''' </summary>
    Partial Class ComboBoxLanguage

        ''' <summary>Leert die Liste.</summary>
        Public Sub Clear()
            Me.Items.Clear()
        End Sub

        ''' <summary>
        ''' Der Wert, an den die Liste gebunden ist: lesen gibt den gewählten Eintrag, setzen wählt den
        ''' Eintrag, der diesem Wert gleicht.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ControlBinding As Object
            Get
                Return Me.SelectedItem
            End Get
            Set(ByVal value As Object)
                Me.SelectedItem = value
            End Set
        End Property

        ''' <summary>Der gewählte Eintrag.</summary>
        Public Function getActualValue() As Object
            Return Me.SelectedItem
        End Function

        ''' <summary>Wählt den Eintrag an der Stelle, die der Wert (einer Aufzählung) angibt.</summary>
        Public Sub setSimpleListIdx(ByVal p_index As Object)
            Me.SelectedIndex = CInt(p_index)
        End Sub


        ''' <summary>Trägt einen Eintrag in die Liste ein.</summary>
        Public Function Add(ByVal p_item As Object) As Integer
            Return Me.Items.Add(p_item)
        End Function

    End Class

End Namespace
