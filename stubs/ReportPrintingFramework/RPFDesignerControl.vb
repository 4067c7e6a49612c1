' Stand-in for the designer control of the report printing framework (the outside program
' ReportPrintingFramework.exe that ModPfadangaben names), which cannot be had. It holds only what
' 008's FrmEigenerAngebotsausdruck uses: the tables and variables the template may place, and the
' template document, loaded from and saved to a file as it is (no report designing).

Namespace Global.ReportPrintingFramework

    ''' <summary>
    ''' The template designer of the own offer printout: the data tables and variables it offers, and the
    ''' template document with the file it came from.
    ''' </summary>
    Public Class RPFDesignerControl
        Inherits System.Windows.Forms.UserControl

        Private m_Dokument As Byte() = New Byte() {}
        Private m_Dateiname As String = String.Empty

        ''' <summary>The data tables the template can place (name to DataTable).</summary>
        Public Property Tables As System.Collections.Hashtable

        ''' <summary>The variables the template can place (name to value or group of values).</summary>
        Public Property Variables As System.Collections.Hashtable

        ''' <summary>The file the template was loaded from or last saved to; empty before.</summary>
        Public ReadOnly Property DocumentFileName As String
            Get
                Return m_Dateiname
            End Get
        End Property

        ''' <summary>Loads the template from p_Dateiname; a missing or unreadable file throws.</summary>
        Public Sub LoadDocument(ByVal p_Dateiname As String)
            m_Dokument = System.IO.File.ReadAllBytes(p_Dateiname)
            m_Dateiname = p_Dateiname
        End Sub

        ''' <summary>Saves the template to the file it came from.</summary>
        Public Sub SaveDocument()
            SaveAsDocument(m_Dateiname)
        End Sub

        ''' <summary>Saves the template to p_Dateiname, which it then belongs to.</summary>
        Public Sub SaveAsDocument(ByVal p_Dateiname As String)
            System.IO.File.WriteAllBytes(p_Dateiname, m_Dokument)
            m_Dateiname = p_Dateiname
        End Sub

    End Class

End Namespace
