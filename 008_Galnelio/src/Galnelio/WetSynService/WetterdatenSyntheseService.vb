' Die Wetterdatensynthese (Zeitschritte aus den Rohdaten eines Standorts), von der der Dienst
' Galnelio.WetSynService.service erbt, aus ihren Aufrufern (ModPVScout.35) geschrieben. Die Synthese
' selbst liegt nicht vor: in ihrer schlichtesten Form liefert sie ein leeres Ergebnis (keine
' Zeitschritte), in das Objekt, das ihr mit Inject übergeben wurde.

Namespace Galnelio.WetterdatenSynthese

    Public Class WetterdatenSyntheseService

        Private m_Rueckgabe As Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe

        ''' <summary>Das Objekt, in das die Synthese ihre Zeitschritte schreibt.</summary>
        Public Sub Inject(ByVal p_Rueckgabe As Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe)
            m_Rueckgabe = p_Rueckgabe
        End Sub

        ''' <summary>
        ''' Die Viertelstundenwerte zu den Rohdaten und Parametern der Übergabe: ohne Synthese keine
        ''' Zeitschritte (leere Reihen im übergebenen Ergebnis).
        ''' </summary>
        Public Sub GetZeitschritteFuenfZehnMinuten(ByVal p_Uebergabe As Object)
            If m_Rueckgabe Is Nothing Then Return
            m_Rueckgabe.GesamtSchiefeEbende = New Double() {}
            m_Rueckgabe.Temperatur = New Double() {}
        End Sub

    End Class

End Namespace

Namespace Galnelio.WetterdatenSynthese.Data.Zeitschritte

    ''' <summary>Das Ergebnis der Zeitschritt-Synthese: Einstrahlung auf die geneigte Ebene und Temperatur je Zeitschritt.</summary>
    Public Class ZeitschritteRueckgabe
        Public Property GesamtSchiefeEbende As Double() = New Double() {}
        Public Property Temperatur As Double() = New Double() {}
    End Class

End Namespace
