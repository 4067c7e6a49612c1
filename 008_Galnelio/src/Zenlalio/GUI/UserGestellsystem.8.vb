' Shows the clamp picture that matches the clamp system chosen in the combo box, and hides the
' picture box when the chosen value has no picture.
Imports Zenlalio.Typ.Extensions
Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Winkel
Imports Zenlalio.Helper
Imports Zenlalio.Berechnung
Imports Zenlalio.Berechnung.Interface
Imports Zenlalio.Typ
Imports Zenlalio.Artikel.Extensions
Imports Zenlalio.Typ.Item

Namespace Zenlalio.GUI

Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl

#Region "Form Controls"

#Region "comboKlemmsystem_SelectedIndexChanged"
    ''' <summary>
    ''' Four clamp system values each map to their own bitmap resource: plain and anodized
    ''' aluminium, and plain and anodized telescopic clamps. Any other value matches no case, so bmp
    ''' stays Nothing.
    ''' </summary>
    Private Sub comboKlemmsystem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)

        Dim selectedSystem As Klemmsystem = comboKlemmsystem.SelectedEnumValue
        Dim bmp As Bitmap = Nothing

        Select Case selectedSystem
            Case Klemmsystem.ALUMINIUM
                bmp = Global.My.Resources.Zenlalio.modulklemme_velterex_alu
            Case Klemmsystem.ALUMINIUM_ELOXIERT
                bmp = Global.My.Resources.Zenlalio.modulklemme_velterex_schwarz
            Case Klemmsystem.TELESKOPKLEMME
                bmp = Global.My.Resources.Zenlalio.modulklemme_velterex_alu_teleskopklemme
            Case Klemmsystem.TELESKOPKLEMME_ELOXIERT
                bmp = Global.My.Resources.Zenlalio.modulklemme_velterex_aluschwarz_teleskopklemme
        End Select

        ' When no picture matches, only Visible is cleared. The image shown before stays assigned
        ' to the box but cannot be seen.
        If Not bmp Is Nothing Then
            pbModulklemme.Image = bmp
            pbModulklemme.Visible = True
        Else
            pbModulklemme.Visible = False
        End If

    End Sub
#End Region

#End Region

End Class
End Namespace
