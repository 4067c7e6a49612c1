Namespace Galnelio.Controls
''' <summary>
''' ComboBox, deren Items beim Setzen der Sprache neu aufgebaut werden. Bei Konstruktion der Class werden die Darstellungswerte gesetzt.
''' </summary>
<System.ComponentModel.DefaultEvent("SelectedIndexChanged")> Public Class ComboBoxLanguageSelfTranslatedClass
    Inherits System.Windows.Forms.ComboBox
    Implements Galnelio.Language.IControlMultiLanguage, Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Gibt den Wert des ausgewählten Items 
    ''' </summary>
    ''' <remarks>Solange die Text Property noch gesetzt wird, muss die Base Methode überschrieben werden!</remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Overrides Function ToString() As String
        ' With no selection there is no item to read, so an empty string is returned instead.
        If Me.SelectedIndex <> -1 Then
            Return Me.SelectedItem.ToString()
        End If
        Return String.Empty

    End Function
 
    ''' <summary>
    ''' Setzt die Sprache des Controls
    ''' </summary>
    ''' <remarks>Ist als normale Sub deklariet, da es nur für intern und nicht für außen von Belang ist. Lediglich selbiges Interface implementiert sein muss</remarks>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage

        Dim tmpObjects As Object()
        Dim selectedValueIsNothing As Boolean = False
        Dim selectedItemNumber As Integer

        ' Clearing the items resets the selection, so the position is captured first and restored
        ' after the rebuild.
        If Me.SelectedValue Is Nothing Then
            selectedValueIsNothing = True
            selectedItemNumber = Me.SelectedIndex
        Else
            selectedItemNumber = CInt(Me.SelectedValue)
        End If

        ' Items are copied out before Clear, since Clear empties the collection they would be read
        ' from.
        tmpObjects = Me.getItems()
        Me.Items.Clear()
        Dim selectedObjekt As Object

        For Each selectedObjekt In tmpObjects
            Me.Items.Add(selectedObjekt)
        Next

        If selectedValueIsNothing Then
            ' The same items are re-added in the same order, so the old index still points at the
            ' same entry; -1 leaves nothing selected.
            Me.SelectedIndex = selectedItemNumber
        Else
            Me.SelectedIndex = CInt(Me.SelectedValue)
        End If

    End Sub
    ''' <summary>
    ''' The control has no text key of its own; the getter always returns empty and the setter
    ''' discards the value.
    ''' </summary>
    Private Property TextKey As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' setzt die default Werte
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Sub New()
        MyBase.new()
        'Defaultwerte für die Anzeige
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        ' Colours and font are set through MyBase, because the shadowed properties below ignore
        ' assignments.
        MyBase.BackColor = Style.Color.ComboBox.getComboBoxDefaultBackColor

        If ModStyleVerwaltung.PVscout20Design Then
            MyBase.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
            MyBase.ForeColor = Global.ModPVscout.c_FirmenEinstellungen.farbeinstellungen.RegKartenDefaultForeColor
            MyBase.BackColor = Global.ModPVscout.c_FirmenEinstellungen.farbeinstellungen.regKartensubBackColor
            ' These later assignments replace the two above, so the colours end as black on grey
            ' 245,245,245.
            MyBase.ForeColor = Color.Black
            MyBase.BackColor = Color.FromArgb(245, 245, 245)
        End If
    End Sub


    Public Shadows Property Backcolor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)

        End Set
    End Property
    ''' <summary>
    ''' setzt die Forecolor eines Controls
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Shadows Sub setForecolor(ByVal p_color As Color)
        ' This is the only public way to change the text colour; the Forecolor setter discards its
        ' value.
        MyBase.ForeColor = p_color
    End Sub

    ''' <summary>
    ''' Get und Set für die Farbe des Textes
    ''' </summary>
    Public Shadows Property Forecolor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)

        End Set
    End Property
    Public Shadows Property Font As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)

        End Set
    End Property


    ''' <summary>
    ''' Liest die aktuellen Items der ComboBox aus
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Private Function getItems() As Object()

        Dim ItemList As New System.Collections.ArrayList
        Dim i As Integer

        For i = 0 To Me.Items.Count - 1

            ItemList.Add(Me.Items(i))

        Next i

        Return ItemList.ToArray(GetType(Object))


    End Function
End Class
End Namespace
