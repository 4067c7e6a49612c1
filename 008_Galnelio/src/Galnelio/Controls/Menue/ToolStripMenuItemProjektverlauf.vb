Namespace Galnelio.Controls.Menue

    ''' <summary>
    ''' Klasse zum Darstellen und Steuern eines Projektes im Projektverlauf
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultEvent("Click")> _
    Public Class ToolStripMenuItemProjektverlauf
        Inherits ToolStripMenuItem

#Region "Properties"

        ''' <summary>
        ''' Id of the project this entry stands for. It is stored as given, with no check for null
        ''' or empty.
        ''' </summary>
        Private m_Id As String

        Public Property Id As String
            Get
                Return m_Id
            End Get
            Set(ByVal value As String)
                m_Id = value
            End Set
        End Property

#End Region


    End Class

End Namespace
