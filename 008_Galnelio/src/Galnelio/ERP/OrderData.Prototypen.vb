Namespace Galnelio.ERP

    Partial Public Class OrderData

        ''' <summary>
        ''' Der Auftrag mit den Artikeln des Projekts (ModPVscout.12 reicht sie an der Stelle des
        ''' Liefertermins): the articles are held, the delivery date is the
        ''' day of the export.
        ''' </summary>
        Public Sub New(ByVal p_Customer As Kontakt.Kundendaten, ByVal p_DeliveryAddress As Kontakt.Projektdaten, ByVal p_ArtikelPrototypen As List(Of Galnelio.Artikel.Artikel), ByVal p_Positions As Stueckliste.BillOfMaterials, ByVal p_Additionals As Dictionary(Of String, String), ByVal p_NominalPower As Decimal, ByVal p_AnnualYield As Decimal)
            Me.New(p_Customer, p_DeliveryAddress, Date.Today, p_Positions, p_Additionals, p_NominalPower, p_AnnualYield)
            Me.ArtikelPrototypen = p_ArtikelPrototypen
        End Sub

        Public Property ArtikelPrototypen As List(Of Galnelio.Artikel.Artikel)

    End Class

End Namespace
