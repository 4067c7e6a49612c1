' Shows a legend form with five colour panels, filled in order from very high to very low sun
' position with the shadow colours given to the constructor.
Partial Public Class FrmSchattenLegende
    Inherits FrmBase

    Public Sub New(ByVal p_VerschattungSchattenfarbeSonnenstandSehrHoch As System.Drawing.Color, _
                   ByVal p_VerschattungSchattenfarbeSonnenstandHoch As System.Drawing.Color, _
                   ByVal p_VerschattungSchattenfarbeSonnenstandNormal As System.Drawing.Color, _
                   ByVal p_VerschattungSchattenfarbeSonnenstandNiedrig As System.Drawing.Color, _
                   ByVal p_VerschattungSchattenfarbeSonnenstandSehrNiedrig As System.Drawing.Color)
        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()

        ' Runs after InitializeComponent so the designer-built panels exist before their colours
        ' are set.
        Me.init(p_VerschattungSchattenfarbeSonnenstandSehrHoch, p_VerschattungSchattenfarbeSonnenstandHoch, p_VerschattungSchattenfarbeSonnenstandNormal, p_VerschattungSchattenfarbeSonnenstandNiedrig, p_VerschattungSchattenfarbeSonnenstandSehrNiedrig)

    End Sub

    ''' <summary>
    ''' Maps each colour argument by position to one panel, so two swapped arguments simply swap
    ''' their legend entries.
    ''' </summary>
    Private Sub init(ByVal p_VerschattungSchattenfarbeSonnenstandSehrHoch As System.Drawing.Color, _
                             ByVal p_VerschattungSchattenfarbeSonnenstandHoch As System.Drawing.Color, _
                             ByVal p_VerschattungSchattenfarbeSonnenstandNormal As System.Drawing.Color, _
                             ByVal p_VerschattungSchattenfarbeSonnenstandNiedrig As System.Drawing.Color, _
                             ByVal p_VerschattungSchattenfarbeSonnenstandSehrNiedrig As System.Drawing.Color)
        ' The colours are kept only as panel background colours; panFarbe1 holds the very high sun
        ' position and panFarbe5 the very low one.
        Me.panFarbe1.BackColor = p_VerschattungSchattenfarbeSonnenstandSehrHoch
        Me.panFarbe2.BackColor = p_VerschattungSchattenfarbeSonnenstandHoch
        Me.panFarbe3.BackColor = p_VerschattungSchattenfarbeSonnenstandNormal
        Me.panFarbe4.BackColor = p_VerschattungSchattenfarbeSonnenstandNiedrig
        Me.panFarbe5.BackColor = p_VerschattungSchattenfarbeSonnenstandSehrNiedrig
    End Sub

End Class
