' Couples a project's Adresse with its ProjektAdressNummer, an Ansprechpartner and the
' Grundstuecksbezeichnung and Flurnummer strings, all serialized as child elements in the same XML
' namespace as Adresse.
Namespace Galnelio.ERP.Vellemex
    <System.Serializable()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://pvscout.de/ProjektDatenBasis")> _
    <System.Diagnostics.DebuggerStepThrough()> _
    Partial Public Class ProjektAdresse
        ''' <summary>
        ''' Has no initializer, so a new ProjektAdresse has no address until one is assigned; while
        ''' it is Nothing, the address element is omitted from the XML.
        ''' </summary>
        Private projektAdresseDataField As Adresse

        ''' <summary>
        ''' Stored as plain text; nothing here checks that it is non-empty or unique among projects.
        ''' </summary>
        Private projektAdressNummerField As String

        Private ansprechpartnerField As String

        Private grundstuecksbezeichnungField As String

        ''' <summary>
        ''' Unlike Postleitzahl in Adresse, Flurnummer carries no XML data type, so any text is
        ''' written and read back as is.
        ''' </summary>
        Private flurnummerField As String

        Public Property ProjektAdresseData() As Adresse
            Get
                Return Me.projektAdresseDataField
            End Get
            Set(value As Adresse)
                Me.projektAdresseDataField = value
            End Set
        End Property

        Public Property ProjektAdressNummer() As String
            Get
                Return Me.projektAdressNummerField
            End Get
            Set(value As String)
                Me.projektAdressNummerField = value
            End Set
        End Property

        Public Property Ansprechpartner() As String
            Get
                Return Me.ansprechpartnerField
            End Get
            Set(value As String)
                Me.ansprechpartnerField = value
            End Set
        End Property

        Public Property Grundstuecksbezeichnung() As String
            Get
                Return Me.grundstuecksbezeichnungField
            End Get
            Set(value As String)
                Me.grundstuecksbezeichnungField = value
            End Set
        End Property

        Public Property Flurnummer() As String
            Get
                Return Me.flurnummerField
            End Get
            Set(value As String)
                Me.flurnummerField = value
            End Set
        End Property
    End Class
End Namespace
