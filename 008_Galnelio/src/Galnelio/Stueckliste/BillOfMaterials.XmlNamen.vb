Namespace Galnelio.Stueckliste

    Partial Public Class BillOfMaterials

        ' Attribut- und Elementnamen der XML-Speicherung. STEM_ und SMID_ sind die Namen, die der
        ' XmlSerializer in WriteXml für die Liste der Positionen und für jede Position schreibt.
        Private Const MAME_ As String = "Name"
        Private Const ROID_ As String = "RoofID"
        Private Const FIID_ As String = "FieldID"
        Private Const STEM_ As String = "ArrayOfBillOfMaterialsItem"
        Private Const SMID_ As String = "BillOfMaterialsItem"
        Private Const GMDC_ As String = "GestellsystemDachCollection"

    End Class

End Namespace
