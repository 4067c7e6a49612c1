' Stand-in for the entry point and the product/import transfer classes of the Velterex mounting
' calculation library (velterex.MountingSystems, velterex.dto.product, velterex.dto.import), which is
' not served as a package. 008's Velterex.import_export.ImportExport hands the library an XML string
' and reads its reply. The library cannot be had, so Calculate refuses: it computes nothing.

Namespace Global.velterex

    Public NotInheritable Class MountingSystems
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The library's calculation of a mounting request (XML in, XML out). Not available here.
        ''' </summary>
        Public Shared Function Calculate(ByVal p_Eingabe As String) As String
            Throw New NotSupportedException("The Velterex mounting calculation library is not available.")
        End Function
    End Class

End Namespace

Namespace Global.velterex.dto.product

    ''' <summary>
    ''' The product transfer object; the stand-in holds no members, only what the XML serialiser needs.
    ''' </summary>
    Public Class Velterex
        Public Sub New()
        End Sub
    End Class

End Namespace

Namespace Global.velterex.dto.import

    ''' <summary>
    ''' The import transfer object; the stand-in holds no members, only what the XML serialiser needs.
    ''' </summary>
    Public Class Velterex
        Public Sub New()
        End Sub
    End Class

End Namespace
