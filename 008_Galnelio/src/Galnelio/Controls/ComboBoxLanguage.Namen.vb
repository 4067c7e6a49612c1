Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Masken die Liste füllen, lesen und setzen.
    ''' </summary>
    Partial Class ComboBoxLanguage

        ''' <summary>
        ''' Gibt die Auswahländerung der Liste als SelectedIndexChanged dieser Klasse weiter
        ''' (ComboBox_SelectedIndexChanged hing an nichts, so erreichte keine Auswahl die Masken).
        ''' </summary>
        Public Sub New()
            AddHandler MyBase.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        End Sub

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

        ''' <summary>Der gewählte Eintrag als Wert der Aufzählung T (die Liste trägt deren Werte ein).</summary>
        Public Function getENUMValue(Of T)() As T
            Return CType(Me.SelectedItem, T)
        End Function

        ''' <summary>Der gewählte Eintrag als Wert (wie getSelected); ohne gewählten Wert der Vorgabewert p_Vorgabe.</summary>
        Public Function getValueAsEnum(ByVal p_Vorgabe As Galnelio.Typ.Base) As Galnelio.Typ.Base
            Dim wert As Galnelio.Typ.Base = Me.getSelected()
            If wert Is Nothing Then Return p_Vorgabe
            Return wert
        End Function

        ''' <summary>Wählt den Eintrag p_item.</summary>
        Public Sub selectItem(ByVal p_item As Object)
            Me.SelectedItem = p_item
        End Sub

        ''' <summary>Der gewählte Eintrag als ComboBoxItemLanguage (Nothing, wenn keiner gewählt ist).</summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property SelectedComboBoxItemLanguage As ComboBoxItemLanguage
            Get
                Return TryCast(Me.SelectedItem, ComboBoxItemLanguage)
            End Get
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

        ''' <summary>Wählt den Eintrag, der dem Wert p_wert (einer Auswahl wie Galnelio.Typ.Entscheidung) gleicht.</summary>
        Public Sub setSelected(ByVal p_wert As Galnelio.Typ.Base)
            Me.SelectedItem = p_wert
        End Sub

        ''' <summary>Der gewählte Eintrag als Wert (Nothing, wenn keiner gewählt oder er kein solcher Wert ist).</summary>
        Public Function getSelected() As Galnelio.Typ.Base
            Return TryCast(Me.SelectedItem, Galnelio.Typ.Base)
        End Function

        ''' <summary>Der gewählte Eintrag: lesen gibt ihn, setzen wählt den Eintrag, der dem Wert gleicht.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property currentValue As Object
            Get
                Return Me.SelectedItem
            End Get
            Set(ByVal value As Object)
                Me.SelectedItem = value
            End Set
        End Property

        ''' <summary>Der gewählte Eintrag (die Daten der gewählten Zeile).</summary>
        Public Function GetData() As Object
            Return Me.SelectedItem
        End Function

        ''' <summary>Der gewählte Eintrag.</summary>
        Public Function GetItem() As Object
            Return Me.SelectedItem
        End Function

        ''' <summary>Die Zeilen (Einträge) der Liste, zum Leeren und Füllen.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Rows As System.Windows.Forms.ComboBox.ObjectCollection
            Get
                Return Me.Items
            End Get
        End Property

        ''' <summary>Die Auswahlliste selbst (dieses Steuerelement ist die Liste).</summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property ComboBox As Galnelio.Controls.ComboBox
            Get
                Return Me
            End Get
        End Property

    End Class

End Namespace
