Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    ' Die Leitungsstücke, Kabelbilder und Beschriftungen der Verkabelungszeile, an die die Zeile ihre
    ' Klick- und Maus-Handler hängt und deren Bild und Farbe sie setzt. Für sie gibt es keinen
    ' Designer und keine Lage: sie sind angelegt, aber nicht auf die Zeile gesetzt; die Strecken
    ' erreicht man über die Menüpunkte der Zeile (m_kabelStrecke1Item ...).
    Friend WithEvents kabelLinie1 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie1", .Visible = False}
    Friend WithEvents kabelLinie2 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie2", .Visible = False}
    Friend WithEvents kabelLinie3 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie3", .Visible = False}
    Friend WithEvents kabelLinie4 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie4", .Visible = False}
    Friend WithEvents kabelLinie5 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie5", .Visible = False}
    Friend WithEvents kabelLinie6 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie6", .Visible = False}
    Friend WithEvents kabelLinie7 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie7", .Visible = False}
    Friend WithEvents kabelLinie8 As New Galnelio.Controls.PictureBox With {.Name = "kabelLinie8", .Visible = False}
    Friend WithEvents picKabelStrecke1 As New Galnelio.Controls.PictureBox With {.Name = "picKabelStrecke1", .Visible = False}
    Friend WithEvents picKabelStrecke2 As New Galnelio.Controls.PictureBox With {.Name = "picKabelStrecke2", .Visible = False}
    Friend WithEvents picKabelStrecke3 As New Galnelio.Controls.PictureBox With {.Name = "picKabelStrecke3", .Visible = False}
    Friend WithEvents picKabelStrecke4 As New Galnelio.Controls.PictureBox With {.Name = "picKabelStrecke4", .Visible = False}
    Friend WithEvents picKabelStrecke5 As New Galnelio.Controls.PictureBox With {.Name = "picKabelStrecke5", .Visible = False}
    Friend WithEvents picYSteckerPVKabel As New Galnelio.Controls.PictureBox With {.Name = "picYSteckerPVKabel", .Visible = False}
    Friend WithEvents picWRtoYStecker As New Galnelio.Controls.PictureBox With {.Name = "picWRtoYStecker", .Visible = False}
    Friend WithEvents picWRtoDCKabel As New Galnelio.Controls.PictureBox With {.Name = "picWRtoDCKabel", .Visible = False}
    Friend WithEvents picKabelWRtoMV1 As New Galnelio.Controls.PictureBox With {.Name = "picKabelWRtoMV1", .Visible = False}
    Friend WithEvents picKabelMV1toYStecker As New Galnelio.Controls.PictureBox With {.Name = "picKabelMV1toYStecker", .Visible = False}
    Friend WithEvents picDCtoMV1Kabel As New Galnelio.Controls.PictureBox With {.Name = "picDCtoMV1Kabel", .Visible = False}
    Friend WithEvents PictureBox3 As New Galnelio.Controls.PictureBox With {.Name = "PictureBox3", .Visible = False}
    Friend WithEvents openVerkabelungDCTrennschalterbisMV1 As New Galnelio.Controls.PictureBox With {.Name = "openVerkabelungDCTrennschalterbisMV1", .Visible = False}
    Friend WithEvents openVerkabelungMV1bisYStecker As New Galnelio.Controls.PictureBox With {.Name = "openVerkabelungMV1bisYStecker", .Visible = False}
    Friend WithEvents openInverkabelungMV1zuYStecker As New Galnelio.Controls.PictureBox With {.Name = "openInverkabelungMV1zuYStecker", .Visible = False}
    Friend WithEvents openInverkabelungMV1zuMV1 As New Galnelio.Controls.PictureBox With {.Name = "openInverkabelungMV1zuMV1", .Visible = False}
    Friend WithEvents openVerkabelungMV1bisPV As New Galnelio.Controls.PictureBox With {.Name = "openVerkabelungMV1bisPV", .Visible = False}
    Friend WithEvents openVerkabelungMV1bisMV2 As New Galnelio.Controls.PictureBox With {.Name = "openVerkabelungMV1bisMV2", .Visible = False}
    Friend WithEvents openInverkabelungMV1zuPV As New Galnelio.Controls.PictureBox With {.Name = "openInverkabelungMV1zuPV", .Visible = False}
    Friend WithEvents labKabelInfo As New System.Windows.Forms.Label With {.Name = "labKabelInfo", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp1 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp1", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp2 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp2", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp3 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp3", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp4 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp4", .Visible = False, .AutoSize = True}

    ''' <summary>
    ''' Setzt einen neuen Tooltip mit p_Text auf das Steuerelement der Zeile namens p_Name (wie
    ''' setToolTip ihn einstellt) und gibt ihn zurück, damit die Zeile ihn später entfernen kann.
    ''' Ohne ein Steuerelement dieses Namens bleibt der Tooltip leer.
    ''' </summary>
    Private Function addToolTipp(ByVal p_Name As String, ByVal p_Text As String) As ToolTip
        Dim tt As New ToolTip
        Dim treffer As Control() = Me.Controls.Find(p_Name, True)
        If treffer.Length > 0 Then setToolTip(tt, treffer(0), p_Text)
        Return tt
    End Function

    ''' <summary>Der Tooltiptext der Strecke ab der Station p_StartId (gettooltiptext).</summary>
    Private Function getToolTip(ByVal p_StartId As Galnelio.Typ.PerepherieIndex) As String
        Return gettooltiptext(p_StartId)
    End Function

    ''' <summary>True, wenn der Mauszeiger innerhalb des Steuerelements p_Sender steht.</summary>
    Private Function mouseIsInside(ByVal p_Sender As Object) As Boolean
        Dim steuerelement As Control = TryCast(p_Sender, Control)
        If steuerelement Is Nothing Then Return False
        Return steuerelement.RectangleToScreen(steuerelement.ClientRectangle).Contains(Cursor.Position)
    End Function

End Class
End Namespace
