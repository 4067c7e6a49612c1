Namespace Galnelio.Controls.RadioButton
    Partial Public Class RadioButtonPicture

        ''' <summary>
        ''' Legt an, was die Schaltfläche liest und kein anderer Teil anlegt (aus den Aufrufern geschrieben): die beiden
        ''' Bildflächen, in die Me_ImageAdded das Bild und seine graue Kopie setzt, und die Farben je Zustand aus
        ''' Style.Color.RadioButtonPicture; Freigabe und Leertaste gehen an ihre Handler.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.tmpPictureBox = New System.Windows.Forms.PictureBox()
            Me.tmpPictureBoxDisabled = New System.Windows.Forms.PictureBox()
            c_defaultBackColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureDefaultBackcolor()
            c_defaultBorderColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureDefaultBorderColor()
            c_aktiveBackColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureAktiveBackcolor()
            c_aktiveBorderColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureAktiveBorderColor()
            c_mouseEnterBackColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureMouseEnterBackcolor()
            c_mouseEnterBorderColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureMouseEnterBorderColor()
            c_mouseDownBackColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureMouseDownBackcolor()
            c_mouseDownBorderColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureMouseDownBorderColor()
            c_enabledBackColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureEnabledBackColor()
            c_enabledBorderColor = Global.Style.Color.RadioButtonPicture.getRadioButtonPictureEnabledBorderColor()
            m_frameBackColor = c_defaultBackColor
            m_frameBorderColor = c_defaultBorderColor
            AddHandler Me.EnabledChanged, AddressOf RadioButtonPicture_EnabledChanged
            AddHandler Me.KeyPress, AddressOf RadioButtonPicture_KeyPress
        End Sub

        ''' <summary>
        ''' Used by Typ200.Standort.deselectGK, the terrain category pictures:
        ''' whether the picture is chosen; the picture's Checked under the name its callers use.
        ''' </summary>
        Public Property IsSelected As Boolean
            Get
                Return Me.Checked
            End Get
            Set(ByVal value As Boolean)
                Me.Checked = value
            End Set
        End Property

    End Class
End Namespace
