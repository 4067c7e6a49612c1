Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Teilpfade unterhalb der Programmpfade, aus Pfadangaben.resx; jeder Eintrag ist der Schlüssel
    ''' (geschrieben von seinem Aufrufer, Obrotor/Modulfeld/Trapez.vb).
    ''' </summary>
    Friend Module Pfadangaben

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.Pfadangaben", GetType(Pfadangaben).Assembly)

        Friend ReadOnly Property Pfad_Calvetra_DatabaseSubfolder() As String
            Get
                Return m_ResourceManager.GetString("Pfad_Calvetra_DatabaseSubfolder")
            End Get
        End Property

    End Module

End Namespace
