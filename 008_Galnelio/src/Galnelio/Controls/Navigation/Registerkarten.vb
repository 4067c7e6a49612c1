' Draws a row of tab cards from parallel title and ID lists and keeps the controls named by those
' IDs in step with the selection. addRegisterkarte appends to both lists, and the first card added
' becomes the selected one. setAktive and its aliases switch the selection, show only the selected
' card's controls and raise SelectedIndexChangedRegister. OnPaint lays the cards out from
' StartIndex, stores each drawn card's rectangle in m_Flaechen and counts the cards that no longer
' fit. The mouse handlers hit-test against those rectangles, so clicks and hover only reach cards
' that the last paint drew.
Namespace Galnelio.Controls.Navigation

    ''' <summary>
    ''' Eine Reihe von Registerkarten: jede hat einen Titel und eine ID, meist den Namen des Controls
    ''' (Panel, Bild ...) der Form, das sie zeigt. Die gewählte Karte zeigt ihr Control und verbirgt
    ''' die der anderen Karten. Ein Klick auf eine Karte wählt sie und löst Click aus; die Karten
    ''' werden ab StartIndex gezeichnet, AnzahlWeitererRegisterkartenChanged meldet, wie viele rechts
    ''' keinen Platz mehr haben.
    ''' </summary>
    <System.ComponentModel.DefaultEvent("Click")>
    Public Class Registerkarten
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Raised only by setAktive, with the chosen ID; setting SelectedID directly repaints but
        ''' neither raises this nor changes which controls are visible.
        ''' </summary>
        Public Event SelectedIndexChangedRegister(ByVal p_Sender As Object, ByVal p_SelectedIndex As String)
        Public Event StartIndexChanged(ByVal p_Sender As Object, ByVal p_StartIndex As Integer)
        ''' <summary>
        ''' Carries how many cards were left undrawn, counted from the first card that did not fit
        ''' to the end of the list; OnPaint raises it only when that count changes.
        ''' </summary>
        Public Event AnzahlWeitererRegisterkartenChanged(ByVal p_Sender As Object, ByVal p_AnzahlWeitererRegisterkarten As Integer)
        Public Event RegisterkartenMouseOver(ByVal p_Sender As Object, ByVal p_EventArgs As System.EventArgs, ByVal p_GroupName As String)

        Private Const KARTEN_ABSTAND As Integer = 2
        Private Const TEXT_RAND As Integer = 12

        ''' <summary>
        ''' m_Titel and m_IDs are parallel, so index i in both describes the same card; m_Flaechen
        ''' holds the rectangles from the last paint, and its entry i belongs to card StartIndex +
        ''' i.
        ''' </summary>
        Private ReadOnly m_Titel As New List(Of String)
        Private ReadOnly m_IDs As New List(Of String)
        Private ReadOnly m_Flaechen As New List(Of Rectangle)
        Private m_SelectedID As String
        Private m_StartIndex As Integer
        ''' <summary>
        ''' Starts at -1, a count no paint can yield, so the first paint always raises
        ''' AnzahlWeitererRegisterkartenChanged, even when no card is hidden.
        ''' </summary>
        Private m_AnzahlWeitere As Integer = -1
        Private m_MouseOverID As String

        Public Sub New()
            MyBase.New()
            ' OnPaint clears and draws the whole surface itself; ResizeRedraw repaints on every
            ' resize, so the hidden-card count follows the width.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property TextKey As String

        ''' <summary>Hintergrund der Fläche ohne Karten; leer: die Farbe des Designs.</summary>
        Public Property WithoutTextBG As System.Drawing.Color

        ''' <summary>Das Control, in dem die Controls der Karten gesucht werden; ohne: die Form.</summary>
        Public Property ParentPanel As Control

        Public Property SelectedID As String
            Get
                Return m_SelectedID
            End Get
            Set(ByVal value As String)
                m_SelectedID = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Die ID der aktiven Karte, wie SelectedID.</summary>
        Public Property AktiveRegisterkarte As String
            Get
                Return Me.SelectedID
            End Get
            Set(ByVal value As String)
                Me.SelectedID = value
            End Set
        End Property

        ''' <summary>Die erste gezeichnete Karte (Blättern bei zu vielen Karten).</summary>
        Public Property StartIndex As Integer
            Get
                Return m_StartIndex
            End Get
            Set(ByVal value As Integer)
                ' Clamps into 0 to count-1, or to 0 when there are no cards; with five cards, 9
                ' becomes 4 and -2 becomes 0. An unchanged value neither repaints nor raises
                ' StartIndexChanged.
                value = Math.Max(0, Math.Min(value, Math.Max(0, m_IDs.Count - 1)))
                If value = m_StartIndex Then Return
                m_StartIndex = value
                Invalidate()
                RaiseEvent StartIndexChanged(Me, m_StartIndex)
            End Set
        End Property

        Public Sub addRegisterkarte(ByVal p_Titel As String, ByVal p_ID As String)
            m_Titel.Add(p_Titel)
            m_IDs.Add(p_ID)
            ' die erste Karte ist die gewählte: ihr Control wird gezeigt (die Seiten der Dialoge stehen unsichtbar im Designer)
            If m_SelectedID Is Nothing Then
                m_SelectedID = p_ID
                zeigeControls()
            End If
            Invalidate()
        End Sub

        ''' <summary>Karte für das Control p_ID mit dem Text zum Schlüssel p_TextKey; p_Bild bleibt ungenutzt.</summary>
        Public Sub createNewRegister(ByVal p_ID As String, ByVal p_Bild As String, ByVal p_TextKey As String)
            addRegisterkarte(Galnelio.Sprache.Sprache.getText(p_TextKey), p_ID)
        End Sub

        ''' <summary>Entfernt alle Karten; danach ist keine gewählt.</summary>
        Public Sub Clear()
            m_Titel.Clear()
            m_IDs.Clear()
            m_Flaechen.Clear()
            ' The lists are emptied, but the controls named by the old IDs keep whatever
            ' visibility they had.
            m_SelectedID = Nothing
            m_StartIndex = 0
            Invalidate()
        End Sub

        Public Function getID(ByVal p_Index As Integer) As String
            If p_Index < 0 OrElse p_Index >= m_IDs.Count Then Return Nothing
            Return m_IDs(p_Index)
        End Function

        Public Function getTitelAllerRegisterkarte() As List(Of String)
            Return New List(Of String)(m_Titel)
        End Function

        ''' <summary>Neue Titel der Karte vor der gewählten, der gewählten und der nach ihr.</summary>
        Public Sub UpdateNames(ByVal p_Lastname As String, ByVal p_Selectedname As String, ByVal p_Nextname As String)
            ' With the first card selected (index 0) there is no earlier card, so p_Lastname is
            ' ignored; p_Nextname is ignored the same way for the last card. If no card is
            ' selected, nothing changes.
            Dim index As Integer = m_IDs.IndexOf(m_SelectedID)
            If index < 0 Then Return
            If index > 0 Then m_Titel(index - 1) = p_Lastname
            m_Titel(index) = p_Selectedname
            If index + 1 < m_Titel.Count Then m_Titel(index + 1) = p_Nextname
            Invalidate()
        End Sub

        ''' <summary>Wählt die Karte p_ID und zeigt ihr Control.</summary>
        Public Sub setAktive(ByVal p_ID As String)
            ' IDs that are not in the list are ignored, leaving the selection, the visibility and
            ' the event unchanged.
            If Not m_IDs.Contains(p_ID) Then Return
            m_SelectedID = p_ID
            zeigeControls()
            Invalidate()
            RaiseEvent SelectedIndexChangedRegister(Me, p_ID)
        End Sub

        Public Sub selectRegisterkarte(ByVal p_ID As String)
            setAktive(p_ID)
        End Sub

        Public Sub showRegisterkarte(ByVal p_ID As String)
            setAktive(p_ID)
        End Sub

        Public Sub zeigeRegisterkarte(ByVal p_ID As String)
            setAktive(p_ID)
        End Sub

        Public Sub aktiviereRegisterkarte(ByVal p_ID As String)
            setAktive(p_ID)
        End Sub

        Public Sub setSelectedID(ByVal p_ID As String)
            setAktive(p_ID)
        End Sub

        Private Sub zeigeControls()
            ' Searches the parent of ParentPanel when it has one, otherwise the form; before the
            ' control sits on a form there is nowhere to search, so nothing is shown or hidden.
            Dim suchIn As Control = If(ParentPanel IsNot Nothing AndAlso ParentPanel.Parent IsNot Nothing, ParentPanel.Parent, CType(FindForm(), Control))
            If suchIn Is Nothing Then Return
            For Each id As String In m_IDs
                If String.IsNullOrEmpty(id) Then Continue For
                ' Find searches recursively by name, so every nested control whose name equals an
                ' ID is made visible only if that ID is the selected one.
                For Each ctrl As Control In suchIn.Controls.Find(id, True)
                    ctrl.Visible = (id = m_SelectedID)
                Next
            Next
        End Sub

        Private Function karteBei(ByVal p_Punkt As Point) As Integer
            For i As Integer = 0 To m_Flaechen.Count - 1
                ' Turns the position among the drawn cards back into a list index by adding
                ' StartIndex; -1 means the point hit no card, for example in the KARTEN_ABSTAND
                ' gap between two cards.
                If m_Flaechen(i).Contains(p_Punkt) Then Return m_StartIndex + i
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            Dim index As Integer = karteBei(e.Location)
            ' Clicks on the background between or beside the cards do nothing: no selection and no
            ' Click.
            If index >= 0 Then
                setAktive(m_IDs(index))
                MyBase.OnMouseClick(e)
                ' OnClick is called here with plain EventArgs, so the override below lets it
                ' through, while the framework's own click with MouseEventArgs is dropped.
                OnClick(EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            ' Click is raised from OnMouseClick only when a card was hit.
            If TypeOf e Is MouseEventArgs Then Return
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim index As Integer = karteBei(e.Location)
            Dim id As String = If(index >= 0, m_IDs(index), Nothing)
            ' Repaints and raises RegisterkartenMouseOver only when the hovered card changes, not
            ' on every move within the same card.
            If id <> m_MouseOverID Then
                m_MouseOverID = id
                Invalidate()
                If id IsNot Nothing Then RaiseEvent RegisterkartenMouseOver(Me, e, id)
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            ' Clears the hover highlight when the pointer leaves the control.
            m_MouseOverID = Nothing
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim hintergrund As System.Drawing.Color = If(WithoutTextBG.IsEmpty, Style.Color.Registerkarten.getRegisterkartenWithoutTextTopBackcolor(), WithoutTextBG)
            g.Clear(hintergrund)
            ' Rebuilt on every paint, so hit-testing follows the current layout, StartIndex and
            ' titles.
            m_Flaechen.Clear()
            Dim x As Integer = Padding.Left
            Dim hoehe As Integer = Math.Max(1, ClientSize.Height - Padding.Vertical)
            Dim weitere As Integer = 0
            For i As Integer = m_StartIndex To m_Titel.Count - 1
                Dim titel As String = If(m_Titel(i), String.Empty)
                ' Each card is as wide as its text plus TEXT_RAND on both sides, so 60 pixels of
                ' text give a card 84 pixels wide.
                Dim breite As Integer = TextRenderer.MeasureText(titel, Font).Width + 2 * TEXT_RAND
                ' The first card in the row is always drawn, even if it is wider than the space.
                ' After that, a card that would cross the right padding stops the loop and the
                ' rest count as hidden: with 10 cards and the break at i = 7, 3 are hidden.
                If x + breite > ClientSize.Width - Padding.Right AndAlso m_Flaechen.Count > 0 Then
                    weitere = m_Titel.Count - i
                    Exit For
                End If
                Dim flaeche As New Rectangle(x, Padding.Top, breite, hoehe)
                m_Flaechen.Add(flaeche)
                ' Selection wins over hover, so a selected card under the mouse keeps the selected
                ' colour.
                Dim gewaehlt As Boolean = (m_IDs(i) = m_SelectedID)
                Dim ueber As Boolean = (m_IDs(i) = m_MouseOverID)
                Dim farbe As System.Drawing.Color
                If gewaehlt Then
                    farbe = Style.Color.Registerkarten.getRegisterkartenTopHighlightBackcolor()
                ElseIf ueber Then
                    farbe = Style.Color.Registerkarten.getRegisterkartenBottomHighlightBackcolor()
                Else
                    farbe = Style.Color.Registerkarten.getRegisterkartenTopBackcolor()
                End If
                Using pinsel As New SolidBrush(farbe)
                    g.FillRectangle(pinsel, flaeche)
                End Using
                Using stift As New Pen(If(gewaehlt, Style.Color.Registerkarten.getRegisterkartenBottomAktiveBorderColor(), Style.Color.Registerkarten.getRegisterkartenBottomBorderColor()))
                    ' Width and height minus one keep the border inside the card's rectangle.
                    g.DrawRectangle(stift, flaeche.X, flaeche.Y, flaeche.Width - 1, flaeche.Height - 1)
                End Using
                Dim schrift As System.Drawing.Color = If(gewaehlt, Style.Color.Registerkarten.getRegisterkartenAktiveForecolor(), Style.Color.Registerkarten.getRegisterkartenDefaultForecolor())
                TextRenderer.DrawText(g, titel, Font, flaeche, schrift, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                x += breite + KARTEN_ABSTAND
            Next
            If weitere <> m_AnzahlWeitere Then
                m_AnzahlWeitere = weitere
                RaiseEvent AnzahlWeitererRegisterkartenChanged(Me, weitere)
            End If
        End Sub

    End Class

End Namespace
