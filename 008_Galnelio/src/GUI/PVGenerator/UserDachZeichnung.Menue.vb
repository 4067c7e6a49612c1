Namespace GUI.PVGenerator
Partial Class UserDachZeichnung

    ''' <summary>Blendet das Ziegelraster der Dachzeichnung ein (Menü der Dachzeichnung im Hauptfenster).</summary>
    Public Sub RasterEinblenden()
        Me.Roof1.RoofElemente.ShowZiegelRaster(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Blendet das Ziegelraster der Dachzeichnung aus.</summary>
    Public Sub RasterAusblenden()
        Me.Roof1.RoofElemente.HideZiegelRaster(Me, EventArgs.Empty)
    End Sub

End Class
End Namespace
