Namespace Galnelio.Auslegung.MehrereDaecher.UebergabeParameter

    ''' <summary>
    ''' Abbruchsignal, das einer Auslegungsrechnung mitgegeben wird.
    ''' </summary>
    Public Class AuslegungCancel

    End Class

End Namespace
