' Declares delegate signatures used by this partial control: one hands a combination to the
' project, one hands a value-writing callback to the GUI.
Imports Galnelio.Auslegung

Namespace GUI.PVSpeicher

    Partial Public Class UserPVSpeicherAlternativen
        Inherits UserPVSpeicherErgebnis
        Implements Galnelio.Navigation.IControlUserMainFrame

        Public Delegate Sub schreibeKombinationInProjektEventHandler(ByVal sender As Object, ByVal p_obj As Kombination.Data)
        Public Delegate Sub schreibeProjektWerteAufDieGuiEventHandler(ByVal sender As Object, ByVal func As UserPVSpeicherErgebnis.schreibeWerte)
        ''' <summary>
        ''' ByRef lets the target replace the caller's list reference.
        ''' </summary>
        Public Delegate Sub schreibeWerte(ByRef obj As Kombination.DataList, ByVal p_AktuelleKombination As Kombination.Data)

    End Class

End Namespace
