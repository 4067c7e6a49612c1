Namespace Galnelio.Interface.Statik

    ''' <summary>
    ''' Ein Teil, mit dem das Gestell am Dach befestigt wird (Haken, Klemme, Platte, Stockschraube).
    ''' </summary>
    Public Interface IDachbefestigung
        Inherits IEquatable(Of IDachbefestigung), System.Xml.Serialization.IXmlSerializable

        Function istPlatte() As Boolean
        Function istStockSchraube() As Boolean
        Function istHaken() As Boolean
        Function istKlemme() As Boolean
    End Interface

End Namespace
