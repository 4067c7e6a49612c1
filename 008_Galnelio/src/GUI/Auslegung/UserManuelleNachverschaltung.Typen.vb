Namespace Galnelio.Auslegung
    Partial Public Class Verschaltung
        ''' <summary>Geschrieben nach den Aufrufern (GUI/Auslegung/UserManuelleNachverschaltung.4.vb): die Klemme p_KlemmenIndex (ihr Modulfeld: Ausrichtung, Neigung, Modul).</summary>
        Public Function getModulfeld(ByVal p_KlemmenIndex As Integer) As Galnelio.Auslegung.Anschlussklemme.Data
            Dim klemmen As Galnelio.Auslegung.Anschlussklemme.DataList = getAnschlussklemmen()
            If klemmen Is Nothing OrElse klemmen.ArrAnschlussklemmen Is Nothing Then Return Nothing
            If p_KlemmenIndex < 0 OrElse p_KlemmenIndex >= klemmen.ArrAnschlussklemmen.Length Then Return Nothing
            Return klemmen.ArrAnschlussklemmen(p_KlemmenIndex)
        End Function

        ''' <summary>Die Stranglänge (Module je Strang) an der Klemme p_KlemmenIndex (0 ohne sie).</summary>
        Public Function getStrangLaenge(ByVal p_KlemmenIndex As Integer) As Integer
            Dim klemme As Galnelio.Auslegung.Anschlussklemme.Data = getModulfeld(p_KlemmenIndex)
            If klemme Is Nothing Then Return 0
            Return klemme.AnzModuleProString
        End Function
    End Class
End Namespace

Namespace Galnelio.Artikel
    Partial Public Class Artikel
        ''' <summary>Geschrieben nach den Aufrufern (GUI/Auslegung/UserManuelleNachverschaltung.2.vb): ein Artikel ohne Artikelnummer ist unbekannt.</summary>
        Public Shared Function IsUnbekannt(ByVal p_Artikel As Object) As Boolean
            Dim artikel As Artikel = TryCast(p_Artikel, Artikel)
            Return artikel Is Nothing OrElse String.IsNullOrEmpty(artikel.Artikelnummer)
        End Function
    End Class
End Namespace
