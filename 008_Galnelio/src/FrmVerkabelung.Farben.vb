Partial Public Class FrmVerkabelung

    ''' <summary>Hintergrund des Panels der Standardverkabelung: der Inhaltshintergrund des Designs.</summary>
    Private ReadOnly Property colorHintergrund As Color
        Get
            Return Global.Style.Color.Allgemein.getContentBackColor()
        End Get
    End Property

    ''' <summary>Die Rahmenlinien oben und unten am Panel: die Rahmenfarbe des Designs.</summary>
    Private ReadOnly Property colorRahmen As Color
        Get
            Return Global.Style.Color.Allgemein.getDefaultBorderColor()
        End Get
    End Property

End Class
