' Pairs a customer number with an Adresse, so both are serialized as child elements of one
' customer-address element in the same XML namespace as Adresse.
Namespace Galnelio.ERP.Vellemex
    <System.Serializable()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Diagnostics.DebuggerStepThrough()> _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://pvscout.de/ProjektDatenBasis")> _
    Partial Public Class KundenAdresse
        ''' <summary>
        ''' Nothing by default; if it stays Nothing, the address element is left out of the output,
        ''' and code reading it must check for Nothing.
        ''' </summary>
        Private kundenAdresseDataField As Adresse

        Private kundenNummerField As String

        Public Property KundenAdresseData() As Adresse
            Get
                Return Me.kundenAdresseDataField
            End Get
            Set(value As Adresse)
                Me.kundenAdresseDataField = value
            End Set
        End Property

        Public Property KundenNummer() As String
            Get
                Return Me.kundenNummerField
            End Get
            Set(value As String)
                Me.kundenNummerField = value
            End Set
        End Property
    End Class
End Namespace
