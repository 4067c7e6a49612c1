Namespace Galnelio.Artikel

    Partial Public Class PvSpeicher

        ''' <summary>
        ''' Aus dem Aufrufer (FrmPVSpeicher.9, lv_WRKompatiblitaet_VisibleChanged) geschrieben: die Wechselrichter, mit
        ''' denen der Speicher in der Kompatibilitätsliste kombiniert wird (ein neuer Speicher beginnt mit einer leeren Liste).
        ''' </summary>
        Public Property KombinierbareWechselrichter As New List(Of String)

        ''' <summary>
        ''' Der Speicher, mit dem die Speicherrechnung für eine angehakte Zeile der Filterliste beginnt
        ''' (UserPVSpeicherFilter.getGewaehltePVSpeicher, aus dem Tag der Zeile): der Speicher der Zeile selbst.
        ''' </summary>
        Public Function GetStartarticle() As Galnelio.Interface.Elektrik.IPvSpeicher
            Return Me
        End Function

    End Class

End Namespace
