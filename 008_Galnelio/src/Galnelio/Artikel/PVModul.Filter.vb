Namespace Galnelio.Artikel

    Partial Public Class PVModul

        ''' <summary>Ob das Modul zur aktuellen Generation gehört (der Modulfilter wählt danach).</summary>
        Public Property Aktuell As Boolean = True

        ''' <summary>Länder, für die das Modul freigegeben ist (Nothing: alle), wie beim Wechselrichter.</summary>
        Public Property Laenderfreigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe

    End Class

End Namespace
