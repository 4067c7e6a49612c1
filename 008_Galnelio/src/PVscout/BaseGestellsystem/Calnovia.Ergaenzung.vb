Namespace PVscout.BaseGestellsystem
Partial Public Class Calnovia

    ''' <summary>
    ''' Geschrieben nach dem Aufrufer calcAnzahlVerbinderGrundschiene (.5): einlagig liegen die Schienen
    ''' direkt auf den Haken, auf dem Sparrendach quer zu den Sparren als Modulträger (Querschienen); gezählt
    ''' werden ihre Verbinder in Längsrichtung, wie calcAnzahlVerbinderLaengsschiene es tut.
    ''' </summary>
    Private Function calcAnzahlVerbinderEinlagigSparrendach(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Return Me.calcAnzahlVerbinderLaengsschiene(p_DDZ)
    End Function

    ''' <summary>
    ''' Auf dem Pfettendach laufen die einlagigen Schienen quer zu den Pfetten (Grundschienen): gezählt werden
    ''' die Verbinder zwischen ihren zugesägten Stücken in Längsrichtung, wie zweilagig bei den Grundschienen.
    ''' </summary>
    Private Function calcAnzahlVerbinderEinlagigPfettendach(ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Integer
        Dim listeSchienen As List(Of System.Drawing.Drawing2D.GraphicsPath) = getListeSchienenGraphicsPath(p_DDZ.getSchienenEckpunkteVonLinksUnten_m(-1))
        Dim listeProfile As List(Of System.Drawing.Drawing2D.GraphicsPath) = getListeSchienenGraphicsPath(p_DDZ.getSchienenZugesaegtEckpunkteVonLinksUnten_m(-1))
        Return getListeProfilverbindeLaengsGraphicsPath(listeSchienen.ToArray(), listeProfile.ToArray(), Nothing, Nothing).Count
    End Function

End Class
End Namespace
