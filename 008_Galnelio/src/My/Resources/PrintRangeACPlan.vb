Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Texte des AC-Anschlussplans im Ausdruck, aus PrintRangeACPlan.resx; jeder Eintrag ist der Textschlüssel.
    ''' </summary>
    Friend Module PrintRangeACPlan

        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.PrintRangeACPlan", GetType(PrintRangeACPlan).Assembly)

        Friend ReadOnly Property LängeHauptleistung() As String
            Get
                Return m_ResourceManager.GetString("LängeHauptleistung")
            End Get
        End Property

    End Module

End Namespace
