' Represents a roof rafter as a drawable element of the roof drawing, derived from PVObject, and
' stores its identifier and horizontal position in XML through IXmlSerializable. ReadXml and
' WriteXml share the element names "id" and "leftInCM", so only those two values survive a round
' trip. Setting RafterSize_cm drives the control width, and RedrawImage paints a bitmap using
' brushes and regions supplied by the owning roof and element collection. For CIS modules,
' SetContextMenuRail finds the module fields nearest above and below the mouse within the rafter's
' horizontal span. It shows the rail connection menu item only when both fields exist. Most
' members reach through parentRoofElemente and parentRoof.
Imports Galnelio.Dachzeichnung.Data
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Serialisation
Imports Galnelio.Typ
Imports Galnelio.Sprache

Namespace Galnelio.Dachzeichnung
''' <summary>
'''	Darstellung der Dachsparren in der Benutzeroberfläche.
''' </summary>
Public Class Rafter
    Inherits PVObject
    Implements IXmlSerializable

    ''' <summary>
    ''' Indexes into parentRoofElemente.ListeModulFelder of the nearest module field above (Oben)
    ''' and below (Unten) the mouse, as set by SetContextMenuRail. A value of -1 means no such field
    ''' was found.
    ''' </summary>
    Private m_idOben As Integer
    Private m_idUnten As Integer

    '--- Member für Mauszeigerbewegungen ----
    Private m_Clicked As Boolean
    Private newLocation As System.Drawing.Point ' the dot's location in form coordinates
    Private oldlocation As System.Drawing.Point ' the dot's location in form coordinates
    Private newMouseLocation As System.Drawing.Point ' The mouse's location in form coordinates
    Private oldMouselocation As System.Drawing.Point
    Private menuitemMouselocation As System.Drawing.Point
    '----------------------------------------

    '------- Xml Rowguide Storage Variable ------
    Private m_Size As Single
    ''' <summary>
    ''' Public horizontal position in centimetres, written and read as the "leftInCM" element.
    ''' </summary>
    Public leftInCM As Single
    '---------------------------------------------

    '------- Shift flag for MovePVObject Function
    Private m_Shiftflag As Boolean

    ''' <summary>
    ''' Returning Nothing is the usual IXmlSerializable contract. The element layout is defined only
    ''' by ReadXml and WriteXml.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim ende As String
        Dim endnode As String
        Try
            ' An empty element such as <x/> has no children and no separate end tag, so it is
            ' consumed whole and the fields keep their current values.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If

            '--------------------------------------------------------------------
            ' Bereich der Lesefunktion
            '--------------------------------------------------------------------
            ende = reader.LocalName
            reader.ReadStartElement(ende)
            ' Loops over the children until the end tag carrying the outer element's name.
            ' Unrecognised child elements are consumed and ignored. Non-element nodes such as
            ' whitespace are stepped over with Read, and the method is left if the stream ends.
            Do Until reader.LocalName = ende And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    endnode = reader.LocalName
                    If endnode = "id" Then
                        ID = XmlConvert.ToInt32(reader.ReadElementString)
                    ElseIf endnode = "leftInCM" Then
                        leftInCM = XmlConvert.ToSingle(reader.ReadElementString)
                    Else
                        reader.ReadElementString()
                    End If
                ElseIf Not reader.Read() Then
                    Exit Sub
                End If
            Loop
            ' Consumes the closing tag so the caller's reader stands after this element.
            reader.ReadEndElement()
        Catch ex As Exception
            ' Errors are only logged, and values assigned before the error remain set.
            Console.WriteLine("Fehler in XML-Import für Element Dachspoint: " & ex.StackTrace & " -> " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The caller writes the enclosing element. Only the two children that ReadXml recognises are
    ''' emitted, so size and selection are not stored.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        '################################################################
        '##### Wichtig: Die Elemente-Bezeichnungen dürfen nicht mehr geändert werden, da sie für die Zuweisung bei Vererbungen benötigt werden.
        '################################################################
        writer.WriteElementString("id", XmlConvert.ToString(ID))
        writer.WriteElementString("leftInCM", XmlConvert.ToString(leftInCM))
    End Sub

    Protected Sub InitializeComponent()
    End Sub

    Public Property RafterSize_cm() As Single
        Get
            Return m_Size
        End Get
        Set(ByVal value As Single)
            m_Size = value
            ' CInt rounds half to even, so 12.5 gives a width of 12 and 13.5 gives 14, while the
            ' getter still returns the exact Single.
            Me.Width = CInt(value)
        End Set
    End Property

    Private Sub RedrawImage()
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim p As Point
        Dim r As Rectangle
        Dim reg As Region

        Try
            'Bitmap als Image für PictureBox erzeugen
            bmp = New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(bmp)

            p = New Point(0, 0)
            r = New Rectangle(p, Me.Size)
            ' Fills the whole control area with the rafter brush the roof supplies for the current
            ' selection state.
            g.FillRectangle(parentRoofElemente.parentRoof.getBrushRafter(Me.Selected), r)

            'Selektiert? Farben ändern
            If Me.Selected Then
                p = New Point(0, 0)
                r = New Rectangle(p, Me.Size)
                Dim regBasis As Region = New Region(r)
                ' When selected, the region GetRandRegion returns for the full rectangle, with 1
                ' for each side, is painted light green over the base fill. Both regions are
                ' disposed after use.
                reg = parentRoofElemente.GetRandRegion(regBasis, 1, 1, 1, 1)
                g.FillRegion(Brushes.LightGreen, reg)
                reg.Dispose()
                regBasis.Dispose()
            End If

            Me.setPictureBoxImage(bmp)
            bmp = Nothing
            g.Dispose()
            g = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Überprüft, ob das Rafter sichtbar ist.
    ''' </summary>
    ''' <returns>true, wenn das Element im sichtbaren Bereich liegt, sonst false.</returns>
    ''' <remarks></remarks>
    Private Function IsRafterVisible() As Boolean
        If Me.parentRoofElemente IsNot Nothing Then
            ' Right > 0 excludes rafters lying entirely left of the origin. In WinForms,
            ' AutoScrollPosition.X is zero or negative, so subtracting it widens the limit by the
            ' scrolled distance: a client width of 800 scrolled by 300 gives a limit of 1100, and
            ' a Left of 1000 still counts as visible.
            If Me.Right > 0 Then
                If (Me.Left) <
                    (Me.parentRoofElemente.parentRoof.RoofFrame.ClientRectangle.Width - _
                        Me.parentRoofElemente.parentRoof.RoofFrame.AutoScrollPosition.X) _
                    Then

                    Return True
                Else
                    Return False
                End If
            End If
        End If

        ' In allen anderen Fällen false liefern.
        Return False

    End Function

    Private Sub picturebox_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Definiert das Kontextmenü der Railverbindung
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetContextMenuRail()
        Dim scalex As Single
        Dim scaley As Single

        Dim i As Integer
        Dim MenuItemTemp As Galnelio.Controls.Menue.MenuItem

        ' Only CIS modules get the rail connection search. For any other cell material, both
        ' indexes are reset to -1 and the menu item ends up hidden.
        If Me.parentRoofElemente.parentRoof.DatenZeichnung.PVModul.Zellenmaterial = Galnelio.Typ.Zellenmaterial.CIS Then
            m_idOben = -1
            m_idUnten = -1

            ' Festlegen der Zoomfaktoren
            scalex = Me.parentRoofElemente.ScaleFactor / Me.parentRoofElemente.parentRoof.ScaleFactor
            scaley = Me.parentRoofElemente.ScaleFactor / Me.parentRoofElemente.parentRoof.ScaleFactor

            ' Converts the mouse position into the Parent's client coordinates, the same system as
            ' Left and Right.
            Me.menuitemMouselocation = Me.Parent.PointToClient(Control.MousePosition)

            ' Ermitteln der Modulfelder, die ober- und unterhalb der Mausposition am nächsten liegen.
            For i = 0 To Me.parentRoofElemente.ListeModulFelder.Count - 1
                ' A field qualifies horizontally when its span overlaps the rafter's Left..Right
                ' after converting mm to cm, scaling, and adding half the roof point size plus
                ' OffsetXTemp_cm. For example, Left_mm 1000 at scale 2 with RoofpointSize_cm 10
                ' and OffsetXTemp_cm 20 gives 100*2+5+20 = 225. The third condition requires the
                ' field's bottom to lie at or above the offset mouse Y.
                If Me.Right >= Me.parentRoofElemente.ListeModulFelder(i).Left_mm / 10 * scalex + _
                            Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetXTemp_cm And _
                            Me.Left <= Me.parentRoofElemente.ListeModulFelder(i).Right_mm / 10 * scalex + _
                            Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetXTemp_cm And _
                            Me.menuitemMouselocation.Y - Me.parentRoofElemente.RoofpointSize_cm / 2 - Me.parentRoofElemente.OffsetYTemp_cm _
                            >= Me.parentRoofElemente.ListeModulFelder(i).Bottom_mm / 10 * scaley Then

                    ' Among the fields above, the one with the largest Bottom_mm, which is the
                    ' closest to the mouse, is kept. When two bottoms are equal, the first index
                    ' wins.
                    If m_idOben = -1 Then
                        m_idOben = i
                    ElseIf Me.parentRoofElemente.ListeModulFelder(i).Bottom_mm > Me.parentRoofElemente.ListeModulFelder(m_idOben).Bottom_mm Then
                        m_idOben = i
                    End If

                ElseIf Me.Right >= Me.parentRoofElemente.ListeModulFelder(i).Left_mm / 10 * scalex + _
                            Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetXTemp_cm And _
                            Me.Left <= Me.parentRoofElemente.ListeModulFelder(i).Right_mm / 10 * scalex + _
                            Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetXTemp_cm And _
                            Me.menuitemMouselocation.Y - Me.parentRoofElemente.RoofpointSize_cm / 2 - Me.parentRoofElemente.OffsetYTemp_cm _
                            <= Me.parentRoofElemente.ListeModulFelder(i).Top_mm / 10 * scaley Then

                    ' Fields whose top lies at or below the offset mouse Y are candidates below,
                    ' and the smallest Top_mm wins. A field spanning the mouse Y matches neither
                    ' branch.
                    If m_idUnten = -1 Then
                        m_idUnten = i
                    ElseIf Me.parentRoofElemente.ListeModulFelder(i).Top_mm < Me.parentRoofElemente.ListeModulFelder(m_idUnten).Top_mm Then
                        m_idUnten = i
                    End If
                End If
            Next
        Else
            m_idOben = -1
            m_idUnten = -1
        End If

        For Each MenuItemTemp In Me.ContextMenu.MenuItems
            If MenuItemTemp.Name = "MenuItemRailverbindung" Then
                ' The item stays hidden when either side has no field, including when the field
                ' list is empty. Both indexes remain stored after this method returns.
                If m_idOben = -1 Or m_idUnten = -1 Then
                    MenuItemTemp.Visible = False
                Else
                    MenuItemTemp.Visible = True
                End If
            End If
        Next

    End Sub

End Class
End Namespace
