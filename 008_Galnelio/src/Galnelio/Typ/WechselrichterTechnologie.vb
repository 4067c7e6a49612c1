' Gives the build of an inverter, with or without a transformer, as a text-key value. UNBEKANNT
' covers a build that is not known, and getItems lists all three for selection.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Bauart eines Wechselrichters: mit oder ohne Transformator. Zwei Werte sind gleich, wenn ihr
    ''' Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class WechselrichterTechnologie
        Inherits Base

        Public Shared UNBEKANNT As New WechselrichterTechnologie("WechselrichterTechnologie_UNBEKANNT")
        Public Shared TRAFO As New WechselrichterTechnologie("WechselrichterTechnologie_TRAFO")
        Public Shared TRAFOLOS As New WechselrichterTechnologie("WechselrichterTechnologie_TRAFOLOS")

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            MyBase.New(p_TextKey)
        End Sub

        ''' <summary>
        ''' UNBEKANNT comes first in the list, so a selection filled from it can show an inverter
        ''' whose build is not known. A fresh array is built on every call.
        ''' </summary>
        Public Shared Function getItems() As WechselrichterTechnologie()
            Return New WechselrichterTechnologie() {UNBEKANNT, TRAFO, TRAFOLOS}
        End Function

        Public Function Copy() As WechselrichterTechnologie
            Return New WechselrichterTechnologie(Me.TextKey)
        End Function

    End Class

End Namespace
