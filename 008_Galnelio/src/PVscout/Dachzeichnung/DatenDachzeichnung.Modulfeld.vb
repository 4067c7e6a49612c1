Namespace PVscout.Dachzeichnung

    ' Members the makers' module fields (*/Modulfeld/) read on the drawing data; written from
    ' those callers. Values with no source in the drawing are held (default until set).
    Partial Public Class DatenDachzeichnung

        Public Property IsTrapezblechAusrichtungHorizontal As Boolean
        Public Property SelectedRoofArea As Object

        ' The roof construction as the order data give it: the drawing's own roof construction type.
        Public Class DachkonstruktionAuftragsdaten
            Public Property Dachkonstruktion As Galnelio.Typ.Dachkonstruktion
        End Class
        Public ReadOnly Property DatenDachkonstruktionzuAuftragsdaten As DachkonstruktionAuftragsdaten
            Get
                Return New DachkonstruktionAuftragsdaten With {.Dachkonstruktion = Me.DachkonstruktionTyp}
            End Get
        End Property

        ' The roof members of the drawing, as the fields ask whether they run vertically.
        Public Class DachkonstruktionenDaten
            Public Property AusrichtungVertikal As Boolean
        End Class
        Public ReadOnly Property Dachkonstruktionen As DachkonstruktionenDaten
            Get
                Return New DachkonstruktionenDaten With {.AusrichtungVertikal = Me.DachKonstruktionenAusrichtungVertikal}
            End Get
        End Property

        ' The statics of the drawing: no load table is held, so the hook rate is the minimum of
        ' 1 per m² that the fields fall back to.
        Public Class Lastberechnungsdaten
            Public Function getHakenProQm(ByVal p_Modulgewicht As Decimal, ByVal p_Modulmass As Decimal, ByVal p_Schneelast As Decimal, ByVal p_Windlast As Decimal) As Decimal
                Return 1D
            End Function
        End Class
        Public Class Statikdaten
            Public ReadOnly Property Lastberechnung As New Lastberechnungsdaten
        End Class
        Public ReadOnly Property Statik As New Statikdaten

        ' The size of the drawing's module in m (width across, length along the slope; swapped in
        ' landscape), whichever module article the field hands in.
        Public Function GetModulGroesse(ByVal p_Modul As Object) As System.Drawing.SizeF
            Dim modul As Galnelio.[Interface].Zeichnung.IPVModul = TryCast(p_Modul, Galnelio.[Interface].Zeichnung.IPVModul)
            If modul Is Nothing Then modul = Me.Modul
            If modul Is Nothing Then Return System.Drawing.SizeF.Empty
            Dim breite As Single = CSng(modul.Breite_mm / 1000D)
            Dim laenge As Single = CSng(modul.Laenge_mm / 1000D)
            If Me.Querformat Then Return New System.Drawing.SizeF(laenge, breite)
            Return New System.Drawing.SizeF(breite, laenge)
        End Function

    End Class

End Namespace
