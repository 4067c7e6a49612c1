' A user control that splits a pool of countries into three list boxes: available, released and
' blocked. Buttons move the selected countries between the available list and the other two, and
' the `Freigabe` property reads the released and blocked lists back into a new `Laenderfreigabe`.
' `m_Verfuegbare_Laender` is the shared pool. `fuelle_Laender` resets the available list from that
' pool, so the pool must be set before `setze_Freigabe` runs.
#Region "Imports"

Imports Galnelio.Artikel.Laenderfreigabe
Imports Galnelio.Lizenz

#End Region

Partial Public Class UserLaenderfreigabe
#Region "Attribute"

    ''' <summary>
    ''' Pool of all selectable countries; it stays Nothing until a list is passed to a constructor
    ''' or to `setze_Verfuegbare_Laender`.
    ''' </summary>
    Private m_Verfuegbare_Laender As List(Of Land)

#End Region
#Region "Eigenschaften"
    ''' <summary>
    ''' Returns a new list on every read, so filling the list box never hands out the pool list
    ''' itself.
    ''' </summary>
    Private ReadOnly Property Verfuegbare_Laender_Kopie() As List(Of Land)
        Get
            Return New List(Of Land)(m_Verfuegbare_Laender)
        End Get
    End Property
#End Region

#Region "Konstruktor"

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(verfuegbare_laender As List(Of Land))
        Me.New(verfuegbare_laender, Nothing)
    End Sub

    ''' <summary>
    ''' A given freigabe takes precedence, and `setze_Freigabe` refills the available list itself,
    ''' so that path also needs a non-null pool.
    ''' </summary>
    Public Sub New(verfuegbare_laender As List(Of Land), freigabe As Laenderfreigabe)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Me.Font = Style.Font.Allgemein.getDefaultMediumRegularFont
        Me.BackColor = Style.Color.Allgemein.getDefaultForeColor

        m_Verfuegbare_Laender = verfuegbare_laender

        If freigabe IsNot Nothing Then
            setze_Freigabe(freigabe)
        ElseIf verfuegbare_laender IsNot Nothing Then
            fuelle_Laender()
        End If

    End Sub


#End Region

#Region "Methoden"

#Region "public"

    Public Sub setze_Verfuegbare_Laender(verfuegbare_laender As List(Of Land))
        m_Verfuegbare_Laender = verfuegbare_laender
        fuelle_Laender()
    End Sub

    Private Sub fuelle_Laender()
        Me.lb_Verfuegbare_Laender.Items.Clear()
        ' The available list is rebuilt from the full pool, so countries that were released or
        ' blocked earlier show up as available again until `setze_Freigabe` takes them out.
        Me.lb_Verfuegbare_Laender.Items.AddRange(New List(Of Land)(Verfuegbare_Laender_Kopie).ToArray)
    End Sub

    ''' <summary>
    ''' Example: with pool {A, B, C}, released {A} and blocked {C}, the lists end as available {B},
    ''' released {A} and blocked {C}.
    ''' </summary>
    Public Sub setze_Freigabe(ByVal freigabe As Laenderfreigabe)
        fuelle_Laender()
        Me.lb_gesperrte_laender.Items.Clear()
        Me.lb_Freigegebene_Laender.Items.Clear()
        For Each _land In freigabe.getGesperrteLaender()
            fuege_land_zur_liste_hinzu(_land, Me.lb_gesperrte_laender)
        Next
        For Each _land In freigabe.getFreigegebeneLaender()
            fuege_land_zur_liste_hinzu(_land, Me.lb_Freigegebene_Laender)
        Next
    End Sub
#End Region

