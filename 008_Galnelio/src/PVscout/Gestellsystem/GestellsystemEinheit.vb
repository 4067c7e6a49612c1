Imports System.Runtime.CompilerServices

''' <summary>
''' Was die Ost-West-Gestelle zum Bau ihrer Einheit (getEinheit) gemeinsam brauchen.
''' </summary>
Public Module GestellsystemEinheit

    ''' <summary>
    ''' Legt ein Modul der Einheit auf re an: oben links an p_Position_mm (mm, vom Anfang der Einheit),
    ''' so groß wie p_ModulSize_mm. Mit p_mitRoofPointVersatz liegt es wie ein Modul, das das Dach selbst
    ''' anlegt (RoofElemente.ErzeugeModul, mit dem Versatz der Dachzeichnung), sonst ohne Versatz.
    ''' </summary>
    <Extension()>
    Public Function erzeugeModulAnLocationUndPosition(ByVal p_Gestellsystem As Galnelio.Interface.Gestellsystem.IGestellsystem, ByVal re As Galnelio.Dachzeichnung.RoofElemente, ByVal p_IstHochkant As Boolean, ByVal p_Position_mm As System.Drawing.Point, ByVal p_ModulSize_mm As System.Drawing.Size, ByVal p_mitRoofPointVersatz As Boolean) As Galnelio.Dachzeichnung.Controls.PVModul
        Dim modul As Galnelio.Dachzeichnung.Controls.PVModul = re.ErzeugeModul(p_IstHochkant, 0, p_Position_mm, Nothing)
        modul.Size = New System.Drawing.Size(CInt(p_ModulSize_mm.Width / 10 * re.ScaleFactor), CInt(p_ModulSize_mm.Height / 10 * re.ScaleFactor))
        modul.sizeInMM = p_ModulSize_mm
        If Not p_mitRoofPointVersatz Then
            modul.Location = New System.Drawing.Point(CInt(p_Position_mm.X / 10 * re.ScaleFactor), CInt(p_Position_mm.Y / 10 * re.ScaleFactor))
        End If
        Return modul
    End Function

End Module
