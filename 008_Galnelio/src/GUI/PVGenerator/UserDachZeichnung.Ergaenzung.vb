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

End Class
End Namespace
