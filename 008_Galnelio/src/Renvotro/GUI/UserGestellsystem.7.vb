Imports PVscout.Dachzeichnung

Namespace Renvotro.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Schreibt ein Gestellsystem auf die Oberfläche: füllt die Listen für Dachart und Eindeckung
    ''' der aktuellen Dachzeichnung und wählt Typ, Dachhaken, Klemme und Holzschraube des Gestells.
    ''' Ohne Renvotro-Gestell wird ein neues mit dem übergebenen Sonneneinfallswinkel gezeigt.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Dim gestell As PVscout.BaseGestellsystem.Renvotro = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Renvotro)
        If gestell Is Nothing Then
            gestell = New PVscout.BaseGestellsystem.Renvotro()
            gestell.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        Dim eindeckung As Galnelio.Typ.Dacheindeckung = p_VorGewaehlteDacheineckung
        If eindeckung Is Nothing Then
            eindeckung = CType(DatenDachzeichnung.getInstance().Dacheindeckung, Galnelio.Typ.Dacheindeckung)
        End If

        ' Die Flachdach-Eingaben liegen über den Schienen- und Hakenlisten; sie gelten nur auf dem Flachdach (wie PanelFlachdach in .2).
        Me.gbDatenflachdach.Visible = Galnelio.Typ.Dachart.FLACHDACH.Equals(Me.Parent.Dachart)
        Me.initGestellsystemTyp(Me.Parent.Dachart, eindeckung)
        Me.setGestellsystemTyp(gestell, Galnelio.Typ.Dachart.FLACHDACH.Equals(Me.Parent.Dachart))

        Me.initDachhaken(eindeckung, gestell.istChronos)
        Me.initKlemme()
        Me.initSchrauben(gestell.istChronos)
        Me.initSchienen()

        If gestell.Dachhaken IsNot Nothing Then Me.comboDachhaken.SelectedItem = gestell.Dachhaken
        If gestell.Klemme IsNot Nothing Then Me.comboKlemme.SelectedItem = gestell.Klemme
        If gestell.Holzschraube IsNot Nothing Then Me.comboHolzschraube.SelectedItem = gestell.Holzschraube
        Me.cbHolzschraube.Checked = gestell.HolzschraubeAktiv
    End Sub

End Class
End Namespace
