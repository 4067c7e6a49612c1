Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.Verkabelung

    ' Die Stränge der Verkabelung, wie der Ausdruck der Auslegung sie je Wechselrichter auflistet,
    ' von ihm her geschrieben: ein Strang je Strangkabel der Strecken, die am PV-Generator beginnen
    ' (Anzahl mal); sein Eingang ist der Punkt, an dem die Strecke endet.
    Partial Public Class Data

        ''' <summary>Der Punkt, an dem ein Strang ankommt.</summary>
        Public Class StrangEingang
            Public Property Name As String = String.Empty
        End Class

        ''' <summary>Ein Strang der Verkabelung.</summary>
        Public Class StrangDaten
            ''' <summary>Der MPP-Tracker des Strangs (die Kabelstrecke nennt keinen: 0, bis er gesetzt wird).</summary>
            Public Property MpptIndex As Integer
            Public Property Eingang As New StrangEingang
            Public Property Bezeichnung As String = String.Empty
            Public Property Strecke As IStrecke
        End Class

        ''' <summary>Die Stränge der Verkabelung.</summary>
        Public ReadOnly Property StrangArray As StrangDaten()
            Get
                Dim liste As New List(Of StrangDaten)
                Dim listen As List(Of StreckeList) = Me.getStreckenlisten()
                If listen Is Nothing Then Return liste.ToArray()
                For Each streckenliste As StreckeList In listen
                    If streckenliste Is Nothing OrElse streckenliste.StartIndex <> Galnelio.Typ.PerepherieIndex.PV.getWert() Then Continue For
                    For Each strecke As IStrecke In streckenliste.getStrecken()
                        If strecke Is Nothing Then Continue For
                        For n As Integer = 1 To Math.Max(1, strecke.Anzahl)
                            Dim strang As New StrangDaten With {.Strecke = strecke, .Bezeichnung = CStr(liste.Count + 1)}
                            If streckenliste.Nach IsNot Nothing Then strang.Eingang.Name = streckenliste.Nach.ToString()
                            liste.Add(strang)
                        Next
                    Next
                Next
                Return liste.ToArray()
            End Get
        End Property

        ''' <summary>Der Strang p_Index (Nothing außerhalb der Stränge).</summary>
        Public Function getStrang(ByVal p_Index As Integer) As StrangDaten
            Dim straenge As StrangDaten() = Me.StrangArray
            If p_Index < 0 OrElse p_Index >= straenge.Length Then Return Nothing
            Return straenge(p_Index)
        End Function

        ''' <summary>Ob am Strang p_Index ein Kabel liegt.</summary>
        Public Function istStrangBelegt(ByVal p_Index As Integer) As Boolean
            Dim strang As StrangDaten = Me.getStrang(p_Index)
            Return strang IsNot Nothing AndAlso strang.Strecke IsNot Nothing
        End Function

    End Class

End Namespace

Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ''' <summary>Der Artikel des Moduls eines Strangs mit seiner Bezeichnung.</summary>
        Public Class StrangModulArtikel
            Public Property PVModul As Galnelio.Artikel.PVModul
            ''' <summary>Die Bezeichnung des Moduls (ohne Hersteller: nur der Text der Bezeichnung).</summary>
            Public Function getBezeichnung(ByVal p_mitHersteller As Boolean) As String
                If PVModul Is Nothing Then Return String.Empty
                Dim text As String = If(PVModul.Bezeichnung Is Nothing, String.Empty, PVModul.Bezeichnung.ToString())
                If p_mitHersteller Then Return (PVModul.Hersteller & " " & text).Trim()
                Return text
            End Function
        End Class

        Public Class StrangModul
            Public Property Artikel As New StrangModulArtikel
        End Class

        Public Class StrangInfo
            Public Property Modul As New StrangModul
        End Class

        ''' <summary>
        ''' Die Angaben zum Strang p_Index für den Ausdruck der Auslegung (von ihm her geschrieben):
        ''' das Modul, das an seinem MPP-Tracker hängt.
        ''' </summary>
        Public Function getStrangInfo(ByVal p_Index As Integer) As StrangInfo
            Dim mppt As Integer = 0
            If Me.Verkabelung IsNot Nothing AndAlso Me.Verkabelung.getStrang(p_Index) IsNot Nothing Then mppt = Me.Verkabelung.getStrang(p_Index).MpptIndex
            Dim info As New StrangInfo
            info.Modul.Artikel.PVModul = Me.Modul(mppt)
            Return info
        End Function

    End Class

End Namespace
