Namespace Galnelio.Artikel

    Partial Public Class PvSpeicher

        ''' <summary>
        ''' Aus dem Aufrufer (FrmPVSpeicher.9, lv_WRKompatiblitaet_VisibleChanged) geschrieben: die Wechselrichter, mit
        ''' denen der Speicher in der Kompatibilitätsliste kombiniert wird (ein neuer Speicher beginnt mit einer leeren Liste).
        ''' </summary>
        Public Property KombinierbareWechselrichter As New List(Of String)

    End Class

End Namespace
