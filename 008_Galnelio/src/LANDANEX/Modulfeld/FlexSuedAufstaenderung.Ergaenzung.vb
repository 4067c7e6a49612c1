Namespace LANDANEX.Modulfeld
    ' Members the south Flex field calls.
    ' Inputs without a source in the drawing or the project are held (0/False until set).
    Partial Public Class FlexSuedAufstaenderung

#Region "Schritte von setzeGestellsystem"
        ' The module matrix groups the field's modules by their ballast zone.
        Private Sub erzeugeModulMatrix()
            MatrixDerModule = New Dictionary(Of KeyMatrix, List(Of Galnelio.Dachzeichnung.Controls.PVModul))
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                Dim key As New KeyMatrix
                key.Zone = Me.getZoneVonModul(modul)
                If Not MatrixDerModule.ContainsKey(key) Then MatrixDerModule.Add(key, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                MatrixDerModule(key).Add(modul)
            Next
        End Sub

        ' The rails of the field: ground rails and the module safety rails.
        Private Sub erzeugeSchienen()
            Me.setzeBodenschienen()
            Me.setzeModulSicherung()
        End Sub

        Private Sub berechneBallast()
            Me.BallastwerteAufModuleDesModulfeldesVerteilen()
        End Sub
#End Region

#Region "Ballast"
        Private Function gibZone(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Renvotro.Gestellsystem.Ballastberechnung.Zone
            Return Me.getZoneVonModul(p_Modul)
        End Function

        ' The ballast a module needs by zone, row and position: the ballast tables of this field
        ' stand in a partial of another release (.3.vb); the held value per module is given
        ' (0 until set).
        Public Property BallastProModul_kg As Double
        Private Function berechneBallastProModul(ByVal p_AnzahlModule As Integer, ByVal p_MaxModuleProReihe As Integer, ByVal p_Modulflaeche As Double, ByVal p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, ByVal p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, ByVal p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double
            Return Me.BallastProModul_kg
        End Function

        ' The area of one module in m².
        Private Function getModulflaeche() As Double
            Return Me.ModulTyp.Flaeche
        End Function

        ' Where a module's ballast goes: its zone, row and position in the row.
        Private Function BallastEinzelmodulNachEinbauort(ByVal p_Key As KeyMatrix) As String
            Return p_Key.Zone.ToString() & Galnelio.Helper.Schluesseldelimiter & p_Key.Reihe.ToString() & Galnelio.Helper.Schluesseldelimiter & p_Key.Modul.ToString()
        End Function

        Private Function getEigenlast_proModulflaecheinkg(ByVal p_Gewicht_kg As Double) As Double
            If Me.getModulflaeche() = 0 Then Return 0
            Return p_Gewicht_kg / Me.getModulflaeche()
        End Function

        ' The parapet ratio as a tilted rack sees it, capped like the Triton field's hph.
        Private Function getKorrHPH_alsKippgeraede_lt_neigung(ByVal p_hph As Double, ByVal p_Maximum As Double) As Double
            Return Math.Min(p_hph, p_Maximum)
        End Function

        Public Property mit_Windfang As Boolean
        Public Property RandabstandkorrekturZ As Double
        Public Property RandabstandModuleVomRand_MM As Double
        Public Property HPHAttikahöheLandscape_m As Double
        Public Property attikaabstandLandscape_m As Double

        Private ReadOnly Property moduleImFeld As Integer
            Get
                Return Me.PvModule.Count
            End Get
        End Property

        ' The field's edges in m, compared with the parapet's edges in mm.
        Private ReadOnly Property AbstandLinks_m As Double
            Get
                Return Me.Links_m
            End Get
        End Property
        Private ReadOnly Property AbstandRechts_m As Double
            Get
                Return Me.Rechts_m
            End Get
        End Property
        Private ReadOnly Property AbstandOben_m As Double
            Get
                Return Me.Oben_m
            End Get
        End Property
        Private ReadOnly Property AbstandUnten_m As Double
            Get
                Return Me.Unten_m
            End Get
        End Property

        ' The parapet's four edges in mm; held, 0 until set.
        Private ReadOnly Property Attikasicherung As Attikakanten = New Attikakanten
        Private Class Attikakanten
            Public Links_mm As Double
            Public Rechts_mm As Double
            Public Oben_mm As Double
            Public Unten_mm As Double
        End Class

        ' Part counts of the rack that go to the bill of materials; held, 0 until set.
        Public Property AnzahlStockholmer As Integer
        Public Property AnzahlStandardbolzen As Integer
        Public Property AnzahlDistanzbuchsen As Integer
        Private Function getstockholmer() As Integer
            Return Me.AnzahlStockholmer
        End Function
        Private Function getstandardbolzen() As Integer
            Return Me.AnzahlStandardbolzen
        End Function
        Private Function getdistanzbuchsen() As Integer
            Return Me.AnzahlDistanzbuchsen
        End Function
#End Region

#Region "Windlast-Eingaben"
        Public Property ObereLeisteAbstandZuBoden As Double
        Public Property GeprueftWindkanal As Boolean
        Public Property Geländeeinteilung2 As Double
        Public Property Küstenentfernung As Double
        Public Property Stadtentfernung As Double
        Public Property Geländehöhe As Double
        Public Property Hindernishöhe As Double
        Public Property Hindernisabstand As Double
        Public Property HöheÜberNN As Double

        ' Height the tilted module adds, in m: module height times the sine of the rack angle.
        Private Function getModulOrientierungsHöhe() As Double
            Return Me.DatenZeichnung.Modulhoehe_mm / 1000 * Math.Sin(CDbl(Me.Gestellsystem.Aufstaenderungswinkel_Grad) * Math.PI / 180)
        End Function
        Private ReadOnly Property Breite As Double
            Get
                Return Me.MaximaleBreite_m
            End Get
        End Property
        Private Function getLängeAmStück() As Double
            Return Me.MaximaleHoehe_m
        End Function
        Private Function getHöheÜberNN() As Double
            Return Me.HöheÜberNN
        End Function
        Private ReadOnly Property Gebäudehöhe As Double
            Get
                Return Me.DatenZeichnung.Gebaeudehoehe / 1000
            End Get
        End Property
        Private ReadOnly Property GesetSpaltendistanz As Double
            Get
                Return Me.Gestellsystem.GesetSpaltendistanz
            End Get
        End Property

        ' The rail article of the field: its width in m is the system's one-dimensional rail width.
        Private ReadOnly Property Schiene As Schienenmasse
            Get
                Return New Schienenmasse With {.Breite_m = CDbl(Me.Gestellsystem.SchienenbreiteEindimensional_m)}
            End Get
        End Property
        Private Class Schienenmasse
            Public Breite_m As Double
        End Class
#End Region

    End Class
End Namespace

Namespace LANDANEX.Gestellsystem
    ' Written from the south Flex field's callers (LANDANEX/Modulfeld/FlexSuedAufstaenderung.5.vb):
    ' the row and column distances of the edge areas; held values, 0 until set.
    Partial Public Class FlexSuedAufstaenderung
        Public Property GesetReihendistanz As Double
        Public Property GesetSpaltendistanz As Double
    End Class
End Namespace

Namespace PVscout.Gestellsystem.Renvotro
    ' Written from its caller (LANDANEX/Modulfeld/FlexSuedAufstaenderung.vb): where the ballast of
    ' a module goes (zone, row and position), held.
    Partial Public Class Ballastierung
        Public Property Einbauort As String
    End Class
End Namespace
