Namespace Galnelio.Helper

    ''' <summary>
    ''' Abfragen der Laufzeitumgebung: die .NET-Version und die Anzeigegröße.
    ''' </summary>
    Public NotInheritable Class Windows

        Public Enum MSdotNetVersionen
            netVers_unbekannt = 0
            netVers_2_0
            netVers_3_0
            netVers_3_5
            netVers_4_0
        End Enum

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Die höchste .NET-Version, die die laufende Umgebung bietet.
        ''' </summary>
        Public Shared Function getHoechsteNETVersion() As MSdotNetVersionen
            Dim v As Version = Environment.Version
            If v.Major >= 4 Then Return MSdotNetVersionen.netVers_4_0
            If v.Major = 2 Then Return MSdotNetVersionen.netVers_2_0
            Return MSdotNetVersionen.netVers_unbekannt
        End Function

        Public Shared Function istNETVersionAusreichend(ByVal p_MindestVersion As MSdotNetVersionen) As Boolean
            Return getHoechsteNETVersion() >= p_MindestVersion
        End Function

        ''' <summary>
        ''' Wahr, wenn die Anzeige mit der Standardgröße (96 dpi, 100 %) arbeitet.
        ''' </summary>
        Public Shared Function istAnzeigegroesseStandard(ByVal p_Control As System.Windows.Forms.Control) As Boolean
            Using g As System.Drawing.Graphics = p_Control.CreateGraphics()
                Return CInt(g.DpiX) = 96
            End Using
        End Function

    End Class

End Namespace
