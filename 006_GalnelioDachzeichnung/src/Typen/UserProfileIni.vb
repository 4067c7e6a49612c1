Imports System.Drawing

''' <summary>
''' Einstellungen des Benutzerprofils fuer die Dachzeichnung.
''' </summary>
Public Class UserProfileIni
    Public Class Parameter
        Public Property KabelMarkierungsFarbe As Color = Color.Orange
        Public Property BemassungsFarbe As Color = Color.Black
    End Class

    Public Shared ReadOnly Property IniParam As New Parameter()
End Class
