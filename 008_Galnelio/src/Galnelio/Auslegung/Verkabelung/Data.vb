Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Datensatz einer Verkabelung für die Auslegung: Kabelstrecken und Stecker/Buchsen.
    ''' </summary>
    Public Class Data
        Public Property KabelStreckeListeArr As StreckeListeArray
        Public Property SteckerBuchseListe As Galnelio.Artikel.SteckerBuchseListe

        ''' <summary>Die Stecker-und-Buchse-Paare unter dem Namen, unter dem die Steckerliste (Projekt.11) sie setzt.</summary>
        Public Property SteckerBuchsen As Galnelio.Artikel.SteckerBuchseListe
            Get
                Return SteckerBuchseListe
            End Get
            Set(value As Galnelio.Artikel.SteckerBuchseListe)
                SteckerBuchseListe = value
            End Set
        End Property

        ''' <summary>Die Streckenlisten der Verkabelung unter dem Namen der Stückliste (Projekt.9).</summary>
        Public ReadOnly Property Kabellisten As StreckeListeArray
            Get
                Return KabelStreckeListeArr
            End Get
        End Property

        ''' <summary>Die Streckenlisten der Verkabelung unter dem Namen der Steckerliste.</summary>
        Public ReadOnly Property StreckenListe As StreckeListeArray
            Get
                Return KabelStreckeListeArr
            End Get
        End Property

        ''' <summary>
        ''' Die Streckenlisten nach ihrem Startpunkt (PerepherieIndex, wie StreckeList.StartIndex =
        ''' PerepherieIndex.getWert); ein Startpunkt ohne Liste gibt Nothing.
        ''' </summary>
        Public ReadOnly Property Kabelstrecken As Hashtable
            Get
                Dim tabelle As New Hashtable
                If KabelStreckeListeArr Is Nothing Then Return tabelle
                Dim punkte As Galnelio.Typ.PerepherieIndex() = {Galnelio.Typ.PerepherieIndex.PV, Galnelio.Typ.PerepherieIndex.MV1, Galnelio.Typ.PerepherieIndex.YST, Galnelio.Typ.PerepherieIndex.MV2, Galnelio.Typ.PerepherieIndex.DCF, Galnelio.Typ.PerepherieIndex.WR}
                For Each liste As StreckeList In KabelStreckeListeArr.StreckeListen
                    If liste Is Nothing Then Continue For
                    For Each punkt As Galnelio.Typ.PerepherieIndex In punkte
                        If punkt.getWert() = liste.StartIndex AndAlso Not tabelle.ContainsKey(punkt) Then tabelle.Add(punkt, liste)
                    Next
                Next
                Return tabelle
            End Get
        End Property

        ''' <summary>Die Streckenlisten der Verkabelung (Nothing ohne Streckenlisten).</summary>
        Public Function getStreckenlisten() As List(Of StreckeList)
            If KabelStreckeListeArr Is Nothing Then Return Nothing
            Return KabelStreckeListeArr.StreckeListen
        End Function
    End Class

End Namespace
