Namespace GUI.PVGenerator
Partial Class UserDachZeichnung

    ''' <summary>
    ''' Das Dach dieser Ansicht (Roof1), unter den Namen, mit denen die Teile der Ansicht es ansprechen.
    ''' </summary>
    Public ReadOnly Property RoofComplete As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property Dach As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property Dachzeichnung As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property Zeichnung As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public ReadOnly Property intelliDachEinheit As Galnelio.Dachzeichnung.UserRoofComplete
        Get
            Return Me.Roof1
        End Get
    End Property

    Public Function getCurrentUserRoofComplete() As Galnelio.Dachzeichnung.UserRoofComplete
        Return Me.Roof1
    End Function

    ''' <summary>Der Text eines Schlüssels in der eingestellten Sprache (für die Meldungen der Ansicht).</summary>
    Private Function S(ByVal p_TextKey As String) As String
        Return Global.ModPVscout.getText(p_TextKey)
    End Function

End Class
End Namespace
