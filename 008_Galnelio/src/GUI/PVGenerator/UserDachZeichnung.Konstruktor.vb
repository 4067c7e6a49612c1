Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung

    ''' <summary>
    ''' Die Dachzeichnungs-Seite des Hauptfensters: der Designer legt das Dach an, init_roof
    ''' richtet es für das Hauptfenster ein.
    ''' </summary>
    Public Sub New(ByVal p_frmMain As FrmMain)
        InitializeComponent()
        m_listDatenDachzeichnungZurueck = New List(Of Galnelio.Dachzeichnung.Data.Verlauf)
        m_listDatenDachzeichnungVor = New List(Of Galnelio.Dachzeichnung.Data.Verlauf)
        init_roof(p_frmMain)
        ' The drawing holds the program's roof data (the data a new roof drawing starts with), which
        ' setDeaktiv resets and hands on; 006's designer gives it 006's plain data.
        Me.Roof1.setDaten(New PVscout.Dachzeichnung.DatenDachzeichnung)
    End Sub

End Class
End Namespace
