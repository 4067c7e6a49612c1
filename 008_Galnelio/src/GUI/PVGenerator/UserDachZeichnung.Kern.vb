Namespace GUI.PVGenerator
Partial Class UserDachZeichnung

    ''' <summary>Die Daten der Dachzeichnung dieser Ansicht (DatenDachzeichnung), wie die Modulwahl (ModPVScout.35) sie kopiert.</summary>
    Public ReadOnly Property DatenDachZ As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return Me.DatenDachzeichnung
        End Get
    End Property

    ' Written from its caller (ModPVscout.18 hands it after a project is read): the file of the in-roof (roof-integrated) data, held.
    Public Property DachintegriertPfad As String = String.Empty

    Public Sub setDachhintegriertPath(ByVal p_Pfad As String)
        Me.DachintegriertPfad = p_Pfad
    End Sub

    ''' <summary>Erzeugt die Dachzeichnung eines Dachtyps (ModPVScout.37: der Generator der Ansicht).</summary>
    Public Class DachzeichnungGenerator
        Public Property Dachtyp As Galnelio.Typ.Dachart
        Public Property DachID As Integer
        ''' <summary>Eine neue Dachzeichnung mit der Dachart p_Dachtyp und der ID des Generators (written from its caller: the two switches change nothing).</summary>
        Public Function erzeugeDachzeichnung(ByVal p_Dachtyp As Galnelio.Typ.Dachart, ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean) As PVscout.Dachzeichnung.DatenDachzeichnung
            Dim l_Daten As New PVscout.Dachzeichnung.DatenDachzeichnung
            l_Daten.Dachart = p_Dachtyp
            l_Daten.ID = Me.DachID
            Return l_Daten
        End Function
    End Class

    ' Written from its caller (ModPVScout.37 makes a new drawing when the view has none): the view's generator, held; Nothing until set.
    Public Property Generator As DachzeichnungGenerator

End Class
End Namespace
