Namespace Style.Color

    ''' <summary>
    ''' Helle Farben der Aufdachteile, in denen der Ausdruck der Dachzeichnung sie füllt, von ihm her
    ''' geschrieben: die Querlattung in der Standardfarbe der Aufdachteile (VerblechungsFarben), wie
    ''' Aufdachbauteile die Bügel.
    ''' </summary>
    Public Class Light
        Private Shared ReadOnly s_Farben As New Galnelio.Dachzeichnung.VerblechungsFarben

        Public Shared ReadOnly Property QuerLattung As System.Drawing.Color
            Get
                Return s_Farben.Farbe_Standard
            End Get
        End Property
    End Class

End Namespace

Namespace PVscout.Dachzeichnung

    Partial Public Class Farbeinstellungen
        ''' <summary>
        ''' Die Stiftfarbe der Markierungen auf den Modulen (hohe Kante), von den Ausdrucken her
        ''' geschrieben: schwarz wie die übrigen Stifte des Ausdrucks, bis die Einstellungen sie setzen.
        ''' </summary>
        Public Property EinheitenStiftfarbe As System.Drawing.Color = System.Drawing.Color.Black
    End Class

End Namespace
