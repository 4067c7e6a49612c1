' A ComboBox whose entries can be retranslated in place and whose selection can be read and set as
' a text key. setLanguage rebuilds the item list from getItems and then reselects the previous
' entry by ID, by numeric value or by the item itself. While it does this, m_InsideSetLanguage
' stops the rebuild from being forwarded as SelectedIndexChanged. Selections made inside the class
' go through a shadowing private SelectedIndex, whose setter raises SelectedTextKeyChanged for
' ComboBoxItemLanguage entries. SelectedTextKey matches an entry's TextKey, or its ToString when
' the entry is not a language item.
Imports System.ComponentModel
Imports Galnelio.Helper
Imports Galnelio.Sprache

Namespace Galnelio.Controls
''' <summary>
''' Makes SelectedTextKeyChanged the event the designer wires up by default.
''' </summary>
<DefaultEvent("SelectedTextKeyChanged")> _
Public Class ComboBoxLanguage
    Inherits ComboBox
    Implements Galnelio.Sprache.IControlMultiLanguage
    Implements Galnelio.Language.IControlMultiLanguage

    ''' <summary>
    ''' True only while setLanguage restores the selection, so the shadowed SelectedIndexChanged is
    ''' not raised for that step.
    ''' </summary>
    Private m_InsideSetLanguage As Boolean

    ''' <summary>
    ''' Definierte Änderungen der SelectedTextKey
    ''' </summary>
    ''' <param name="p_TextKey"></param>
    ''' <remarks></remarks>
    Public Event SelectedTextKeyChanged(p_sender As Object, p_TextKey As String)

    ''' <summary>
    ''' Fehlermeldung, wenn jemand diese Event füllt.
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    <Obsolete("Bitte nur SelectedTextKeyChanged verweden!")>
    Public Shadows Event SelectedValueChanged(p_sender As Object, p_e As EventArgs)

    ''' <summary>
    ''' Raised from the base SelectedIndexChanged, except during setLanguage.
    ''' </summary>
    Public Shadows Event SelectedIndexChanged(p_sender As Object, p_e As EventArgs)

    ''' <summary>
    ''' Übersetzt die Controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setLanguage() Implements Galnelio.Sprache.IControlMultiLanguage.setLanguage, Galnelio.Language.IControlMultiLanguage.setLanguage
        ' The selection is saved before Items.Clear because clearing resets SelectedItem.
        Dim selected As Object = Nothing
        Dim isNumber As Boolean = False
        Dim oldValue As Decimal = 0D
        If Not Me.SelectedItem Is Nothing Then
            selected = Me.SelectedItem
            If TypeOf selected Is String Then
                ' A numeric string such as "2.50" is remembered as the decimal 2.5, so it can be
                ' found again after the items are rebuilt as Decimal values.
                If IsNumeric(selected) Then
                    isNumber = True
                    oldValue = Converter.ToDecimal(CStr(selected))
                End If
            End If
        End If
        Dim values As Object() = Me.getItems()
        Me.Items.Clear()
        For Each value As Object In values
            ' Strings are converted to Decimal only when the old selection was numeric; otherwise
            ' every value is added unchanged.
            If TypeOf value Is String AndAlso isNumber Then
                Me.Items.Add(Converter.ToDecimal(CStr(value)))
            Else
                Me.Items.Add(value)
            End If
        Next
        m_InsideSetLanguage = True
        ' ComboBoxItemListe entries are matched by ID rather than by reference, because the
        ' rebuilt list holds new item objects.
        Dim selectedList As ComboBoxItemListe = TryCast(selected, ComboBoxItemListe)
        If selectedList Is Nothing Then
            If isNumber Then
                For j As Integer = 0 To Me.Items.Count - 1
                    If TypeOf Me.Items(j) Is Decimal Then
                        Dim newValue As Decimal = 0D
                        ' Example: the old value 2.5 matches an item whose CStr form "2.5" parses
                        ' back to 2.5, and that item's index is selected.
                        If Decimal.TryParse(CStr(Me.Items(j)), newValue) Then
                            If newValue = oldValue Then
                                Me.SelectedIndex = j
                                Exit For
                            End If
                        End If
                    End If
                Next
            Else
                Me.SelectedItem = selected
            End If
        Else
            For i As Integer = 0 To Me.Items.Count - 1
                If TypeOf Me.Items(i) Is ComboBoxItemListe Then
                    ' ID is read through late binding on the untyped item; the TypeOf check before
                    ' it makes sure the member exists.
                    If selectedList.ID = Me.Items(i).ID Then
                        Me.SelectedIndex = i
                        Exit For
                    End If
                End If
            Next
        End If
        m_InsideSetLanguage = False
    End Sub

    Public Property TextKey() As String Implements Galnelio.Language.IControlMultiLanguage.TextKey, Galnelio.Sprache.IControlMultiLanguage.TextKey
        Get
            ' In the designer, a plain string item is returned as it is and a language item
            ' returns its TextKey. With no match the result is "".
            If DesignMode Then
                If (TypeOf Me.SelectedItem Is String) Then
                    Return Me.SelectedItem.ToString
                End If
                Dim itm = TryCast(Me.SelectedItem, ComboBoxItemLanguage)
                If Not itm Is Nothing Then
                    Return itm.TextKey
                End If
                Return ""
            Else
                Return Me.SelectedTextKey
            End If
        End Get
        Set(value As String)
            'OK, mach nichts!
        End Set
    End Property

    ''' <summary>
    ''' Setting a key that no item matches selects the first item. An empty list leaves the
    ''' selection unchanged.
    ''' </summary>
    <DefaultValue(""), Category("Galnelio"), Browsable(True), Description("Der Selektierte TextKey bzw. die ID")> _
    Public Property SelectedTextKey As String
        Get
            If Not Me.SelectedItem Is Nothing Then
                Dim b = TryCast(Me.SelectedItem, ComboBoxItemLanguage)
                If Not b Is Nothing Then
                    Return b.TextKey
                End If
                Return Me.SelectedItem.ToString
            End If
            Return ""
        End Get
        Set(value As String)
            If Not Me.Items Is Nothing Then
                For i As Integer = 0 To Me.Items.Count - 1
                    Dim itm = TryCast(Me.Items(i), ComboBoxItemLanguage)
                    If Not itm Is Nothing Then
                        ' Language items are compared by TextKey and all other items by ToString.
                        ' The first match wins, so duplicate keys always select the earliest
                        ' entry.
                        If itm.TextKey = value Then
                            Me.SelectedIndex = i
                            Return
                        End If
                    Else
                        If Me.Items(i).ToString = value Then
                            Me.SelectedIndex = i
                            Return
                        End If
                    End If
                Next
            End If
            If Me.Items.Count > 0 Then
                Me.SelectedIndex = 0
            End If
        End Set
    End Property

    <Description("Der selektierte Index"), Category("Galnelio"), DefaultValue(GetType(Integer), "-1"), Browsable(True)> _
    Private Shadows Property SelectedIndex As Integer
        Get
            Return MyBase.SelectedIndex
        End Get
        Set(value As Integer)
            ' Setting the base index first makes SelectedItem point at the new entry before its
            ' TextKey is reported.
            MyBase.SelectedIndex = value
            Dim itm = TryCast(Me.SelectedItem, ComboBoxItemLanguage)
            If Not itm Is Nothing Then
                RaiseEvent SelectedTextKeyChanged(Me, itm.TextKey)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Items der ComboBox in Form eines Objects
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Erwartet wird keine Object, sondern eine ComboBoxItemListe. Bitte fügen Sie ein String in der Form {id;description} hinzu</remarks>
    <DefaultValue(GetType(String()), Nothing), Category("Galnelio"), Browsable(False), Description("Die Items der ComboBox")> _
    Public Shadows ReadOnly Property Items() As ComboBox.ObjectCollection
        Get
            Return MyBase.Items
        End Get
    End Property

    Private Sub fillDropDownListe()
        ' The index is read before Items.Clear, which would reset it.
        Dim index As Integer = Me.SelectedIndex
        Dim textKeys As String() = Me.getTextKeys()
        Me.Items.Clear()
        If textKeys Is Nothing Then
            Return
        End If
        ' When there are no keys, the method returns with the list already cleared and the old
        ' index not restored.
        If textKeys.GetLength(0) > 0 Then
            For Each textKey As String In textKeys
                ' Rebuilding keeps only the keys returned by getTextKeys, so entries that are not
                ' ComboBoxItemLanguage are dropped.
                Me.Items.Add(New ComboBoxItemLanguage(textKey))
            Next
        Else
            Return
        End If
        Me.SelectedIndex = index
    End Sub

    Public Sub addItem(p_ComboBoxItemLang_TextKey As String)
        Me.Items.Add(New ComboBoxItemLanguage(p_ComboBoxItemLang_TextKey))
    End Sub

    Public Sub clearItems()
        Me.Items.Clear()
    End Sub

    ''' <summary>
    ''' Returns the shown text, so code calling toString gets what the user sees.
    ''' </summary>
    Public Shadows Function toString() As String
        Return Me.Text
    End Function

    Private Function getTextKeys() As String()
        Dim textKeys As New ArrayList
        For i As Integer = 0 To Me.Items.Count - 1
            Dim itm = TryCast(Me.Items(i), ComboBoxItemLanguage)
            If Not itm Is Nothing Then
                textKeys.Add(itm.TextKey)
            End If
        Next
        ' ArrayList.ToArray with GetType(String) creates a typed String array. When there are no
        ' language items, the result is an empty array.
        Return DirectCast(textKeys.ToArray(GetType(String)), String())
    End Function

    <Obsolete("Bitte nur SelectedTextKeyChanged verweden!")>
    Private Sub ComboBoxLang_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MyBase.SelectedIndexChanged
        ' Runs on every change of the base index, including changes that the shadowing
        ' SelectedIndex setter also reports.
        RaiseEvent SelectedTextKeyChanged(sender, Me.SelectedTextKey)
    End Sub

    Private Sub ComboBox_SelectedIndexChanged(p_sender As Object, p_e As EventArgs) Handles MyBase.SelectedIndexChanged
        If Not m_InsideSetLanguage Then
            RaiseEvent SelectedIndexChanged(p_sender, p_e)
        End If
    End Sub

    Private Sub UserControlDisposed(sender As Object, e As EventArgs)
        ' The class implements Galnelio.Language.IControlMultiLanguage, so this check holds for
        ' every instance, and the control is removed from UiCtrlSprache.
        If TypeOf Me Is Galnelio.Language.IControlMultiLanguage Then
            Global.PVscout.Sprache.UiCtrlSprache.Remove(Me)
        End If
    End Sub
End Class
End Namespace
