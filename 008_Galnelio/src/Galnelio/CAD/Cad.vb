Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO

Namespace Galnelio.CAD

    ''' <summary>
    ''' Der CAD-Export eines Dachs (ModPVscout.77 CadExportDach; ModPVscout.14 legt je Dach eine
    ''' DXF-Datei im gewählten Ordner fest): die Dachkontur, die Module, die Dachobjekte, die
    ''' Schienen und die Sparren als geschlossene Polylinien einer DXF-Datei, je Art eine Ebene, in
    ''' Metern von links unten (wie die Eckpunkte des Dachs sie geben).
    ''' </summary>
    Public NotInheritable Class Cad

        Private Sub New()
        End Sub

        Public Shared Sub ExportDach(ByVal p_Dach As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_Pfad As String)
            Using w As New StreamWriter(p_Pfad, False, System.Text.Encoding.ASCII)
                w.Write("0" & vbLf & "SECTION" & vbLf & "2" & vbLf & "ENTITIES" & vbLf)
                Dim kontur As PointF() = p_Dach.getDachEckpunkteVonLinksUnten_m()
                If kontur IsNot Nothing Then schreibePolylinie(w, "DACH", kontur)
                schreibePfade(w, "MODULE", p_Dach.getPVModuleEckpunkteVonLinksUnten_m(-1))
                schreibePfade(w, "DACHOBJEKTE", p_Dach.getStoerobjekteEckpunkteVonLinksUnten_m(-1))
                schreibePfade(w, "SCHIENEN", p_Dach.getSchienenEckpunkteVonLinksUnten_m(-1))
                schreibePfade(w, "SCHIENEN", p_Dach.getQuerSchienenEckpunkteVonLinksUnten_m(-1))
                schreibePfade(w, "SCHIENEN", p_Dach.getMittelQuerSchienenEckpunkteVonLinksUnten_m(-1))
                schreibePfade(w, "SPARREN", p_Dach.getSparrenEckpunkteVonLinksUnten_m(-1))
                w.Write("0" & vbLf & "ENDSEC" & vbLf & "0" & vbLf & "EOF" & vbLf)
            End Using
        End Sub

        Private Shared Sub schreibePfade(ByVal w As TextWriter, ByVal p_Ebene As String, ByVal p_Pfade As GraphicsPath())
            If p_Pfade Is Nothing Then Exit Sub
            For Each pfad As GraphicsPath In p_Pfade
                If pfad IsNot Nothing AndAlso pfad.PointCount > 0 Then schreibePolylinie(w, p_Ebene, pfad.PathPoints)
            Next
        End Sub

        ' Eine geschlossene POLYLINE (Gruppe 66 = 1: Eckpunkte folgen, 70 = 1: geschlossen) auf der
        ' Ebene p_Ebene, je Eckpunkt ein VERTEX, dann SEQEND: die Form von R12, die ein Leser auch ohne HEADER und TABLES nimmt.
        Private Shared Sub schreibePolylinie(ByVal w As TextWriter, ByVal p_Ebene As String, ByVal p_Punkte As PointF())
            If p_Punkte.Length = 0 Then Exit Sub
            w.Write("0" & vbLf & "POLYLINE" & vbLf & "8" & vbLf & p_Ebene & vbLf & "66" & vbLf & "1" & vbLf & "70" & vbLf & "1" & vbLf)
            For Each p As PointF In p_Punkte
                w.Write("0" & vbLf & "VERTEX" & vbLf & "8" & vbLf & p_Ebene & vbLf & "10" & vbLf & p.X.ToString("R", CultureInfo.InvariantCulture) & vbLf & "20" & vbLf & p.Y.ToString("R", CultureInfo.InvariantCulture) & vbLf)
            Next
            w.Write("0" & vbLf & "SEQEND" & vbLf)
        End Sub

    End Class

End Namespace
