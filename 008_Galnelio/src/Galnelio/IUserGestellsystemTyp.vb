Namespace Galnelio

    ''' <summary>
    ''' Die Oberfläche eines Gestellsystem-Herstellers im Fenster FrmGestellsystem. Das Fenster
    ''' erzeugt sie über BaseGestellsystem.TypeGestellsystemGUI, schreibt das gewählte
    ''' Gestellsystem hinein und liest es von ihr zurück.
    ''' </summary>
    Public Interface IUserGestellsystemTyp

        Property Parent As FrmGestellsystem

        ReadOnly Property MainControl As Galnelio.UserControl

        Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As Global.PVscout.Dachzeichnung.BaseGestellsystem

        Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As Global.PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung)

        Sub initAnstellwinkel(ByVal p_Winkel As Integer)

    End Interface

End Namespace
