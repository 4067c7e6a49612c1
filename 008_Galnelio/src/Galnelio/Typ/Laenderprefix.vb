Namespace Galnelio.Typ

    ''' <summary>
    ''' Länderpräfix der Länderfreigaben eines Projekts (das letzte Feld der Zeile eines Standorts in
    ''' der Standortliste); ohne Standort gilt DE.
    ''' </summary>
    Public Class Laenderprefix
        Inherits Base

        Public Shared ReadOnly DE As New Laenderprefix("DE")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

    End Class

End Namespace
