Namespace Galnelio

    ''' <summary>
    ''' Die Eingabeseite eines Gestellsystems im Gestellsystem-Dialog: sie schreibt ein Gestellsystem
    ''' auf die Oberfläche und erstellt es aus den Eingaben.
    ''' </summary>
    Public Interface IUserGestellsystemTyp

        ReadOnly Property MainControl As Galnelio.UserControl

        Property Parent As FrmGestellsystem

        Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem

        Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung)

    End Interface

End Namespace
