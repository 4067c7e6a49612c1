Namespace Data

    ''' <summary>
    ''' Die Daten einer Einheit zusammengehöriger PV-Module, wie sie mit der Dachzeichnung gespeichert werden.
    ''' </summary>
    Public Interface IGeneratoreinheit
        Inherits System.Xml.Serialization.IXmlSerializable
        ReadOnly Property ID As Integer
        Property PV_Module As IList(Of PVModul)
        Function getControl(ByVal pvmodule As IEnumerable(Of Controls.PVModul)) As Controls.IGeneratorEinheit
        Sub NachEinlesenAufrufen(ByVal pvmodule As IEnumerable(Of PVModul))
    End Interface

End Namespace
