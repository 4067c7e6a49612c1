' Declares the delegate signatures for this partial user control's events; four of them pass the
' handler a schreibeWerte callback, which the handler can invoke with a DatenDachzeichnung object.
Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl

    Public Delegate Sub LastDachSelectedEventHandler(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)
    Public Delegate Sub NeuDachAddedEventHandler(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)
    Public Delegate Sub NextDachSelectedEventHandler(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)
    ''' <summary>
    ''' sender is ByRef, so a handler can replace the PVModul reference held by the code raising the
    ''' event.
    ''' </summary>
    Public Delegate Sub eventSelectedModulChangedEventHandler(ByRef sender As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_ModuleVorhanden As Boolean)
    Public Delegate Sub generatorDatenHolenEventHandler(ByVal sender As Object, ByVal func As UserGeneratorDaten.schreibeWerte)
    ''' <summary>
    ''' userDach is ByRef, so a handler's reassignment reaches the raiser's variable.
    ''' </summary>
    Public Delegate Sub generatorDatenSchreibenEventHandler(ByVal sender As Object, ByRef userDach As UserGeneratorDaten)
    Public Delegate Sub schreibeWerte(ByVal sender As Object, ByVal obj As PVscout.Dachzeichnung.DatenDachzeichnung)

End Class
