Namespace Galnelio.Typ

    ''' <summary>
    ''' Art der Absicherung einer Leitung im AC-Anschlussplan. Zwei Werte sind gleich, wenn ihr
    ''' Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Sicherungstyp
        Inherits Base

        Public Shared KEINESICHERUNG As New Sicherungstyp("SICHERUNGSTYP_KEINESICHERUNG")
        Public Shared SCHMELZSICHERUNG As New Sicherungstyp("SICHERUNGSTYP_SCHMELZSICHERUNG")
        Public Shared SICHERUNGSAUTOMAT As New Sicherungstyp("SICHERUNGSTYP_SICHERUNGSAUTOMAT")

        ''' <summary>
        ''' Ein neuer Wert ist der erste der Auswahl (keine Sicherung): so zeigt die Seite des AC-Anschlussplans eine
        ''' fehlende Art, und so schreibt ItemHauptleitung eine fehlende Art vor dem Zähler.
        ''' </summary>
        Public Sub New()
            MyBase.New("SICHERUNGSTYP_KEINESICHERUNG")
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        Public Shared Function getItems() As Sicherungstyp()
            Return New Sicherungstyp() {KEINESICHERUNG, SCHMELZSICHERUNG, SICHERUNGSAUTOMAT}
        End Function

        Public Function Copy() As Sicherungstyp
            Return New Sicherungstyp(Me.TextKey)
        End Function

    End Class

End Namespace
