' Declares one position of a bill of materials: its number, a Decimal quantity, the article, the
' DachID and Copy from IObject.
Namespace Galnelio.Interface.BillOfMaterials

    ''' <summary>
    ''' Eine Position der Stückliste.
    ''' </summary>
    Public Interface IBillOfMaterialsItem
        Inherits Galnelio.Interface.Object.IObject

        Property Position As Integer
        ''' <summary>
        ''' Decimal rather than Integer, so a quantity can be fractional.
        ''' </summary>
        Property Anzahl As Decimal
        Property Artikel As Galnelio.Interface.Artikel.IArtikel
        Property DachID As Integer
    End Interface

End Namespace
