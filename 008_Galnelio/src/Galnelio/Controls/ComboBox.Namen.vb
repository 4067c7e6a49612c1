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

        ''' <summary>
        ''' Trägt einen Eintrag mit dem Text p_Text ein, der unter seinem Schlüssel p_Key wiedergefunden wird
        ''' (removeItem(p_Key) nimmt ihn heraus); steht der Schlüssel schon in der Liste, bleibt es bei dem einen Eintrag.
        ''' </summary>
        Public Function addItem(ByVal p_Key As String, ByVal p_Text As String) As Integer
            For i As Integer = 0 To Me.Items.Count - 1
                If TypeOf Me.Items(i) Is EintragMitSchluessel AndAlso DirectCast(Me.Items(i), EintragMitSchluessel).Key = p_Key Then Return i
            Next
            Return Me.Items.Add(New EintragMitSchluessel(p_Key, p_Text))
        End Function

        ''' <summary>Nimmt den Eintrag mit dem Schlüssel p_Key heraus (oder den Eintrag, der p_Key selbst ist).</summary>
        Public Sub removeItem(ByVal p_Key As String)
            For i As Integer = Me.Items.Count - 1 To 0 Step -1
                If TypeOf Me.Items(i) Is EintragMitSchluessel AndAlso DirectCast(Me.Items(i), EintragMitSchluessel).Key = p_Key Then
                    Me.Items.RemoveAt(i)
                    Return
                End If
            Next
            Me.Items.Remove(p_Key)
        End Sub

        ''' <summary>Ein Eintrag der Liste, der seinen Text zeigt und seinen Schlüssel trägt.</summary>
        Public Class EintragMitSchluessel
            Public ReadOnly Property Key As String
            Public ReadOnly Property Text As String

            Public Sub New(ByVal p_Key As String, ByVal p_Text As String)
                Key = p_Key
                Text = p_Text
            End Sub

            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class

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