#Region "private"

    ''' <summary>
    ''' Takes the country out of the available list, matching it by the list's equality, and appends
    ''' it to the target list.
    ''' </summary>
    Private Sub fuege_land_zur_liste_hinzu(_land As Land, liste As ListBox)
        Me.lb_Verfuegbare_Laender.Items.Remove(_land)
        liste.Items.Add(_land)
    End Sub

    ''' <summary>
    ''' Counterpart of `fuege_land_zur_liste_hinzu`: removes the country from the given list and
    ''' appends it to the available list.
    ''' </summary>
    Private Sub entferne_land_aus_liste(_land As Land, liste As ListBox)
        liste.Items.Remove(_land)
        Me.lb_Verfuegbare_Laender.Items.Add(_land)
    End Sub

#End Region

#End Region


#Region "Event Handler"

    Private Sub btn_land_freigegeben_Click(sender As Object, e As EventArgs) Handles btn_land_freigegeben.Click
        ' die Selected Item Collection ist nach dem hinzufügen zu einer anderen Liste ungültig
        Dim t As New List(Of Land)
        For Each _land As Land In lb_Verfuegbare_Laender.SelectedItems
            t.Add(_land)
        Next
        ' The two helper calls net out to a move. `entferne_land_aus_liste` puts the country back
        ' into the available list, and `fuege_land_zur_liste_hinzu` removes it from there again
        ' before adding it to the released list.
        For Each _land As Land In t
            entferne_land_aus_liste(_land, lb_Verfuegbare_Laender)
            fuege_land_zur_liste_hinzu(_land, lb_Freigegebene_Laender)
        Next

    End Sub

    Private Sub btn_land_freigegeben_entfernen_Click(sender As Object, e As EventArgs) Handles btn_land_freigegeben_entfernen.Click
        Dim t As New List(Of Land)
        For Each _land As Land In lb_Freigegebene_Laender.SelectedItems
            t.Add(_land)
        Next
        ' Here the second call removes the country from the available list and re-adds it, so it
        ' ends up appended to the end of the available list.
        For Each _land As Land In t
            entferne_land_aus_liste(_land, lb_Freigegebene_Laender)
            fuege_land_zur_liste_hinzu(_land, lb_Verfuegbare_Laender)
        Next
    End Sub

    Private Sub btn_land_gesperrt_Click(sender As Object, e As EventArgs) Handles btn_land_gesperrt.Click
        ' die Selected Item Collection ist nach dem hinzufügen zu einer anderen Liste ungültig
        Dim t As New List(Of Land)
        For Each _land As Land In lb_Verfuegbare_Laender.SelectedItems
            t.Add(_land)
        Next
        For Each _land As Land In t
            entferne_land_aus_liste(_land, lb_Verfuegbare_Laender)
            fuege_land_zur_liste_hinzu(_land, lb_gesperrte_laender)
        Next
    End Sub

    Private Sub btn_land_gesperrt_entfernen_Click(sender As Object, e As EventArgs) Handles btn_land_gesperrt_entfernen.Click
        Dim t As New List(Of Land)
        For Each _land As Land In lb_gesperrte_laender.SelectedItems
            t.Add(_land)
        Next
        For Each _land As Land In t
            entferne_land_aus_liste(_land, lb_gesperrte_laender)
            fuege_land_zur_liste_hinzu(_land, lb_Verfuegbare_Laender)
        Next
    End Sub

#End Region

#Region "Getter"

    ''' <summary>
    ''' Each read builds a new object from the current list contents.
    ''' </summary>
    Public ReadOnly Property Freigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
        Get
            Return erzeuge_Freigabe()
        End Get
    End Property
    ''' <summary>
    ''' Countries keep the order in which their list boxes show them.
    ''' </summary>
    Private Function erzeuge_Freigabe() As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe
        Dim _freigegebeneLaender As New List(Of Land)
        Dim _gesperrteLaender As New List(Of Land)

        For Each _land As Land In lb_Freigegebene_Laender.Items
            _freigegebeneLaender.Add(_land)
        Next

        For Each _land As Land In lb_gesperrte_laender.Items
            _gesperrteLaender.Add(_land)
        Next

        Dim _freigabe As New Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe(_freigegebeneLaender, _gesperrteLaender)

        Return _freigabe

    End Function

#End Region

End Class
