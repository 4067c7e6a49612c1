' Holds one postal and contact address as twelve string properties, each backed by a private field
' with plain accessors, so XmlSerializer can read and write it as an XML type. The type is
' declared in the same XML namespace as KundenAdresse and ProjektAdresse, which each embed one
' instance as their address data. A property left as Nothing is not written to the XML, and an
' element missing on read leaves its property as Nothing.
Namespace Galnelio.ERP.Vellemex
    <System.Serializable()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")> _
    <System.ComponentModel.DesignerCategoryAttribute("code")> _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://pvscout.de/ProjektDatenBasis")> _
    <System.Diagnostics.DebuggerStepThrough()> _
    Partial Public Class Adresse
        ''' <summary>
        ''' Every backing field starts as Nothing, and each setter stores exactly what it is given,
        ''' including Nothing or an empty string, with no trimming or validation.
        ''' </summary>
        Private anredeField As String

        Private titelField As String

        Private vornameField As String

        Private nachnameField As String

        Private strasseField As String

        Private postleitzahlField As String

        Private ortField As String

        Private landField As String

        Private telefonField As String

        Private mobilField As String

        Private faxField As String

        Private emailField As String

        Public Property Anrede() As String
            Get
                Return Me.anredeField
            End Get
            Set(value As String)
                Me.anredeField = value
            End Set
        End Property

        Public Property Titel() As String
            Get
                Return Me.titelField
            End Get
            Set(value As String)
                Me.titelField = value
            End Set
        End Property

        Public Property Vorname() As String
            Get
                Return Me.vornameField
            End Get
            Set(value As String)
                Me.vornameField = value
            End Set
        End Property

        Public Property Nachname() As String
            Get
                Return Me.nachnameField
            End Get
            Set(value As String)
                Me.nachnameField = value
            End Set
        End Property

        Public Property Strasse() As String
            Get
                Return Me.strasseField
            End Get
            Set(value As String)
                Me.strasseField = value
            End Set
        End Property

        ''' <summary>
        ''' The value is held as a String, but the element is declared with the XML Schema integer
        ''' data type, so the schema side expects digits while the property itself accepts any text;
        ''' a value such as "01067" is stored here unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElement(DataType:="integer")> _
        Public Property Postleitzahl() As String
            Get
                Return Me.postleitzahlField
            End Get
            Set(value As String)
                Me.postleitzahlField = value
            End Set
        End Property

        Public Property Ort() As String
            Get
                Return Me.ortField
            End Get
            Set(value As String)
                Me.ortField = value
            End Set
        End Property

        Public Property Land() As String
            Get
                Return Me.landField
            End Get
            Set(value As String)
                Me.landField = value
            End Set
        End Property

        Public Property Telefon() As String
            Get
                Return Me.telefonField
            End Get
            Set(value As String)
                Me.telefonField = value
            End Set
        End Property

        Public Property Mobil() As String
            Get
                Return Me.mobilField
            End Get
            Set(value As String)
                Me.mobilField = value
            End Set
        End Property

        Public Property Fax() As String
            Get
                Return Me.faxField
            End Get
            Set(value As String)
                Me.faxField = value
            End Set
        End Property

        ''' <summary>
        ''' Email, like Telefon, Mobil and Fax, is free text, and nothing in this class checks its
        ''' format.
        ''' </summary>
        Public Property Email() As String
            Get
                Return Me.emailField
            End Get
            Set(value As String)
                Me.emailField = value
            End Set
        End Property
    End Class
End Namespace
