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
    Friend WithEvents labKabelInfo As New System.Windows.Forms.Label With {.Name = "labKabelInfo", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp1 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp1", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp2 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp2", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp3 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp3", .Visible = False, .AutoSize = True}
    Friend WithEvents m_infostrangMpp4 As New System.Windows.Forms.Label With {.Name = "m_infostrangMpp4", .Visible = False, .AutoSize = True}

End Class
End Namespace
