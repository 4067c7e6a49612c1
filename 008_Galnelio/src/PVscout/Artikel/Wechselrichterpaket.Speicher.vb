Namespace PVscout.Artikel

    ' Used by Projekt.9.vb calcBillOfMaterials_Kombination: the storage the
    ' package brings into the bill of materials.
    Partial Public Class Wechselrichterpaket

        ' The battery system of the package (DC or AC side); Nothing until set.
        Public Property Batterietyp As Galnelio.Typ.PVSpeicherBerechnungssystem

        ' How many storage units the package uses; 0 until set.
        Public Property AnzahlSpeicher As Integer

        ' The storage's article number: the first of the storages that fit the package.
        Public ReadOnly Property SpeicherArtikelnummer As String
            Get
                If PassendeSpeicher Is Nothing OrElse PassendeSpeicher.Count = 0 Then Return String.Empty
                Return PassendeSpeicher(0)
            End Get
        End Property

    End Class

End Namespace
