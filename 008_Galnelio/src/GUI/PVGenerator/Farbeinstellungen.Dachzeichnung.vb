Namespace PVscout.Dachzeichnung

    Partial Public Class Farbeinstellungen
        ''' <summary>
        ''' Das Farbschema für die Berechnungsgrundlage der Zeichnung (aus UserDachZeichnung.6 faerbeUndStelleDachEin geschrieben):
        ''' ist sie eine Dachart, das Schema dieser Dachart (getFarbeinstellungFuerDachzeichnung), sonst diese Einstellungen.
        ''' </summary>
        Public Function Defines(ByVal p_Berechnungsgrundlage As Object) As Galnelio.Dachzeichnung.Farbeinstellungen
            If TypeOf p_Berechnungsgrundlage Is Galnelio.Typ.Dachart Then
                Return Me.getFarbeinstellungFuerDachzeichnung(DirectCast(p_Berechnungsgrundlage, Galnelio.Typ.Dachart))
            End If
            Return Me
        End Function
    End Class

End Namespace
