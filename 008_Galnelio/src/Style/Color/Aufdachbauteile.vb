Namespace Style.Color
''' <summary>
''' Die Farben der Bügel (Glas und Profil), in denen der Ausdruck der Dachzeichnung sie füllt:
''' dieselben wie in der Dachzeichnung (VerblechungsFarben).
''' </summary>
Public Class Aufdachbauteile

    Private Shared ReadOnly s_Farben As New Galnelio.Dachzeichnung.VerblechungsFarben

    Public Shared ReadOnly Property BuegelGlas As System.Drawing.Color
        Get
            Return s_Farben.Farbe_Glas
        End Get
    End Property

    Public Shared ReadOnly Property BuegelProfil As System.Drawing.Color
        Get
            Return s_Farben.Farbe_Profil
        End Get
    End Property

End Class
End Namespace
