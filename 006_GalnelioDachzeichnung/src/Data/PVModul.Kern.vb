Namespace Data

' Members that the roof drawing's cross rails (008 GUI/PVGenerator/UserDachZeichnung.20) read on a placed module.
Partial Class PVModul

    ''' <summary>Der Umriss des Moduls in m (seine Eckpunkte von links unten).</summary>
    Public Function GetPath() As Drawing2D.GraphicsPath
        Dim l_Pfad As New Drawing2D.GraphicsPath
        If Me.ListeEckpunkteVonLinksUnten_m IsNot Nothing AndAlso Me.ListeEckpunkteVonLinksUnten_m.Count > 2 Then
            l_Pfad.AddPolygon(Me.ListeEckpunkteVonLinksUnten_m.ToArray())
        End If
        Return l_Pfad
    End Function

    ''' <summary>Breite und Höhe des Moduls in m, wie es liegt (die Ausdehnung seines Umrisses).</summary>
    Public ReadOnly Property Grunddimensionen As SizeF
        Get
            Using l_Pfad As Drawing2D.GraphicsPath = Me.GetPath()
                Return l_Pfad.GetBounds().Size
            End Using
        End Get
    End Property

    ''' <summary>Die Art, wie das Modul liegt, nach der das Gestellsystem die Modulabstände gibt: hochkant (IstHochkant) oder quer.</summary>
    Public ReadOnly Property Modultyp As Boolean
        Get
            Return Me.IstHochkant
        End Get
    End Property

End Class

End Namespace
