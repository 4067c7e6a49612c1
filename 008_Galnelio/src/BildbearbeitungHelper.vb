''' <summary>
''' Aus den Aufrufern geschrieben (UserStoerobjekt.3, initPlatinumFarben/initFarben): die Hausfarben, mit denen die
''' Ausgaben ihre Panels färben, unter den Namen der Farben.
''' </summary>
Public NotInheritable Class BildbearbeitungHelper

    Public Shared ReadOnly Property VakuumLinearREorangerot As System.Drawing.Color
        Get
            Return System.Drawing.Color.OrangeRed
        End Get
    End Property

    Public Shared ReadOnly Property GalneLioFarbeMattschwarz As System.Drawing.Color
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

End Class
